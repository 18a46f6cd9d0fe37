' Works out, for one wale beam, its capacities and stress ratios at each stage, its orientation
' angle, and its position beside the wall. The concrete and timber routines build two check cases
' per stage. The even case is the span, with the span moments. The odd case is the support, with
' the moments for live load at the support. Both routines run every case through an external
' design routine and fold the governing results back into per-stage class arrays (StressCheck,
' PULT, MxULT and so on), all indexed like IsActive. PassSupportCoordinates calls Find_Angle
' first, because it needs Angle to compute x, z and tempXface.
Namespace DEEPEX2014
Partial Module MOD_WaleBeams

    Partial Public Class WaleBeam

        'Section Forces required to obtain SF when Live Loads are at the Support----------------

        'Ultimate Section Forces and Shear Check

        'Added to IDentify whether the current wale is a slave of another ------------

        Sub CalculateConcreteCap(ByRef WS As WaleSection, ByRef MyResult As String, ByRef MyC As MOD_ConcreteCode.ConcreteCode, ByRef MC() As MOD_Materials.StructuralMaterial, _
                                                ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef MyI As ProjectInformation, _
                                                ByRef FS_DL() As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal tempDir As String, JobName As String)
            Dim i As Integer
            Dim c1, c2 As Integer
            ' FS stays 1 throughout this routine, so dividing by it leaves the FS_DL-factored
            ' forces unchanged.
            Dim FS As Integer = 1


            ' IsActive sets the stage count, and every stage gets two cases. Example:
            ' IsActive(0..2) gives c2 = 2 and c1 = 5, so there are six cases, indices 0 to 5.
            c2 = IsActive.GetUpperBound(0)
            c1 = 2 * (c2 + 1) - 1
            Dim BC(c1) As MOD_SteelBeams.SteelBeam
            Dim SC(c1) As MOD_Concrete.Concrete_Check
            Dim BL(c1) As MOD_Loads.BeamLoad
            Dim Ind(c1) As Integer
            Dim ind2(c1) As Integer
            Dim Des(c1) As String
            ' Inactive stages are still filled and sent to the solver; they are only filtered when
            ' the results are read back.
            For i = 0 To c2
                Dim ind1 As Integer
                ' The even slot 2*i holds the span case for stage i.
                ind1 = i * 2
                BC(ind1) = WS.BM
                Des(ind1) = "SPAN" & i
                Ind(ind1) = WS.SteelMatIndex
                ind2(ind1) = ind1
                ' Each load is multiplied by that stage's FS_DL factor, and the x moment is
                ' sign-flipped before it goes to the solver. Later, capacities are divided by the
                ' same FS_DL(i) so they can be compared with the unfactored Mxx and Myy.
                BL(ind1).Mx = -FS_DL(i) * Mxx(i) / FS
                BL(ind1).Myy = FS_DL(i) * Myy(i) / FS
                BL(ind1).P = FS_DL(i) * P(i) / FS
                BL(ind1).Vx = FS_DL(i) * Vxx(i) / FS
                BL(ind1).Vy = FS_DL(i) * Vyy(i) / FS

                ' The span case uses the member's own total and unbraced lengths with effective
                ' length factors of 1.
                SC(ind1).Ltotal = Ltotal
                SC(ind1).Ly = LunbracedY
                SC(ind1).Lx = Lx
                SC(ind1).Kx = 1
                SC(ind1).Ky = 1
                SC(ind1).IncludeWeight = False
                SC(ind1).UseAngleA = False
                SC(ind1).AnA = 0
                SC(ind1).AnB = 0


                ' The odd slot 2*i+1 holds the support case. Its moments come from
                ' MxLLsup/MyLLsup, while its axial and shear forces are the same as the span case.
                ind1 = ind1 + 1
                BC(ind1) = WS.BM
                Ind(ind1) = WS.SteelMatIndex
                ind2(ind1) = ind1
                Des(ind1) = "SUP" & i
                BL(ind1).Mx = -FS_DL(i) * MxLLsup(i) / FS
                BL(ind1).Myy = FS_DL(i) * MyLLsup(i) / FS
                BL(ind1).P = FS_DL(i) * P(i) / FS
                BL(ind1).Vx = FS_DL(i) * Vxx(i) / FS
                BL(ind1).Vy = FS_DL(i) * Vyy(i) / FS

                ' The support case uses a fixed length of 0.5 for Ltotal, Ly and Lx instead of the
                ' member lengths.
                SC(ind1).Ltotal = 0.5
                SC(ind1).Ly = 0.5
                SC(ind1).Lx = 0.5
                SC(ind1).Kx = 1
                SC(ind1).Ky = 1
                SC(ind1).IncludeWeight = False
                SC(ind1).UseAngleA = False
                SC(ind1).AnA = 0
                SC(ind1).AnB = 0
            Next
            Dim MyXML As New MyXML_Result

            Dim MC_Solver As New Support_New
            ' All cases go to the solver in one call, with the WS.SL section, the concrete and
            ' rebar materials, and the code index of DS. The code below reads Pcap, Mcap, Vcap and
            ' StressCheck back out of SC, so this call is relied on to fill those fields for every
            ' case.
            MC_Solver.GenerateFiles_OneSlabGeneral(WS.SL, False, False, BL, Nothing, SC, Nothing, Nothing, 1, 0, 0, MC, MREB, MyC, MyI, tempDir, JobName, -1, DS.ConcCodeIndex, MyXML)
            'Move over DEMANDS AND CAPACITIES from required ind1 to BC() of the GROUP
            For i = 0 To c2
                ' Only active stages take results. Inactive stages get zero ratios, and their
                ' PULT/MxULT/MyULT keep whatever values they held before.
                If IsActive(i) = True Then
                    'Get The right section from the ASSOCIATED Beams in X direction-----------
                    Dim iGrav, iLT As Integer
                    iGrav = i * 2
                    iLT = iGrav + 1
                    ' The loads were scaled up by FS_DL(i), so each capacity is scaled back down
                    ' by the same factor. Example: with FS_DL = 1.6, a solver Pcap of 160 becomes
                    ' 100, which can be compared directly with P(i).
                    SC(iGrav).Pcap /= FS_DL(i)
                    SC(iGrav).McapXbot /= FS_DL(i)
                    SC(iGrav).McapXtop /= FS_DL(i)

                    SC(iGrav).VcapX /= FS_DL(i)
                    SC(iGrav).VcapY /= FS_DL(i)

                    SC(iLT).Pcap /= FS_DL(i)
                    SC(iLT).McapXbot /= FS_DL(i)
                    SC(iLT).McapXtop /= FS_DL(i)

                    SC(iLT).VcapX /= FS_DL(i)
                    SC(iLT).VcapY /= FS_DL(i)

                    ' SLCHECK row 0 stores the span case and row 1 stores the support case, with
                    ' both already rescaled.
                    SLCHECK(0, i) = SC(iGrav) 'This one is for service load matrix
                    SLCHECK(1, i) = SC(iLT) 'This one is for service load matrix

                    Dim ibig As Integer
                    ' The case with the larger solver ratio governs, and a tie goes to the span
                    ' case. PULT and MxULT are taken from the governing case.
                    If SC(iGrav).StressCheck >= SC(iLT).StressCheck Then
                        ibig = iGrav
                    Else
                        ibig = iLT
                    End If
                    StressCheck(i) = SC(ibig).StressCheck
                    ' The shear ratio is the larger VX ratio of the two cases, whichever case
                    ' governs the other checks.
                    StressCheckV(i) = Math.Max(SC(iGrav).StressCheckVX, SC(iLT).StressCheckVX)
                    PULT(i) = SC(ibig).Pcap
                    MxULT(i) = SC(ibig).McapXbot
                    ' McapYbot was not rescaled above, so it is divided by FS_DL(i) here.
                    MyULT(i) = SC(ibig).McapYbot / FS_DL(i)

                    Dim mx, my As Double
                    ' A zero capacity leaves its ratio at 100, so a missing capacity reads as a
                    ' large overstress rather than dividing by zero. Example: Mxx = 50, MxULT =
                    ' 200, MyULT = 0 gives mx = 0.25, my = 100 and StressCheckM = 100.
                    mx = 100
                    my = 100
                    If Not MxULT(i) = 0.0 Then mx = Math.Abs(Mxx(i) / MxULT(i))
                    If Not MyULT(i) = 0.0 Then my = Math.Abs(Myy(i) / MyULT(i))
                    StressCheckM(i) = Math.Max(mx, my)
                    ' The stage ratio reported is the larger of the solver's combined check and
                    ' this moment-only ratio.
                    StressCheck(i) = Math.Max(StressCheck(i), StressCheckM(i))

                Else
                    StressCheck(i) = 0.0
                    StressCheckM(i) = 0.0
                    StressCheckV(i) = 0.0
                End If

            Next



        End Sub

        ''' <summary>
        ''' Timber version of the same two-case scheme. Loads are split evenly over nBeams, each
        ''' case goes through TimberPileSTRdesign.AnalyzePost, and the per-beam allowables are
        ''' multiplied back up to a group capacity for the stage.
        ''' </summary>
        Sub CalculateTimberCap(ByRef WS As TimberSection, ByRef MyResult As String, ByRef MyC As MOD_TimberDesign.TimberDesignCode, _
                                         ByRef MTIMB() As MOD_Materials.StructuralMaterial, ByRef MyI As ProjectInformation, ByRef FS_DL() As Double, ByRef IsTemp() As Boolean)


            ' The group forces are divided by nb so each case checks one beam. Example: Mxx = 30,
            ' FS_DL = 1.5 and nb = 3 give BL.Mx = 15 per beam.
            Dim nb As Integer = nBeams
            Dim i, c1, c2 As Integer
            c2 = IsActive.GetUpperBound(0)
            c1 = 2 * (c2 + 1) - 1
            Dim BC(c1) As MOD_SteelBeams.Beam_Check
            Dim BL(c1) As MOD_Loads.BeamLoad
            Dim Cap(c1) As String

            Dim MyXML(c1) As MyXML_Result
            Dim IsTemp1(c1) As Boolean
            '------------GRAVITY LOAD
            For i = 0 To c2
                Dim ii As Integer
                ii = i * 2
                Cap(ii) = "SPAN" & i
                ' The temporary flag for stage i is copied to both of its cases.
                IsTemp1(ii) = IsTemp(i)
                ' Under a service-level code the load factor is forced to 1. FS_DL is passed
                ' ByRef, so the caller's array is changed as well.
                If MyC.IsService = True Then
                    FS_DL(i) = 1
                End If

                BL(ii).Mx = FS_DL(i) * Mxx(i) / nb
                BL(ii).Myy = FS_DL(i) * Myy(i) / nb
                BL(ii).P = FS_DL(i) * P(i) / nb
                BL(ii).Vx = FS_DL(i) * Vxx(i) / nb
                BL(ii).Vy = FS_DL(i) * Vyy(i) / nb
                'inputs based on member 
                BC(ii).Ltotal = Ltotal
                BC(ii).Ly = LunbracedY
                BC(ii).Lx = Lx
                BC(ii).Lb = LunbracedY
                BC(ii).Kx = 1
                BC(ii).Ky = 1


                BC(ii).IncludeWeight = False ' No Defined value on the interface 
                BC(ii).UseAngleA = False
                BC(ii).AnA = 0
                BC(ii).AnB = 0
                ' Cb, CmX and CmY are set to 1 for every case.
                BC(ii).Cb = 1
                BC(ii).CmX = 1
                BC(ii).CmY = 1

                ' Each case gets its own result object, because AnalyzePost writes into the one
                ' passed for that case.
                MyXML(ii) = New MyXML_Result '''ADDED TO USE NEW SUBROUTINES

                ' The odd slot is the support case. It has the same shears and axial force,
                ' moments from MxLLsup/MyLLsup, and the fixed 0.5 lengths.
                ii = ii + 1
                Cap(ii) = "SUP" & i
                IsTemp1(ii) = IsTemp(i)
                BL(ii).Mx = FS_DL(i) * MxLLsup(i) / nb
                BL(ii).Myy = FS_DL(i) * MyLLsup(i) / nb
                BL(ii).P = FS_DL(i) * P(i) / nb
                BL(ii).Vx = FS_DL(i) * Vxx(i) / nb
                BL(ii).Vy = FS_DL(i) * Vyy(i) / nb
                BC(ii).Ltotal = 0.5
                BC(ii).Ly = 0.5
                BC(ii).Lx = 0.5
                BC(ii).Lb = 0.5
                BC(ii).Kx = 1
                BC(ii).Ky = 1
                BC(ii).IncludeWeight = False
                BC(ii).UseAngleA = False ' No Defined value on the interface 
                BC(ii).AnA = 0
                BC(ii).AnB = 0
                BC(ii).Cb = 1
                BC(ii).CmX = 1
                BC(ii).CmY = 1

                MyXML(ii) = New MyXML_Result '''ADDED TO USE NEW SUBROUTINES
            Next
            'Run the Design Analysis
            Dim Walerdesign As New MOD_TimberDesign.TimberPileSTRdesign

            ' Every case, active or not, is analysed with the timber material at WS.TimbMatIndex.
            ' The results land in BC(i), which the loop below reads.
            For i = 0 To c1
                Walerdesign.AnalyzePost(WS, BL(i), BC(i), MyI, MTIMB(WS.TimbMatIndex), MyC, False, IsTemp1(i), MyXML(i))
            Next
            Dim FS As Double
            ''produce capacities-START THIS IS FOR ACTUAL CAPACITY------------------'
            For i = 0 To c2
                If Not IsActive(i) = True Then
                    StressCheck(i) = 0.0
                    StressCheckM(i) = 0.0
                    StressCheckV(i) = 0.0
                Else
                    FS = FS_DL(i)
                    ' The capacities are divided by the same factor that scaled the loads, which
                    ' is 1 under a service code.
                    If MyC.IsService = True Then FS = 1

                    Dim ii, jx, big As Integer

                    ii = i * 2
                    jx = ii + 1

                    ' The larger overall ratio picks the governing case, and a tie goes to the
                    ' span case. All capacities below come from that case.
                    If BC(ii).StressCheck >= BC(jx).StressCheck Then
                        big = ii
                    Else
                        big = jx
                    End If

                    StressCheck(i) = BC(big).StressCheck
                    ' Per-beam allowables are multiplied by nBeams to give the group value, then
                    ' divided by FS. Example: Pa = 20, nBeams = 3 and FS = 1.5 give PULT = 40.
                    PULT(i) = BC(big).Pa * nBeams / FS
                    MxULT(i) = BC(big).MaX * nBeams / FS
                    MyULT(i) = BC(big).MaY * nBeams / FS
                    VxULT(i) = BC(big).VcapXX * nBeams / FS
                    VyULT(i) = BC(big).VcapYY * nBeams / FS

                    Dim mx, my As Double
                    ' As in the concrete routine, a zero capacity gives a moment ratio of 100.
                    mx = 100.0
                    my = 100.0
                    If Not MxULT(i) = 0.0 Then mx = Math.Abs(Mxx(i) / MxULT(i))
                    If Not MyULT(i) = 0.0 Then my = Math.Abs(Myy(i) / MyULT(i))
                    StressCheckM(i) = Math.Max(mx, my)

                    ' The shear ratio picks its own governing case, which can differ from the one
                    ' chosen for the overall ratio.
                    If BC(ii).StressCheckV >= BC(jx).StressCheckV Then
                        big = ii
                    Else
                        big = jx
                    End If
                    StressCheckV(i) = BC(big).StressCheckV
                End If
            Next
            ''produce capacities-END'---------------------------------------------- '

        End Sub

        ''' <summary>
        ''' Picks the angle rule from WalerSectionType. Types 1 and 2 use the 0/180 rule for
        ''' rectangular sections. Type 0 uses the WaleSection overload with the entry at Index. Any
        ''' other value falls through and returns 0.
        ''' </summary>
        Function Find_Angle(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef WaleSections As List(Of MOD_Wales.WaleSection)) As Double

            Select Case WalerSectionType
                Case Is = 1
                    Return FindAngle_RectSection(DS)
                Case Is = 0
                    Return Find_Angle(DS, WaleSections(Index))
                Case Is = 2
                    Return FindAngle_RectSection(DS)

            End Select

        End Function

        ''' <summary>
        ''' Returns the wale's orientation in degrees for a WaleSection. Only sections with Type 0
        ''' go through the support-type rules; any other section type gets the rectangular 0/180
        ''' rule. For Type 0, the starting angle is the support's angle, or the section's Beta when
        ''' Auto_Angle is off. The sign of its cosine (cB) decides which side the result faces for
        ''' support type 0.
        ''' </summary>
        Function Find_Angle(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef wls As WaleSection) As Double
            Dim DepI As Integer = Supportindex
            Dim betaD, betaR, cB As Double
            ' DepAngle is the support angle in radians. Support types 1 to 4 use its cosine to
            ' pick a side, independently of Beta.
            Dim DepAngle As Double = DS.Supports(DepI).Angle * Math.PI / 180

            If wls.Type = 0 Then
                If wls.Auto_Angle = True Then
                    betaD = DS.Supports(DepI).Angle
                Else
                    betaD = wls.Beta
                End If

                betaR = betaD * Math.PI / 180
                cB = Math.Cos(betaR)
                Select Case DS.Supports(DepI).Type
                    Case Is = 0
                        If DS.UseRightWall = True Then
                            ' The support runs between two distinct walls. The wale faces 180 on
                            ' wall 0 and 0 on the other wall. A single channel then turns to -90.
                            If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                                If Wallindex = 0 Then
                                    betaD = 180
                                Else
                                    betaD = 0
                                End If
                                If wls.IsChannel = True Then
                                    If wls.UseMultipleBeams = True And wls.nBeams > 1 Then
                                    Else
                                        If cB > 0 Then
                                            betaD = -90
                                        Else
                                            betaD = -90
                                        End If
                                    End If
                                End If
                            Else
                                ' For a single beam, a non-channel faces 0 or 180 depending on the
                                ' sign of cB. A single channel faces -90 or 90. Example: Beta =
                                ' 120 gives cB < 0, so the result is 180, or 90 for a channel. A
                                ' group of several beams keeps the starting angle.
                                If wls.UseMultipleBeams = False Or (wls.UseMultipleBeams = True And wls.nBeams = 1) Then
                                    If wls.IsChannel = False Then
                                        If cB > 0 Then
                                            betaD = 0
                                        Else
                                            betaD = 180
                                        End If
                                    Else
                                        If wls.UseMultipleBeams = True And wls.nBeams > 1 Then
                                            If cB > 0 Then
                                                betaD = betaD - 90
                                            Else
                                                betaD = betaD - 90
                                            End If
                                        Else
                                            If cB > 0 Then
                                                betaD = -90
                                            Else
                                                betaD = 90
                                            End If
                                        End If

                                    End If
                                Else
                                    betaD = betaD
                                End If
                            End If


                        Else
                            '################################################{DIAGONAL BRACES}
                            If wls.UseMultipleBeams = False Or (wls.UseMultipleBeams = True And wls.nBeams = 1) Then
                                If wls.IsChannel = False Then
                                    If cB > 0 Then
                                        betaD = 0
                                    Else
                                        betaD = 180
                                    End If
                                Else

                                    If wls.UseMultipleBeams = True And wls.nBeams > 1 Then
                                        If cB > 0 Then
                                            betaD = betaD - 90
                                        Else
                                            betaD = betaD - 90
                                        End If
                                    Else
                                        If cB > 0 Then
                                            betaD = -90
                                        Else
                                            betaD = 90
                                        End If
                                    End If
                                End If
                            Else
                                betaD = betaD
                            End If

                        End If

                    Case Is = 1
                        ' Support type 1 starts from the support angle turned by 180. Example: a
                        ' support at 30 gives -150. The two-wall case then resets this to 0 on
                        ' wall 0 and 180 on the other wall.
                        betaD = DS.Supports(DepI).Angle - 180
                        If DS.UseRightWall = True Then
                            If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                                If Wallindex = 0 Then
                                    betaD = 0
                                Else
                                    betaD = 180
                                End If
                                If wls.IsChannel = True Then
                                    ' For channels on support type 1, the angle is shifted by -90
                                    ' in this two-wall branch and in the one-wall branch that
                                    ' follows.
                                    If ((wls.UseMultipleBeams = True And wls.nBeams = 1) Or (True)) Then
                                        If Math.Cos(DepAngle) > 0 Then
                                            betaD += -90
                                        Else
                                            betaD += -90
                                        End If

                                    End If
                                End If
                            Else
                                If wls.IsChannel = True Then
                                    If ((wls.UseMultipleBeams = True And wls.nBeams = 1) Or (True)) Then
                                        If Math.Cos(DepAngle) > 0 Then
                                            betaD += -90
                                        Else
                                            betaD += -90
                                        End If

                                    End If
                                End If

                            End If
                        Else
                            ' With no right wall, a channel on support type 1 is turned +90 when
                            ' cos(DepAngle) > 0 and -90 otherwise. A non-channel keeps the angle
                            ' offset by 180.
                            If wls.IsChannel = True Then
                                If ((wls.UseMultipleBeams = True And wls.nBeams = 1) Or (True)) Then
                                    If Math.Cos(DepAngle) > 0 Then
                                        betaD += 90
                                    Else
                                        betaD += -90
                                    End If
                                End If
                            Else

                            End If
                        End If
                    Case Is = 2
                        ' Support types 2, 3 and 4 face 180 when the support angle points to +x
                        ' and 0 otherwise.
                        If Math.Cos(DepAngle) > 0 Then
                            betaD = 180
                        Else
                            betaD = 0
                        End If
                        ' Support type 2 then shifts a channel by -90.
                        If wls.IsChannel = True Then
                            If ((wls.UseMultipleBeams = True And wls.nBeams = 1) Or (True)) Then
                                If Math.Cos(DepAngle) > 0 Then
                                    betaD += -90
                                Else
                                    betaD += -90
                                End If
                            End If
                        End If
                    Case Is = 3
                        If Math.Cos(DepAngle) > 0 Then
                            betaD = 180
                        Else
                            betaD = 0
                        End If

                        ' Support type 3 with two distinct walls ignores that side test and uses 0
                        ' on wall 0 and 180 on the other wall.
                        If DS.UseRightWall = True Then
                            If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                                If Wallindex = 0 Then
                                    betaD = 0
                                Else
                                    betaD = 180
                                End If
                            Else

                            End If
                        Else

                        End If

                    Case Is = 4
                        If Math.Cos(DepAngle) > 0 Then
                            betaD = 180
                        Else
                            betaD = 0
                        End If
                    Case Is = 5
                        ' Support type 5, and any support type not listed, keeps the starting
                        ' angle, either the support angle or Beta.
                        betaD = betaD
                End Select
            Else
                betaD = Me.FindAngle_RectSection(DS)

            End If
            Return betaD
        End Function

        ''' <summary>
        ''' Returns only 0 or 180. The choice comes from the support type, whether a second wall
        ''' exists, the wall this wale sits on, and the sign of cos of the support angle. Support
        ''' types 0 and 5 follow one pattern, types 1 and 3 the mirrored one, and types 2 and 4 look
        ''' only at the cosine. Any other support type returns 0.
        ''' </summary>
        Private Function FindAngle_RectSection(ByRef DS As MOD_DesignSectionClass.DesignSection) As Double
            Dim DepI As Integer = Supportindex
            Dim ret As Double
            Dim DepAngle As Double = DS.Supports(DepI).Angle * Math.PI / 180
            Select Case DS.Supports(DepI).Type
                Case Is = 0
                    ' A single-wall setup is assumed when the right wall is off or WallIndexEnd is
                    ' below -1. In that case the cosine sign alone picks 0 or 180.
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            ret = 0
                        Else
                            ret = 180
                        End If
                    Else
                        ' When a support spans two distinct walls, the wale index decides instead:
                        ' for types 0 and 5, wall 0 gives 180.
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                ret = 180
                            Else
                                ret = 0
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                ret = 0
                            Else
                                ret = 180
                            End If
                        End If
                    End If

                Case Is = 1
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            ret = 180
                        Else
                            ret = 0
                        End If
                    Else
                        ' Support type 1 mirrors type 0: 180 when cos > 0, and 0 on wall 0 when
                        ' the support spans two walls.
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                ret = 0
                            Else
                                ret = 180
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                ret = 180
                            Else
                                ret = 0
                            End If
                        End If

                    End If

                Case Is = 2
                    ' Support type 2 ignores the wall layout.
                    If Math.Cos(DepAngle) > 0 Then
                        ret = 180
                    Else
                        ret = 0
                    End If

                Case Is = 3
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            ret = 180
                        Else
                            ret = 0
                        End If
                    Else
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                ret = 0
                            Else
                                ret = 180
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                ret = 180
                            Else
                                ret = 0
                            End If
                        End If

                    End If

                Case Is = 4
                    If Math.Cos(DepAngle) > 0 Then
                        ret = 180
                    Else
                        ret = 0
                    End If

                Case Is = 5
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            ret = 0
                        Else
                            ret = 180
                        End If
                    Else
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                ret = 180
                            Else
                                ret = 0
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                ret = 0
                            Else
                                ret = 180
                            End If
                        End If

                    End If

            End Select
            Return ret
        End Function

        ''' <summary>
        ''' Sets Angle, x, z and tempXface for this wale at stage iSt, and writes WBindex onto the
        ''' support at whichever end matches Wallindex. The offset from the wall line grows with the
        ''' angle and with the width of a multi-beam group.
        ''' </summary>
        Sub PassSupportCoordinates(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iSt As Integer, ByRef wls As List(Of MOD_Wales.WaleSection), ByRef WBindex As Integer, ByRef HydraulicWalers As List(Of HydraulicWale), ByRef TimberWalerSections As List(Of TimberSection), ByRef P3 As Project3D_Deep)

            Dim alpha, theta, DepAngle As Double
            ' This local nBeams hides the class's nBeams inside this routine, so the class value
            ' is left unchanged.
            Dim nBeams As Integer
            Dim DepI As Integer = Supportindex

            DepAngle = DS.Supports(DepI).Angle * Math.PI / 180
            Dim WIdth, Depth, DeltaXa, Cclear As Double
            ' Section sizes come from the list selected by WalerSectionType: HydraulicWalers for
            ' 1, wls for 0 and TimberWalerSections for 2. A wale section of Type 1 takes its sizes
            ' from SL.Bf and SL.H. A timber wale leaves Cclear at 0.
            Select Case WalerSectionType
                Case Is = 1
                    Width = HydraulicWalers(Index).MainSection.bf
                    Depth = HydraulicWalers(Index).MainSection.D
                    nBeams = 1
                    Cclear = HydraulicWalers(Index).Cclear
                    nBeams = 1
                    If HydraulicWalers(Index).UseMultipleBeams = True Then nBeams = HydraulicWalers(Index).nBeams
                Case 0
                    nBeams = wls(Index).nBeams
                    Cclear = wls(Index).Cclear

                    If wls(Index).Type = 0 Then
                        Width = wls(Index).BM.bf
                        Depth = wls(Index).BM.D
                    ElseIf wls(Index).Type = 1 Then
                        Width = wls(Index).SL.Bf
                        Depth = wls(Index).SL.H
                    End If

                Case 2
                    Width = TimberWalerSections(Index).b
                    Depth = TimberWalerSections(Index).D
                    nBeams = 1
            End Select

            ' At least one beam is enforced, so the (nBeams - 1) term below can never go negative.
            nBeams = Math.Max(nBeams, 1)
            'IF Beam is of type Should Cjheck beam angles
            Width *= DS.ProjectInfo.ConvDX
            Depth *= DS.ProjectInfo.ConvDX
            Cclear *= DS.ProjectInfo.ConvDX

            ' Angle is stored on the instance here. Every later step in this routine, and the
            ' final shift, reads Me.Angle.
            Angle = Find_Angle(DS, wls)
            theta = 90 - Angle
            theta = theta * Math.PI / 180
            alpha = Angle * Math.PI / 180


            Dim dy As Double
            Dim dx As Double
            Dim dm As Double

            dy = Depth / 2.0 * Math.Cos(alpha)
            dx = Width / 2.0 * Math.Sin(alpha)
            ' DeltaXa is half the plan width of the beam group. Example: 2 beams, Width 0.3,
            ' Cclear 0.1 give (1)(0.4)/2 + 0.15 = 0.35. dm then adds Depth/2 to
            ' DeltaXa*|tan(alpha)|, so at Angle 0 or 180, dm is just Depth/2.
            DeltaXa = (nBeams - 1.0) * (Width + Cclear) / 2.0 + Width / 2.0
            dm = DeltaXa * Math.Abs(Math.Tan(alpha)) + Depth / 2
            '############################################################################################################################################
            Dim WalChan As Boolean = False
            ' A single channel on a Type 0 section is offset by half its web thickness only, and
            ' its depth is taken as the web thickness. WalChan records this for the z and face
            ' calculation below.
            Select Case WalerSectionType 'CHECK CASE WHERE THE BEAM IS A CHANNEL AND IS CLOSE TO WALL
                Case Is = 0
                    If wls(Index).Type = 0 Then
                        If wls(Index).IsChannel Then
                            Dim ICH As Boolean = False
                            If wls(Index).UseMultipleBeams = True And wls(Index).nBeams = 1 Then
                                ICH = True
                            ElseIf wls(Index).UseMultipleBeams = False Then
                                ICH = True
                            End If

                            If ICH Then
                                Cclear = 0.0
                                dm = wls(Index).BM.tw / 2.0 * DS.ProjectInfo.ConvDX
                                Depth = wls(Index).BM.tw * DS.ProjectInfo.ConvDX
                                WalChan = True
                            End If
                        End If
                    End If
                Case Is = 2

            End Select
            '############################################################################################################################################
            ' Find the Wall Coordinates First
            Dim SP_First As Dpoint = DS.Staging.Item(0).S(iSt).SurfaceR(0)
            Dim SP_Second As Dpoint
            If DS.UseRightWall = True Then SP_Second = DS.Staging.Item(1).S(iSt).SurfaceR(0)

            Dim WallCoord As Double = DS.Staging(Wallindex).MyWall.X

            ' For a slave support, its own X replaces the wall X. For support types 0, 1 and 3
            ' with a valid end wall, the far end is X - Lfree*cos(angle). Example: X = 10, Lfree =
            ' 8, angle 0 gives 2. That far-end value is used as WallCoord when this wale is on the
            ' end wall.
            If DS.Supports(Supportindex).IsSlave = True Then
                WallCoord = DS.Supports(Supportindex).X
                SP_First.X = WallCoord
                Select Case DS.Supports(Supportindex).Type
                    Case Is = 0, 1, 3
                        If Not DS.Supports(Supportindex).WallIndexEnd < 0 Then
                            If Wallindex = DS.Supports(Supportindex).WallIndexEnd Then WallCoord = DS.Supports(Supportindex).X - DS.Supports(Supportindex).Lfree * Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180)
                            SP_Second.X = DS.Supports(Supportindex).X - DS.Supports(Supportindex).Lfree * Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180)
                        End If
                End Select

            End If
            '##########################################################################################################################################

            Select Case DS.Supports(DepI).Type
                ' x is always a base coordinate plus dm*cos(alpha). The branches below only pick
                ' the base: WallCoord, SP_First.X or SP_Second.X, chosen by support type, the side
                ' given by cos(DepAngle), and the wall this wale sits on. Support types 0 and 5
                ' use WallCoord when the support points toward -x.
                Case Is = 0, 5
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) < 0 Then
                            x = WallCoord + dm * Math.Cos(alpha)
                        Else
                            x = SP_First.X + dm * Math.Cos(alpha)
                        End If
                    Else
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                x = WallCoord + dm * Math.Cos(alpha)
                            Else
                                x = SP_Second.X + dm * Math.Cos(alpha)
                            End If
                        Else
                            If Math.Cos(DepAngle) < 0 Then
                                x = WallCoord + dm * Math.Cos(alpha)
                            Else
                                If Wallindex = 0 Then
                                    x = SP_First.X + dm * Math.Cos(alpha)
                                Else
                                    x = SP_Second.X + dm * Math.Cos(alpha)
                                End If
                            End If
                        End If
                    End If
                ' Support types 1 and 3 use WallCoord when the support points toward +x. With two
                ' distinct walls, wall 0 uses SP_First.X.
                Case Is = 1
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            x = WallCoord + dm * Math.Cos(alpha)
                        Else
                            x = SP_First.X + dm * Math.Cos(alpha)
                        End If
                    Else
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                x = SP_First.X + dm * Math.Cos(alpha)
                            Else
                                x = WallCoord + dm * Math.Cos(alpha)
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                x = WallCoord + dm * Math.Cos(alpha)
                            Else
                                x = SP_First.X + dm * Math.Cos(alpha)
                            End If
                        End If

                    End If

                ' Support types 2 and 4 ignore the two-wall test and check only the side.
                Case Is = 2, 4
                    If Math.Cos(DepAngle) > 0 Then
                        x = WallCoord + dm * Math.Cos(alpha)
                    Else
                        If Wallindex = 0 Then
                            x = SP_First.X + dm * Math.Cos(alpha)
                        Else
                            x = SP_Second.X + dm * Math.Cos(alpha)
                        End If
                    End If

                Case Is = 3
                    If DS.UseRightWall = False Or DS.Supports(DepI).WallIndexEnd < -1 Then
                        If Math.Cos(DepAngle) > 0 Then
                            x = WallCoord + dm * Math.Cos(alpha)
                        Else
                            x = SP_First.X + dm * Math.Cos(alpha)
                        End If
                    Else
                        If DS.Supports(DepI).WallIndex >= 0 And DS.Supports(DepI).WallIndexEnd >= 0 And DS.Supports(DepI).WallIndex <> DS.Supports(DepI).WallIndexEnd Then
                            If Wallindex = 0 Then
                                x = SP_First.X + dm * Math.Cos(alpha)
                            Else
                                x = WallCoord + dm * Math.Cos(alpha)
                            End If
                        Else
                            If Math.Cos(DepAngle) > 0 Then
                                x = WallCoord + dm * Math.Cos(alpha)
                            Else
                                If Wallindex = 0 Then
                                    x = SP_First.X + dm * Math.Cos(alpha)
                                Else
                                    x = SP_Second.X + dm * Math.Cos(alpha)
                                End If
                            End If
                        End If

                    End If

            End Select

            If WalerSectionType = 0 Then
                ' A Type 1 wale section with Auto_Internal set, on a wall of type 4, is placed at
                ' the wall's X plus half its W, replacing the x computed above.
                If wls(Index).Type = 1 And wls(Index).Auto_Internal = True Then
                    If DS.Staging(Wallindex).MyWall.WallType() = 4 Then x = DS.Staging(Wallindex).MyWall.X + DS.Staging(Wallindex).MyWall.W / 2
                End If
            End If

            ' The face coordinate is x moved by half the depth toward the side given by the sign
            ' of the cosine. A channel uses Angle+90 and keeps z at the support level. Example:
            ' any other section at Angle 0 gets tempXface = x + Depth/2 and z = support Z; at
            ' Angle 180 it gets x - Depth/2.
            If WalChan Then
                Dim CBh As Double
                z = DS.Supports(DepI).Z
                CBh = (Angle + 90) * Math.PI / 180
                tempXface = x + (Depth * Math.Cos(CBh) / Math.Abs(Math.Cos(CBh))) / 2
            Else
                z = DS.Supports(DepI).Z + dm * Math.Sin(alpha)
                tempXface = x + (Depth * Math.Cos(Angle * Math.PI / 180) / Math.Abs(Math.Cos(Angle * Math.PI / 180))) / 2
            End If

            Try
                ' Records this wale's index on the support end that matches this wall. Any
                ' exception raised in this lookup is caught and discarded, so the coordinates
                ' computed above are kept.
                If Wallindex = DS.Supports(Supportindex).WallIndex Then
                    DS.Supports(Supportindex).WaleBeamIndex = WBindex
                ElseIf Wallindex = DS.Supports(Supportindex).WallIndexEnd Then
                    DS.Supports(Supportindex).WaleBeamIndexEnd = WBindex
                End If
            Catch ex As Exception

            End Try
            'If you have a trench then the wale does not start at pile, the nDo to the sides or right of pile 
            If DS.Staging(Wallindex).MyWall.WallType = 0 Then
                If Math.Round(DS.Staging(Wallindex).MyWall.W(), 3) > Math.Round(DS.GetWallSection(Wallindex, P3).Beam.D * DS.ProjectInfo.ConvDX, 3) Then
                    Dim W As Double = (DS.Staging(Wallindex).MyWall.W() - DS.GetWallSection(Wallindex, P3).Beam.D * DS.ProjectInfo.ConvDX) / 2
                    If DS.Supports(Supportindex).Type <= 3 Or DS.Supports(Supportindex).Type = 6 Then
                        ' The shift sign is the product of the signs of cos(support angle) and
                        ' cos(Angle). Example: wall W = 1.0, beam D = 0.6, support at 0 and Angle
                        ' 180 give a shift of -0.2. The shift applies only to support types 0 to 3
                        ' and 6.
                        x += W * Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180) / Math.Abs((Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180))) * Math.Cos(Me.Angle * Math.PI / 180) / Math.Abs(Math.Cos(Me.Angle * Math.PI / 180))
                        tempXface += W * Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180) / Math.Abs((Math.Cos(DS.Supports(Supportindex).Angle * Math.PI / 180))) * Math.Cos(Me.Angle * Math.PI / 180) / Math.Abs(Math.Cos(Me.Angle * Math.PI / 180))
                    End If
                End If
            End If


        End Sub

    End Class


End Module
End Namespace
