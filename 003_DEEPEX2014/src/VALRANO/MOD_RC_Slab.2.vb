' Generates the bar layout of a rectangular reinforced-concrete slab of size Lx by Ly by appending
' Slab_Reinforcement entries to the shared Slab_Reinf array. Each routine reads spacings and bar
' data from Sections, grows Slab_Reinf with ReDim Preserve, then fills the new slots from
' nFull_prev + 1 to nFull. Each entry gets a two-point Node3D line, lengths L1 to L5 and a Group
' code. Callers chain the routines by passing the same nFull and nFull_prev by reference, so each
' call appends after whatever earlier calls produced. Option Strict Off lets Int quotients and
' Double counters flow into Integer indices without explicit casts.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Concrete

Imports DEEPEX2014.MODmsgBox
Imports DEEPEX2014.MODprogress

Namespace DEEPEX2014
Partial Module MOD_RC_Slab

    Partial Public Class Slab_RC

        ''' <summary>
        ''' Appends straight secondary bars that each span the full Lx, one per spacing step across
        ''' Ly. The count is n1 + 1, where n1 = Int(Ly / (S_y * ConvDX)); Ly = 6, S_y = 0.2 and
        ''' ConvDX = 1 give n1 = 30 and 31 new entries. When S_y is not positive, n1 stays 0 and a
        ''' single bar is still added. S_EdgeY is reset to 0 and returned, so the first bar sits
        ''' Edge_dis1 from the slab edge.
        ''' </summary>
        Public Sub Pass_secondary_SlabReinf_Xdir(ByRef nFull As Double, ByRef nFull_prev As Double, ByRef S_EdgeY As Double, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim n1 As Integer

            Dim mcov_under_reinf As Double = 0.06
            Dim Edge_dis1 As Double = 0.05 ' the distance of reinforcement from the edge of slab
            Dim Edge_dis2 As Double = 0.03
            ' UnitSystem 1 uses 0.16667 and 0.08333 in place of 0.05 and 0.03; any other value
            ' keeps the defaults.
            If MyI.UnitSystem = 1 Then
                Edge_dis1 = 0.16667
                Edge_dis2 = 0.08333
            End If

            If Sections(0).S_y(0) > 0 Then n1 = Int(Ly / (Sections(0).S_y(0) * MyI.ConvDX))

            ' nFull_prev records the last index used before this block, so the new bars occupy
            ' nFull_prev + 1 through nFull and earlier entries are not overwritten.
            nFull_prev = nFull
            nFull = nFull + n1 + 1
            S_EdgeY = 0

            ' ReDim Preserve keeps every entry up to the old bound; the array runs from 0 to
            ' nFull.
            ReDim Preserve Slab_Reinf(nFull)

            ' This first pass only creates the objects and flags them as non-main, non-extra X
            ' bars with the section's X bar data; the geometry is set in the second pass.
            For i = nFull_prev + 1 To nFull
                Slab_Reinf(i) = New Slab_Reinforcement()
                Slab_Reinf(i).Is_X_direction = True
                Slab_Reinf(i).Is_Extra = False
                Slab_Reinf(i).Is_main = False

                Slab_Reinf(i).R = Sections(0).Rx(0)

            Next i
            For i = nFull_prev + 1 To nFull
                ReDim Slab_Reinf(i).Points(0 To 1)
                Slab_Reinf(i).Points(0) = New Node3D()
                Slab_Reinf(i).Points(1) = New Node3D()
                Slab_Reinf(i).L3 = Lx

                Slab_Reinf(i).L = (Slab_Reinf(i).L3)

                Slab_Reinf(i).Is_Inclined = False

                Slab_Reinf(i).Points(0).X = 0
                Slab_Reinf(i).Points(1).X = Lx

                ' Both ends lie at the height h - Dx taken straight from the section, without the
                ' ConvDX scaling the NoBroken routines apply.
                Slab_Reinf(i).Points(0).Z = Sections(0).h - Sections(0).Dx
                Slab_Reinf(i).Points(1).Z = Sections(0).h - Sections(0).Dx

                ' The first bar is placed at the edge offset, and each later bar at the previous
                ' bar's Y plus one scaled spacing, e.g. 0.05, 0.25, 0.45 for S_y = 0.2 and ConvDX
                ' = 1.
                If i = nFull_prev + 1 Then
                    Slab_Reinf(i).Points(0).Y = S_EdgeY + Edge_dis1
                    Slab_Reinf(i).Points(1).Y = S_EdgeY + Edge_dis1
                Else
                    Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sections(0).S_y(0) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                End If

                ' Distanse stores the unscaled section spacing, while the positions above use the
                ' ConvDX-scaled value.
                Slab_Reinf(i).Distanse = Sections(0).S_y(0)
                Slab_Reinf(i).Group = 0
            Next i

        End Sub

        ''' <summary>
        ''' Mirrors the X-direction routine for bars running along Y: the count comes from Lx and
        ''' S_x, each bar spans 0 to Ly at height h - Dy, and the group is 2. With S_x not positive,
        ''' n1 stays 0 and one bar is still appended.
        ''' </summary>
        Public Sub Pass_secondary_SlabReinf_Ydir(ByRef nFull As Double, ByRef nFull_prev As Double, ByRef S_Edgex As Double, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim n1 As Integer

            Dim mcov_under_reinf As Double = 0.06
            Dim Edge_dis1 As Double = 0.05 ' the distance of reinforcement from the edge of slab
            Dim Edge_dis2 As Double = 0.03
            If MyI.UnitSystem = 1 Then
                Edge_dis1 = 0.16667
                Edge_dis2 = 0.08333
            End If


            If Sections(0).S_x(0) > 0 Then n1 = Int(Lx / (Sections(0).S_x(0) * MyI.ConvDX))

            nFull_prev = nFull
            nFull = nFull + n1 + 1
            ReDim Preserve Slab_Reinf(nFull)
            'reinforcement top - Edge
            For i = nFull_prev + 1 To nFull
                Slab_Reinf(i) = New Slab_Reinforcement()
                Slab_Reinf(i).Is_X_direction = False
                Slab_Reinf(i).Is_main = False
                Slab_Reinf(i).Is_Extra = False
                Slab_Reinf(i).R = Sections(0).Ry(0)
            Next i
            ' S_Edgex is zeroed after the objects are created, so the first bar lands exactly at
            ' Edge_dis1.
            S_Edgex = 0
            For i = nFull_prev + 1 To nFull
                ReDim Slab_Reinf(i).Points(0 To 1)
                Slab_Reinf(i).Points(0) = New Node3D()
                Slab_Reinf(i).Points(1) = New Node3D()
                Slab_Reinf(i).Is_Inclined = False
                Slab_Reinf(i).L3 = Ly
                Slab_Reinf(i).L = Slab_Reinf(i).L3

                Slab_Reinf(i).Points(0).Y = 0
                Slab_Reinf(i).Points(1).Y = Ly

                Slab_Reinf(i).Points(0).Z = Sections(0).h - Sections(0).Dy
                Slab_Reinf(i).Points(1).Z = Sections(0).h - Sections(0).Dy

                ' Positions chain as in X: each X is the previous bar's X plus S_x * ConvDX.
                If i = nFull_prev + 1 Then
                    Slab_Reinf(i).Points(0).X = S_Edgex + Edge_dis1
                    Slab_Reinf(i).Points(1).X = S_Edgex + Edge_dis1
                Else
                    Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + Sections(0).S_x(0) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                End If

                Slab_Reinf(i).Distanse = Sections(0).S_x(0)
                Slab_Reinf(i).Group = 2
            Next i


        End Sub

        ''' <summary>
        ''' Builds the X-direction layout. It places straight main bars across Lx, optional
        ''' interleaved bent-up top bars, and extra bars at the two X ends. X_Edges picks which
        ''' families exist, and the spacing limit can drop the top bars. Each extra family appends
        ''' its own block, so n1, n2, n3, nFull and nFull_prev all return to the caller, with
        ''' nFull_prev marking only the last block appended.
        ''' </summary>
        Public Sub Pass_to_slabReinf_X_dir_NoBrokenReinforcement(ByRef n1 As Integer, ByRef n2 As Integer,
             ByRef n3 As Integer, ByRef nFull As Integer, ByRef nFull_prev As Integer, ByRef S_edgeY As Double, ByRef MyI As ProjectInformation)
            'it is not a correct way to define reinforcement (it is based on old work) but for now we keep it
            Dim i, step_i As Integer
            Dim S_x2 As Double
            Dim mcov_under_reinf As Double = 0.06
            Dim Edge_dis2 As Double = 0.03
            ' UnitSystem 1 changes both the cover subtracted from Ly and the start offset of the
            ' main bars.
            If MyI.UnitSystem = 1 Then
                mcov_under_reinf = 0.16667
                Edge_dis2 = 0.08333
            End If

            Dim Is_top_edge As Boolean
            Dim Is_up_bottom_edge As Boolean
            Dim Is_low_bottom_edge As Boolean
            ' The flags default to False, so Case 3 turns all three off, Case 1 omits the low
            ' extras and Case 2 the upper ones. Any unlisted value also leaves all three off.
            Select Case X_Edges
                Case 0 : Is_top_edge = True : Is_up_bottom_edge = True : Is_low_bottom_edge = True
                Case 3 : Is_top_edge = False
                Case 1 : Is_top_edge = True : Is_up_bottom_edge = True
                Case 2 : Is_top_edge = True : Is_low_bottom_edge = True
            End Select

            ' With top bars, main and top bars alternate slot by slot: main bars take every second
            ' slot 2 * S_y apart, and top bars fill the slots between them.
            Dim Distanse_Factor As Double = 2
            step_i = 2
            If Is_top_edge Then
                ' Top bars are dropped when the spacing exceeds half of S_MaxPermitted, e.g. S_y =
                ' 0.2 with S_MaxPermitted = 0.3 (limit 0.15). Every slot then becomes a main bar
                ' one spacing apart.
                If Sections(0).S_y(0) > 0.5 * Sections(0).S_MaxPermitted Then Is_top_edge = False
            End If
            If Is_top_edge = False Then Distanse_Factor = 1 : step_i = 1


            ' n1 counts whole spacings in the covered length, and S_x2 spreads that length evenly
            ' over n1 gaps. Ly = 6, cover 0.06, S_y = 0.2 and ConvDX = 1 give n1 = Int(29.7) = 29
            ' and S_x2 = 5.94 / 29 ≈ 0.2048. If n1 is 0, this Double division yields an infinite
            ' S_x2. If S_y is not positive, n1 keeps the caller's value and S_x2 stays 0.
            If Sections(0).S_y(0) > 0 Then
                n1 = Int((Ly - mcov_under_reinf) / (Sections(0).S_y(0) * MyI.ConvDX))
                S_x2 = (Ly - mcov_under_reinf) / n1

            End If
            ' The loops below fill slots nFull_prev + 1 to nFull as this call leaves them, so it
            ' has to run before any Slab_Reinf(i) access.
            Define_Slab_reinforcement_table_length(n1, nFull, nFull_prev)


            For i = nFull_prev + 1 To nFull
                Slab_Reinf(i) = New Slab_Reinforcement()
                Slab_Reinf(i).Is_X_direction = True
                Slab_Reinf(i).Is_Extra = False
                Slab_Reinf(i).R = Sections(0).Rx(0)
            Next i

            'reinforcement Main- Edge
            S_edgeY = (Ly - n1 * (Sections(0).S_y(0) * MyI.ConvDX)) / 2
            ' S_edgeY, set just above, is half of what n1 spacings leave of Ly; the example gives
            ' (6 - 5.8) / 2 = 0.1. It offsets only the extra bars, since main bars start at
            ' Edge_dis2. This loop visits the main-bar slots only, stepping by step_i.
            For i = nFull_prev + 1 To nFull Step step_i
                ReDim Slab_Reinf(i).Points(0 To 1)
                Slab_Reinf(i).Points(0) = New Node3D()
                Slab_Reinf(i).Points(1) = New Node3D()
                Slab_Reinf(i).L3 = Lx

                Slab_Reinf(i).L = Slab_Reinf(i).L3

                Slab_Reinf(i).Is_Inclined = False

                Slab_Reinf(i).Points(0).X = 0
                Slab_Reinf(i).Points(1).X = Lx

                ' Heights here are scaled by ConvDX, unlike in the secondary routines.
                Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dx) * MyI.ConvDX
                Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dx) * MyI.ConvDX

                ' Each main bar lies step_i spacings beyond the previous main bar; with top bars
                ' that gives 0.03, 0.43, 0.83 for S_y = 0.2 and ConvDX = 1.
                If i = nFull_prev + 1 Then
                    Slab_Reinf(i).Points(0).Y = Edge_dis2
                    Slab_Reinf(i).Points(1).Y = Edge_dis2
                Else
                    Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - step_i).Points(0).Y + step_i * Sections(0).S_y(0) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                End If

                ' Distanse records the actual main-bar pitch, which is twice S_y when top bars
                ' interleave.
                Slab_Reinf(i).Distanse = Distanse_Factor * Sections(0).S_y(0)
                Slab_Reinf(i).Group = 0
            Next
            'reinforcement top - Edge
            If Is_top_edge Then
                ' Top bars occupy the offsets nFull_prev + 2, + 4 and so on. Each sits S_x2 beyond
                ' the main bar in the preceding slot, e.g. 0.03 + 0.2048 = 0.2348.
                For i = nFull_prev + 2 To nFull Step 2
                    ReDim Slab_Reinf(i).Points(0 To 1)
                    Slab_Reinf(i).Points(0) = New Node3D()
                    Slab_Reinf(i).Points(1) = New Node3D()

                    Slab_Reinf(i).Is_X_direction = True

                    Slab_Reinf(i).Is_Inclined = False

                    ' The bent-up shape has flat ends L1 and L5 of 0.2 * Lx and rises L2 and L4 of
                    ' h - 2 * (h - Dx), i.e. 2 * Dx - h. The middle L3 takes what remains of Lx.
                    Slab_Reinf(i).L1 = 0.2 * Lx
                    Slab_Reinf(i).L5 = 0.2 * Lx
                    Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dx)) * MyI.ConvDX
                    Slab_Reinf(i).L4 = Slab_Reinf(i).L2

                    Slab_Reinf(i).L3 = Lx - 2 * Slab_Reinf(i).L1 - 2 * Slab_Reinf(i).L2
                    ' Total length counts each rise along its 45 degree slope, L2 / cos 45° = L2 *
                    ' √2. Lx = 5, h = 0.25, Dx = 0.21 and ConvDX = 1 give L1 = 1, L2 = 0.17, L3 =
                    ' 2.66 and L ≈ 5.141.
                    Slab_Reinf(i).L = (Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 +
                                             Slab_Reinf(i).L2 / Math.Cos(45 / 180 * Math.PI) + Slab_Reinf(i).L4 / Math.Cos(45 / 180 * Math.PI))


                    ' The stored end points run from L1 to L1 + L2 + L3, both at the main-bar
                    ' height.
                    Slab_Reinf(i).Points(0).X = Slab_Reinf(i).L1
                    Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                    Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dx) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dx) * MyI.ConvDX

                    Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + S_x2
                    Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y

                    Slab_Reinf(i).Distanse = 2 * Sections(0).S_y(0)
                    Slab_Reinf(i).Group = 8
                Next
            End If

            If Is_up_bottom_edge Then


                ' Upper-edge extra bars need a positive additional spacing in Sections(3);
                ' otherwise none are added and nFull is unchanged. Their count n2 + 1 and gap S_x2
                ' follow the main-bar formula.
                If Sections(3).S_add(0) > 0 Then
                    n2 = Int((Ly - mcov_under_reinf) / (Sections(3).S_add(0) * MyI.ConvDX))
                    S_x2 = (Ly - mcov_under_reinf) / n2

                    nFull_prev = nFull
                    nFull = nFull + n2 + 1
                    ReDim Preserve Slab_Reinf(nFull)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement()

                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = True

                        Slab_Reinf(i).R = Sections(0).Rx(0)
                    Next i
                    ' Lh is 40 bar diameters from Sections(3), scaled by ConvDX and rounded to one
                    ' decimal; D = 0.012 gives 0.48, rounded to 0.5. It extends the stored end
                    ' point beyond L1 + L2.
                    Dim Lh As Double = Math.Round(Sections(3).Rx(0).D * 40 * MyI.ConvDX, 1)

                    For i = nFull_prev + 1 To nFull
                        ReDim Slab_Reinf(i).Points(0 To 1)
                        Slab_Reinf(i).Points(0) = New Node3D()
                        Slab_Reinf(i).Points(1) = New Node3D()

                        Slab_Reinf(i).Is_Inclined = False

                        ' These bars have one flat end L1 starting at X = 0, one rise L2 and a
                        ' fixed 0.25 tail L3. L sums them, taking the rise along its 45 degree
                        ' slope.
                        Slab_Reinf(i).L1 = 0.2 * Lx
                        Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dx)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = 0.25

                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L2 / Math.Cos(45 / 180 * Math.PI)

                        Slab_Reinf(i).Points(0).X = 0
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Lh

                        ' Extra bars sit at height Dx * ConvDX, not at the main-bar height.
                        Slab_Reinf(i).Points(0).Z = Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Slab_Reinf(i).Points(0).Z

                        ' Positions start at S_edgeY + Edge_dis2 and advance by S_x2 rather than
                        ' by S_add itself.
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = S_edgeY + Edge_dis2
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + S_x2
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        Slab_Reinf(i).Distanse = Sections(3).S_add(0)
                        Slab_Reinf(i).Group = 6

                    Next
                End If
            End If

            If Is_low_bottom_edge Then


                ' Lower-edge extras mirror the upper ones from the far X end, using the spacing
                ' and diameter of Sections(4) and Group 7.
                If Sections(4).S_add(0) > 0 Then
                    n3 = Int((Ly - mcov_under_reinf) / (Sections(4).S_add(0) * MyI.ConvDX))
                    S_x2 = (Ly - mcov_under_reinf) / n3

                    nFull_prev = nFull
                    nFull = nFull + n3 + 1
                    ReDim Preserve Slab_Reinf(nFull)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement()

                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = True

                        Slab_Reinf(i).R = Sections(0).Rx(0)
                    Next i

                    Dim Lh As Double = Math.Round(Sections(4).Rx(0).D * 40 * MyI.ConvDX, 1)
                    For i = nFull_prev + 1 To nFull
                        ReDim Slab_Reinf(i).Points(0 To 1)
                        Slab_Reinf(i).Points(0) = New Node3D()
                        Slab_Reinf(i).Points(1) = New Node3D()

                        Slab_Reinf(i).Is_Inclined = False

                        Slab_Reinf(i).L5 = 0.2 * Lx
                        Slab_Reinf(i).L4 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dx)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = 0.25

                        Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / Math.Cos(45 / 180 * Math.PI) + Slab_Reinf(i).L5

                        ' The bar ends at X = Lx and starts L5 + L4 + Lh before it; Lx = 5, L5 =
                        ' 1, L4 = 0.17 and Lh = 0.5 give a start at 3.33.
                        Slab_Reinf(i).Points(0).X = Lx - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Lh
                        Slab_Reinf(i).Points(1).X = Lx

                        Slab_Reinf(i).Points(0).Z = Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Slab_Reinf(i).Points(0).Z

                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = S_edgeY + Edge_dis2
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + S_x2
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        Slab_Reinf(i).Distanse = Sections(4).S_add(0)
                        Slab_Reinf(i).Group = 7

                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Y-direction counterpart: main bars span 0 to Ly, top bars (Group 9) may interleave, and
        ''' extra bars sit at both Y ends (Groups 5 and 4). It reads Y_Edges, S_x, Dy, and
        ''' Sections(2) and Sections(1) for the extras. The 0.06 cover and 0.03 offset are fixed
        ''' whatever the UnitSystem.
        ''' </summary>
        Public Sub Pass_to_slabReinf_Y_dir_NoBrokenReinforcement(
                ByRef n4 As Integer, ByRef n5 As Integer, ByRef n6 As Integer,
                ByRef nFull As Integer, ByRef nFull_prev As Integer, ByRef S_edgeX As Double, ByRef MyI As ProjectInformation)


            Dim i, step_i As Integer
            Dim S_y2 As Double
            Const mcov_under_reinf As Double = 0.06

            Dim Is_top_edge As Boolean
            Dim Is_up_bottom_edge As Boolean
            Dim Is_low_bottom_edge As Boolean
            ' Case 7 and any unlisted value leave all three flags False; Case 5 omits the upper
            ' extras and Case 6 the lower ones.
            Select Case Y_Edges
                Case 4 : Is_top_edge = True : Is_up_bottom_edge = True : Is_low_bottom_edge = True
                Case 7
                Case 5 : Is_low_bottom_edge = True : Is_top_edge = True
                Case 6 : Is_up_bottom_edge = True : Is_top_edge = True
            End Select

            ' The count and even-gap rule match X, over Lx: Lx = 5 and S_x = 0.2 give n4 =
            ' Int(24.7) = 24 and S_y2 ≈ 0.2058.
            If Sections(0).S_x(0) > 0 Then
                n4 = Int((Lx - mcov_under_reinf) / (Sections(0).S_x(0) * MyI.ConvDX))
                S_y2 = (Lx - mcov_under_reinf) / n4
            End If

            Define_Slab_reinforcement_table_length(n4, nFull, nFull_prev)

            'reinforcement Main- Edge
            For i = nFull_prev + 1 To nFull
                Slab_Reinf(i) = New Slab_Reinforcement()
                Slab_Reinf(i).Is_X_direction = False
                Slab_Reinf(i).Is_Extra = False
                Slab_Reinf(i).R = Sections(0).Ry(0)
            Next i
            ' S_edgeX is fixed at 0 here, so the first bar of every block here starts 0.03 from
            ' the X = 0 edge.
            S_edgeX = 0
            Dim Distanse_Factor As Double = 2
            step_i = 2
            ' As in X, top bars stay only when S_x is at most half of S_MaxPermitted; otherwise
            ' main bars fill every slot at single spacing.
            If Is_top_edge Then
                If Sections(0).S_x(0) > 0.5 * Sections(0).S_MaxPermitted Then Is_top_edge = False
            End If
            If Is_top_edge = False Then Distanse_Factor = 1
            If Is_top_edge = False Then step_i = 1
            For i = nFull_prev + 1 To nFull Step step_i
                ReDim Slab_Reinf(i).Points(0 To 1)
                Slab_Reinf(i).Points(0) = New Node3D()
                Slab_Reinf(i).Points(1) = New Node3D()

                Slab_Reinf(i).Is_Inclined = False

                Slab_Reinf(i).L3 = Ly
                Slab_Reinf(i).L = Slab_Reinf(i).L3

                Slab_Reinf(i).Points(0).Y = 0
                Slab_Reinf(i).Points(1).Y = Ly

                Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX

                If i = nFull_prev + 1 Then
                    Slab_Reinf(i).Points(0).X = S_edgeX + 0.03
                    Slab_Reinf(i).Points(1).X = S_edgeX + 0.03
                Else
                    ' The pitch between main bars is Distanse_Factor spacings, matching the step
                    ' over the interleaved slots.
                    Slab_Reinf(i).Points(0).X = Slab_Reinf(i - step_i).Points(0).X + Distanse_Factor * Sections(0).S_x(0) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                End If

                Slab_Reinf(i).Distanse = Distanse_Factor * Sections(0).S_x(0)
                Slab_Reinf(i).Group = 2
            Next
            'reinforcement top - Edge
            If Is_top_edge Then
                ' Top bars take the even offsets, each S_y2 beyond the main bar in the previous
                ' slot.
                For i = nFull_prev + 2 To nFull Step 2
                    ReDim Slab_Reinf(i).Points(0 To 1)
                    Slab_Reinf(i).Points(0) = New Node3D()
                    Slab_Reinf(i).Points(1) = New Node3D()

                    Slab_Reinf(i).Is_X_direction = False

                    Slab_Reinf(i).Is_Inclined = False

                    Slab_Reinf(i).L1 = 0.2 * Ly
                    Slab_Reinf(i).L5 = 0.2 * Ly
                    Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                    Slab_Reinf(i).L4 = Slab_Reinf(i).L2

                    Slab_Reinf(i).L3 = Ly - 2 * Slab_Reinf(i).L1 - 2 * Slab_Reinf(i).L2

                    Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 +
                                             Slab_Reinf(i).L2 / Math.Cos(45 / 180 * Math.PI) + Slab_Reinf(i).L4 / Math.Cos(45 / 180 * Math.PI)


                    ' The stored line runs from the end of the first rise to the end of the
                    ' second, L1 + L2 to L1 + L2 + L3 + L4.
                    Slab_Reinf(i).Points(0).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                    Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4


                    Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                    Slab_Reinf(i).Points(1).Z = Slab_Reinf(i).Points(0).Z

                    Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + S_y2
                    Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X

                    Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)
                    Slab_Reinf(i).Group = 9

                Next
            End If


            If Is_up_bottom_edge Then
                ' Upper extras in Y use the Sections(2) spacing and add n5 + 1 bars when it is
                ' positive.
                If Sections(2).S_add(0) > 0 Then
                    n5 = Int((Lx - mcov_under_reinf) / (Sections(2).S_add(0) * MyI.ConvDX))
                    S_y2 = (Lx - mcov_under_reinf) / n5

                    nFull_prev = nFull
                    nFull = nFull + n5 + 1
                    ReDim Preserve Slab_Reinf(nFull)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement()
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = True
                        Slab_Reinf(i).R = Sections(0).Ry(0)
                    Next i

                    For i = nFull_prev + 1 To nFull
                        ReDim Slab_Reinf(i).Points(0 To 1)
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Points(0) = New Node3D()
                        Slab_Reinf(i).Points(1) = New Node3D()

                        Slab_Reinf(i).Is_Inclined = False

                        Slab_Reinf(i).L1 = 0.2 * Ly
                        Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = 0.25

                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 / Math.Cos(45 / 180 * Math.PI) + Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Z = Sections(0).Dy * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Slab_Reinf(i).Points(0).Z

                        ' Later bars advance by S_add * ConvDX directly, so the S_y2 computed
                        ' above does not set their positions.
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + 0.03
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + Sections(2).S_add(0) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X

                        End If

                        Slab_Reinf(i).Distanse = Sections(2).S_x(0)
                        Slab_Reinf(i).Group = 5

                    Next
                End If
            End If

            If Is_low_bottom_edge Then
                ' Lower extras use the Sections(1) spacing and are the only bars in this file
                ' flagged Is_Inclined.
                If Sections(1).S_add(0) > 0 Then
                    n6 = Int((Lx - mcov_under_reinf) / (Sections(1).S_add(0) * MyI.ConvDX))
                    S_y2 = (Lx - mcov_under_reinf) / n6

                    nFull_prev = nFull
                    nFull = nFull + n6 + 1
                    ReDim Preserve Slab_Reinf(nFull)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement()
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = True
                        Slab_Reinf(i).R = Sections(0).Ry(0)
                    Next i

                    For i = nFull_prev + 1 To nFull
                        ReDim Slab_Reinf(i).Points(0 To 1)
                        Slab_Reinf(i).Points(0) = New Node3D()
                        Slab_Reinf(i).Points(1) = New Node3D()

                        Slab_Reinf(i).Is_X_direction = False

                        Slab_Reinf(i).Is_Inclined = True

                        Slab_Reinf(i).L5 = 0.2 * Ly
                        Slab_Reinf(i).L4 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = 0.25

                        Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / Math.Cos(45 / 180 * Math.PI) + Slab_Reinf(i).L5

                        ' These bars run backward from Y = Ly to Ly - L5 - L4 - L3; Ly = 6, L5 =
                        ' 1.2 and L4 = 0.17 give 6 to 4.38.
                        Slab_Reinf(i).Points(0).Y = Ly
                        Slab_Reinf(i).Points(1).Y = Ly - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Z = Sections(0).Dy * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Slab_Reinf(i).Points(0).Z

                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + 0.03
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X

                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + Sections(1).S_add(0) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        End If

                        Slab_Reinf(i).Distanse = Sections(1).S_x(0)
                        ' Group 4 marks these lower Y extras, and Group 5 marks the upper ones.
                        Slab_Reinf(i).Group = 4
                    Next
                End If
            End If

        End Sub


    End Class

    Partial Public Class Slab_Reinforcement
    End Class

End Module
End Namespace
