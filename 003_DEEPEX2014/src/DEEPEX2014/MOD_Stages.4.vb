' Deletes one stage from the per-stage data held in a wall result record and keeps every array's
' node layout intact. Del_Stage_Wall works in two phases. First it shifts each stage column after
' the removed one down by one slot. Then it shrinks every per-stage dimension to the new stage
' count with ReDim Preserve. The shift must run before the resize, because the resize throws away
' the highest slot, whose value the shift has just copied downward. Both phases take the node
' range from the upper bound of MyW.RES.EL, so the per-node arrays and the spring lists are
' expected to share that bound.
Namespace DEEPEX2014
Partial Module MOD_Stages


    ''' <summary>
    ''' Removes stage MyN by moving every later stage down one slot and dropping the last slot. nST
    ''' is the last stage index before removal. When MyN is not below nST, nothing moves and only
    ''' the last slot is cut off.
    ''' </summary>
    Public Sub Del_Stage_Wall(ByRef MyW As MOD_WallResults.WallResults, ByVal MyN As Integer, ByVal nST As Integer)
        Dim I As Integer
        ' k runs over the nodes 0 to n in both inner loops of the shift.
        Dim k As Integer
        ' Despite its name, nOldStages ends up holding the new highest stage index after the
        ' removal. It is the bound passed to every ReDim below.
        Dim nOldStages As Integer
        ' The upper bound of EL gives the node range 0 to n used for every per-node array. Without
        ' EL nothing is shifted or resized.
        If MyW.RES.EL Is Nothing Then Exit Sub
        'INIZIALIZZAZIONE
        Dim n As Integer = MyW.RES.EL.GetUpperBound(0)
        'RIMOZIONE
        If MyN < nST Then
            ' Copies run in ascending order so that each slot I+1 is read before the next pass
            ' overwrites it. Going downward would spread one stage's values over every later slot.
            ' Example with stages 0 to 4 (nST = 4) and MyN = 2: slot 2 takes 3, slot 3 takes 4,
            ' and slot 4 is then cut off below.
            For I = MyN To nST - 1
                Dim k0 As Integer = I + 1
                ' n is read from EL again on each pass. Nothing in this method changes EL, so the
                ' value matches the one taken before the loop.
                n = MyW.RES.EL.GetUpperBound(0)
                ' Each Try covers one group of arrays. A failure stops the rest of that group for
                ' this stage or node, while later groups still run. Exceptions are discarded and
                ' the caller is not told.
                Try
                    ' iExc and iSUR are one-dimensional per-stage arrays, so they are moved once
                    ' per stage rather than once per node. If iSUR cannot be read at k0, iExc has
                    ' already been moved while iSUR keeps its old value at I.
                    MyW.RES.iExc(I) = MyW.RES.iExc(k0)
                    MyW.RES.iSUR(I) = MyW.RES.iSUR(k0)
                Catch ex As Exception
                End Try
                Try
                    ' The bearing capacities also hold one value per stage, with no node index.
                    ' Their own Try means that a missing array here does not stop the node-level
                    ' copies below.
                    MyW.PaxialBearingCap(I) = MyW.PaxialBearingCap(k0)
                    MyW.PaxialBearingCap_DES(I) = MyW.PaxialBearingCap_DES(k0)
                Catch ex As Exception
                End Try
                ' The first index is the node and the second is the stage. Only the stage column
                ' moves, for every node from 0 to n.
                For k = 0 To n
                    Try
                        ' EI sits alone in its Try, so an EI array that is absent or too short
                        ' does not stop the pressure and force arrays from moving.
                        MyW.EI(k, I) = MyW.EI(k, k0)
                    Catch ex As Exception
                    End Try
                    Try
                        MyW.TpresI(k, I) = MyW.TpresI(k, k0)
                        MyW.TpresJ(k, I) = MyW.TpresJ(k, k0)
                        MyW.WpresL(k, I) = MyW.WpresL(k, k0)
                        MyW.WpresR(k, I) = MyW.WpresR(k, k0)
                        MyW.uWaveL(k, I) = MyW.uWaveL(k, k0)
                        MyW.uWaveR(k, I) = MyW.uWaveR(k, k0)
                        MyW.QpresI(k, I) = MyW.QpresI(k, k0)
                        MyW.QpresJ(k, I) = MyW.QpresJ(k, k0)
                        MyW.SvL(k, I) = MyW.SvL(k, k0)
                        MyW.SvR(k, I) = MyW.SvR(k, k0)
                        MyW.SvTL(k, I) = MyW.SvTL(k, k0)
                        MyW.SvTR(k, I) = MyW.SvTR(k, k0)
                        MyW.HTL(k, I) = MyW.HTL(k, k0)
                        MyW.HTR(k, I) = MyW.HTR(k, k0)
                        MyW.RES.MultL(k, I) = MyW.RES.MultL(k, k0)
                        MyW.RES.MultR(k, I) = MyW.RES.MultR(k, k0)
                        MyW.RES.VultL(k, I) = MyW.RES.VultL(k, k0)
                        MyW.RES.VultR(k, I) = MyW.RES.VultR(k, k0)
                    Catch ex As Exception
                    End Try
                    Try
                        ' The internal forces from RES and the displacements dx, dz and an are
                        ' moved together. All ten use the same node-by-stage layout as the arrays
                        ' above, and they are skipped only for the node whose copy throws.
                        MyW.RES.P(k, I) = MyW.RES.P(k, k0)
                        MyW.RES.VI(k, I) = MyW.RES.VI(k, k0)
                        MyW.RES.VJ(k, I) = MyW.RES.VJ(k, k0)
                        MyW.RES.M(k, I) = MyW.RES.M(k, k0)
                        MyW.dx(k, I) = MyW.dx(k, k0)
                        MyW.dz(k, I) = MyW.dz(k, k0)
                        MyW.an(k, I) = MyW.an(k, k0)
                        MyW.RES.VYI(k, I) = MyW.RES.VYI(k, k0)
                        MyW.RES.VYJ(k, I) = MyW.RES.VYJ(k, k0)
                        MyW.RES.MYY(k, I) = MyW.RES.MYY(k, k0)
                    Catch ex As Exception
                    End Try
                    Try
                        ' The arch pressures have their own Try, so arch data that is absent on a
                        ' wall affects only these two lines.
                        MyW.ArchPressI(k, I) = MyW.ArchPressI(k, k0)
                        MyW.ArchPressJ(k, I) = MyW.ArchPressJ(k, k0)
                    Catch ex As Exception
                    End Try
                    Try
                        ' The GEO capacity arrays are indexed by node and stage, unlike
                        ' PaxialBearingCap above, which has one value per stage.
                        MyW.PaxialCapCompressionGEO(k, I) = MyW.PaxialCapCompressionGEO(k, k0)
                        MyW.PaxialCapCompressionGEO_DES(k, I) = MyW.PaxialCapCompressionGEO_DES(k, k0)
                        MyW.PaxialCapTensionGEO(k, I) = MyW.PaxialCapTensionGEO(k, k0)
                        MyW.PaxialCapTensionGEO_DES(k, I) = MyW.PaxialCapTensionGEO_DES(k, k0)
                    Catch ex As Exception
                    End Try

                Next
                ' Spring data is held per node, with a per-stage array inside each entry, so it is
                ' shifted in its own pass over the nodes.
                For k = 0 To n
                    Try
                        MyW.SpLI(k).b(I) = MyW.SpLI(k).b(k0)
                        MyW.SpLI(k).bA(I) = MyW.SpLI(k).bA(k0)
                        MyW.SpLI(k).bP(I) = MyW.SpLI(k).bP(k0)
                        MyW.SpLI(k).IsActive(I) = MyW.SpLI(k).IsActive(k0)
                        MyW.SpLI(k).IsSubmerged(I) = MyW.SpLI(k).IsSubmerged(k0)
                        MyW.SpLI(k).R(I) = MyW.SpLI(k).R(k0)
                        MyW.SpLI(k).Rmin(I) = MyW.SpLI(k).Rmin(k0)
                        MyW.SpLI(k).R0(I) = MyW.SpLI(k).R0(k0)
                        MyW.SpLI(k).Rmax(I) = MyW.SpLI(k).Rmax(k0)
                        MyW.SpLI(k).Sa(I) = MyW.SpLI(k).Sa(k0)
                        MyW.SpLI(k).So(I) = MyW.SpLI(k).So(k0)
                        MyW.SpLI(k).Sp(I) = MyW.SpLI(k).Sp(k0)
                        MyW.SpLI(k).Sv(I) = MyW.SpLI(k).Sv(k0)
                        MyW.SpLI(k).x(I) = MyW.SpLI(k).x(k0)
                        MyW.SpLI(k).x0(I) = MyW.SpLI(k).x0(k0)
                        MyW.SpLI(k).xMin(I) = MyW.SpLI(k).xMin(k0)
                        MyW.SpLI(k).xMax(I) = MyW.SpLI(k).xMax(k0)
                        MyW.SpLI(k).OCR(I) = MyW.SpLI(k).OCR(k0)
                        'Springs LJ
                        MyW.SpLJ(k).b(I) = MyW.SpLJ(k).b(k0)
                        MyW.SpLJ(k).bA(I) = MyW.SpLJ(k).bA(k0)
                        MyW.SpLJ(k).bP(I) = MyW.SpLJ(k).bP(k0)
                        MyW.SpLJ(k).IsActive(I) = MyW.SpLJ(k).IsActive(k0)
                        MyW.SpLJ(k).IsSubmerged(I) = MyW.SpLJ(k).IsSubmerged(k0)
                        MyW.SpLJ(k).R(I) = MyW.SpLJ(k).R(k0)
                        MyW.SpLJ(k).Rmin(I) = MyW.SpLJ(k).Rmin(k0)
                        MyW.SpLJ(k).R0(I) = MyW.SpLJ(k).R0(k0)
                        MyW.SpLJ(k).Rmax(I) = MyW.SpLJ(k).Rmax(k0)
                        MyW.SpLJ(k).Sa(I) = MyW.SpLJ(k).Sa(k0)
                        MyW.SpLJ(k).So(I) = MyW.SpLJ(k).So(k0)
                        MyW.SpLJ(k).Sp(I) = MyW.SpLJ(k).Sp(k0)
                        MyW.SpLJ(k).Sv(I) = MyW.SpLJ(k).Sv(k0)
                        MyW.SpLJ(k).x(I) = MyW.SpLJ(k).x(k0)
                        MyW.SpLJ(k).x0(I) = MyW.SpLJ(k).x0(k0)
                        MyW.SpLJ(k).xMin(I) = MyW.SpLJ(k).xMin(k0)
                        MyW.SpLJ(k).xMax(I) = MyW.SpLJ(k).xMax(k0)
                        MyW.SpLJ(k).OCR(I) = MyW.SpLJ(k).OCR(k0)
                        'Springs RI
                        MyW.SpRI(k).b(I) = MyW.SpRI(k).b(k0)
                        MyW.SpRI(k).bA(I) = MyW.SpRI(k).bA(k0)
                        MyW.SpRI(k).bP(I) = MyW.SpRI(k).bP(k0)
                        MyW.SpRI(k).IsActive(I) = MyW.SpRI(k).IsActive(k0)
                        MyW.SpRI(k).IsSubmerged(I) = MyW.SpRI(k).IsSubmerged(k0)
                        MyW.SpRI(k).R(I) = MyW.SpRI(k).R(k0)
                        MyW.SpRI(k).Rmin(I) = MyW.SpRI(k).Rmin(k0)
                        MyW.SpRI(k).R0(I) = MyW.SpRI(k).R0(k0)
                        MyW.SpRI(k).Rmax(I) = MyW.SpRI(k).Rmax(k0)
                        MyW.SpRI(k).Sa(I) = MyW.SpRI(k).Sa(k0)
                        MyW.SpRI(k).So(I) = MyW.SpRI(k).So(k0)
                        MyW.SpRI(k).Sp(I) = MyW.SpRI(k).Sp(k0)
                        MyW.SpRI(k).Sv(I) = MyW.SpRI(k).Sv(k0)
                        MyW.SpRI(k).x(I) = MyW.SpRI(k).x(k0)
                        MyW.SpRI(k).x0(I) = MyW.SpRI(k).x0(k0)
                        MyW.SpRI(k).xMin(I) = MyW.SpRI(k).xMin(k0)
                        MyW.SpRI(k).xMax(I) = MyW.SpRI(k).xMax(k0)
                        MyW.SpRI(k).OCR(I) = MyW.SpRI(k).OCR(k0)
                        'Springs RJ
                        MyW.SpRJ(k).b(I) = MyW.SpRJ(k).b(k0)
                        MyW.SpRJ(k).bA(I) = MyW.SpRJ(k).bA(k0)
                        MyW.SpRJ(k).bP(I) = MyW.SpRJ(k).bP(k0)
                        MyW.SpRJ(k).IsActive(I) = MyW.SpRJ(k).IsActive(k0)
                        MyW.SpRJ(k).IsSubmerged(I) = MyW.SpRJ(k).IsSubmerged(k0)
                        MyW.SpRJ(k).R(I) = MyW.SpRJ(k).R(k0)
                        MyW.SpRJ(k).Rmin(I) = MyW.SpRJ(k).Rmin(k0)
                        MyW.SpRJ(k).R0(I) = MyW.SpRJ(k).R0(k0)
                        MyW.SpRJ(k).Rmax(I) = MyW.SpRJ(k).Rmax(k0)
                        MyW.SpRJ(k).Sa(I) = MyW.SpRJ(k).Sa(k0)
                        MyW.SpRJ(k).So(I) = MyW.SpRJ(k).So(k0)
                        MyW.SpRJ(k).Sp(I) = MyW.SpRJ(k).Sp(k0)
                        MyW.SpRJ(k).Sv(I) = MyW.SpRJ(k).Sv(k0)
                        MyW.SpRJ(k).x(I) = MyW.SpRJ(k).x(k0)
                        MyW.SpRJ(k).x0(I) = MyW.SpRJ(k).x0(k0)
                        MyW.SpRJ(k).xMin(I) = MyW.SpRJ(k).xMin(k0)
                        MyW.SpRJ(k).xMax(I) = MyW.SpRJ(k).xMax(k0)
                        MyW.SpRJ(k).OCR(I) = MyW.SpRJ(k).OCR(k0)
                    Catch ex As Exception
                    End Try
                    Try
                        ' These six fields are in a separate Try after the main spring copy. A
                        ' spring entry that lacks them still has its other fields shifted, and a
                        ' failure here only skips the rest of this group for node k.
                        MyW.SpLI(k).SaNoFriction(I) = MyW.SpLI(k).SaNoFriction(k0)
                        MyW.SpLI(k).Sht(I) = MyW.SpLI(k).Sht(k0)
                        MyW.SpLI(k).tf(I) = MyW.SpLI(k).tf(k0)
                        MyW.SpLI(k).tfDES(I) = MyW.SpLI(k).tfDES(k0)
                        MyW.SpLI(k).tfTension(I) = MyW.SpLI(k).tfTension(k0)
                        MyW.SpLI(k).tfTensionDES(I) = MyW.SpLI(k).tfTensionDES(k0)
                        MyW.SpLJ(k).SaNoFriction(I) = MyW.SpLJ(k).SaNoFriction(k0)
                        MyW.SpLJ(k).Sht(I) = MyW.SpLJ(k).Sht(k0)
                        MyW.SpLJ(k).tf(I) = MyW.SpLJ(k).tf(k0)
                        MyW.SpLJ(k).tfDES(I) = MyW.SpLJ(k).tfDES(k0)
                        MyW.SpLJ(k).tfTension(I) = MyW.SpLJ(k).tfTension(k0)
                        MyW.SpLJ(k).tfTensionDES(I) = MyW.SpLJ(k).tfTensionDES(k0)
                        MyW.SpRI(k).SaNoFriction(I) = MyW.SpRI(k).SaNoFriction(k0)
                        MyW.SpRI(k).Sht(I) = MyW.SpRI(k).Sht(k0)
                        MyW.SpRI(k).tf(I) = MyW.SpRI(k).tf(k0)
                        MyW.SpRI(k).tfDES(I) = MyW.SpRI(k).tfDES(k0)
                        MyW.SpRI(k).tfTension(I) = MyW.SpRI(k).tfTension(k0)
                        MyW.SpRI(k).tfTensionDES(I) = MyW.SpRI(k).tfTensionDES(k0)
                        MyW.SpRJ(k).SaNoFriction(I) = MyW.SpRJ(k).SaNoFriction(k0)
                        MyW.SpRJ(k).Sht(I) = MyW.SpRJ(k).Sht(k0)
                        MyW.SpRJ(k).tf(I) = MyW.SpRJ(k).tf(k0)
                        MyW.SpRJ(k).tfDES(I) = MyW.SpRJ(k).tfDES(k0)
                        MyW.SpRJ(k).tfTension(I) = MyW.SpRJ(k).tfTension(k0)
                        MyW.SpRJ(k).tfTensionDES(I) = MyW.SpRJ(k).tfTensionDES(k0)
                    Catch ex As Exception
                    End Try
                Next
            Next
        End If
        'ridimensiona gli array
        nOldStages = nST - 1
        ' ReDim Preserve can only change the last dimension, so every two-dimensional array here
        ' must already have n as its first upper bound. One failing ReDim skips all the ones after
        ' it in this block. nOldStages is the new last stage index, one less than nST. With nST =
        ' 0 it is -1, which gives a zero-length stage dimension.
        Try
            ' Every array keeps slots 0 to nOldStages. With nST = 4, nOldStages is 3: slot 4,
            ' already copied into slot 3 by the shift, is discarded and stages 0 to 3 remain. When
            ' MyN equals nST, this same cut removes the chosen stage directly.
            ReDim Preserve MyW.RES.iExc(nOldStages)
            ReDim Preserve MyW.RES.iSUR(nOldStages)
            ReDim Preserve MyW.EI(n, nOldStages)
            ReDim Preserve MyW.TpresI(n, nOldStages)
            ReDim Preserve MyW.TpresJ(n, nOldStages)
            ReDim Preserve MyW.WpresL(n, nOldStages)
            ReDim Preserve MyW.WpresR(n, nOldStages)
            ReDim Preserve MyW.QpresI(n, nOldStages)
            ReDim Preserve MyW.QpresJ(n, nOldStages)
            ' ArchPressI and ArchPressJ are moved by the loop above, and here only the last slot
            ' is dropped. The same holds for SaNoFriction, Sht, the tf arrays, the Paxial arrays,
            ' VYI, VYJ and MYY.
            ReDim Preserve MyW.ArchPressI(n, nOldStages)
            ReDim Preserve MyW.ArchPressJ(n, nOldStages)
            ReDim Preserve MyW.SvL(n, nOldStages)
            ReDim Preserve MyW.SvR(n, nOldStages)
            ReDim Preserve MyW.SvTL(n, nOldStages)
            ReDim Preserve MyW.SvTR(n, nOldStages)
            ReDim Preserve MyW.HTL(n, nOldStages)
            ReDim Preserve MyW.HTR(n, nOldStages)
            ' VultL, VultR, uWaveL and uWaveR are shifted above but are not resized here, so they
            ' keep their old length.
            ReDim Preserve MyW.RES.MultL(n, nOldStages)
            ReDim Preserve MyW.RES.MultR(n, nOldStages)

            ' Preserve keeps the existing spring entries for nodes 0 to n. Only their per-stage
            ' arrays are shortened below.
            ReDim Preserve MyW.SpLI(n)
            ReDim Preserve MyW.SpLJ(n)
            ReDim Preserve MyW.SpRI(n)
            ReDim Preserve MyW.SpRJ(n)
            For I = 0 To n
                ' Each spring set has twenty-four per-stage arrays. All of them are cut to
                ' nOldStages, so they match the stage bound given to the two-dimensional arrays.
                ReDim Preserve MyW.SpLI(I).b(nOldStages)
                ReDim Preserve MyW.SpLI(I).bA(nOldStages)
                ReDim Preserve MyW.SpLI(I).bP(nOldStages)
                ReDim Preserve MyW.SpLI(I).IsActive(nOldStages)
                ReDim Preserve MyW.SpLI(I).IsSubmerged(nOldStages)
                ReDim Preserve MyW.SpLI(I).R(nOldStages)
                ReDim Preserve MyW.SpLI(I).Rmin(nOldStages)
                ReDim Preserve MyW.SpLI(I).R0(nOldStages)
                ReDim Preserve MyW.SpLI(I).Rmax(nOldStages)
                ReDim Preserve MyW.SpLI(I).Sa(nOldStages)
                ReDim Preserve MyW.SpLI(I).SaNoFriction(nOldStages)
                ReDim Preserve MyW.SpLI(I).So(nOldStages)
                ReDim Preserve MyW.SpLI(I).Sht(nOldStages)
                ReDim Preserve MyW.SpLI(I).tf(nOldStages)
                ReDim Preserve MyW.SpLI(I).tfDES(nOldStages)
                ReDim Preserve MyW.SpLI(I).tfTension(nOldStages)
                ReDim Preserve MyW.SpLI(I).tfTensionDES(nOldStages)
                ReDim Preserve MyW.SpLI(I).Sp(nOldStages)
                ReDim Preserve MyW.SpLI(I).Sv(nOldStages)
                ReDim Preserve MyW.SpLI(I).x(nOldStages)
                ReDim Preserve MyW.SpLI(I).x0(nOldStages)
                ReDim Preserve MyW.SpLI(I).xMin(nOldStages)
                ReDim Preserve MyW.SpLI(I).xMax(nOldStages)
                ReDim Preserve MyW.SpLI(I).OCR(nOldStages)
                'Springs LJ
                ReDim Preserve MyW.SpLJ(I).b(nOldStages)
                ReDim Preserve MyW.SpLJ(I).bA(nOldStages)
                ReDim Preserve MyW.SpLJ(I).bP(nOldStages)
                ReDim Preserve MyW.SpLJ(I).IsActive(nOldStages)
                ReDim Preserve MyW.SpLJ(I).IsSubmerged(nOldStages)
                ReDim Preserve MyW.SpLJ(I).R(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Rmin(nOldStages)
                ReDim Preserve MyW.SpLJ(I).R0(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Rmax(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Sa(nOldStages)
                ReDim Preserve MyW.SpLJ(I).SaNoFriction(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Sht(nOldStages)
                ReDim Preserve MyW.SpLJ(I).So(nOldStages)
                ReDim Preserve MyW.SpLJ(I).tf(nOldStages)
                ReDim Preserve MyW.SpLJ(I).tfDES(nOldStages)
                ReDim Preserve MyW.SpLJ(I).tfTension(nOldStages)
                ReDim Preserve MyW.SpLJ(I).tfTensionDES(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Sp(nOldStages)
                ReDim Preserve MyW.SpLJ(I).Sv(nOldStages)
                ReDim Preserve MyW.SpLJ(I).x(nOldStages)
                ReDim Preserve MyW.SpLJ(I).x0(nOldStages)
                ReDim Preserve MyW.SpLJ(I).xMin(nOldStages)
                ReDim Preserve MyW.SpLJ(I).xMax(nOldStages)
                ReDim Preserve MyW.SpLJ(I).OCR(nOldStages)
                'Springs RI
                ReDim Preserve MyW.SpRI(I).b(nOldStages)
                ReDim Preserve MyW.SpRI(I).bA(nOldStages)
                ReDim Preserve MyW.SpRI(I).bP(nOldStages)
                ReDim Preserve MyW.SpRI(I).IsActive(nOldStages)
                ReDim Preserve MyW.SpRI(I).IsSubmerged(nOldStages)
                ReDim Preserve MyW.SpRI(I).R(nOldStages)
                ReDim Preserve MyW.SpRI(I).Rmin(nOldStages)
                ReDim Preserve MyW.SpRI(I).R0(nOldStages)
                ReDim Preserve MyW.SpRI(I).Rmax(nOldStages)
                ReDim Preserve MyW.SpRI(I).Sa(nOldStages)
                ReDim Preserve MyW.SpRI(I).SaNoFriction(nOldStages)
                ReDim Preserve MyW.SpRI(I).So(nOldStages)
                ReDim Preserve MyW.SpRI(I).Sht(nOldStages)
                ReDim Preserve MyW.SpRI(I).tf(nOldStages)
                ReDim Preserve MyW.SpRI(I).tfDES(nOldStages)
                ReDim Preserve MyW.SpRI(I).tfTension(nOldStages)
                ReDim Preserve MyW.SpRI(I).tfTensionDES(nOldStages)
                ReDim Preserve MyW.SpRI(I).Sp(nOldStages)
                ReDim Preserve MyW.SpRI(I).Sv(nOldStages)
                ReDim Preserve MyW.SpRI(I).x(nOldStages)
                ReDim Preserve MyW.SpRI(I).x0(nOldStages)
                ReDim Preserve MyW.SpRI(I).xMin(nOldStages)
                ReDim Preserve MyW.SpRI(I).xMax(nOldStages)
                ReDim Preserve MyW.SpRI(I).OCR(nOldStages)
                'Springs RJ
                ReDim Preserve MyW.SpRJ(I).b(nOldStages)
                ReDim Preserve MyW.SpRJ(I).bA(nOldStages)
                ReDim Preserve MyW.SpRJ(I).bP(nOldStages)
                ReDim Preserve MyW.SpRJ(I).IsActive(nOldStages)
                ReDim Preserve MyW.SpRJ(I).IsSubmerged(nOldStages)
                ReDim Preserve MyW.SpRJ(I).R(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Rmin(nOldStages)
                ReDim Preserve MyW.SpRJ(I).R0(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Rmax(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Sa(nOldStages)
                ReDim Preserve MyW.SpRJ(I).SaNoFriction(nOldStages)

                ReDim Preserve MyW.SpRJ(I).So(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Sht(nOldStages)
                ReDim Preserve MyW.SpRJ(I).tf(nOldStages)
                ReDim Preserve MyW.SpRJ(I).tfDES(nOldStages)
                ReDim Preserve MyW.SpRJ(I).tfTension(nOldStages)
                ReDim Preserve MyW.SpRJ(I).tfTensionDES(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Sp(nOldStages)
                ReDim Preserve MyW.SpRJ(I).Sv(nOldStages)
                ReDim Preserve MyW.SpRJ(I).x(nOldStages)
                ReDim Preserve MyW.SpRJ(I).x0(nOldStages)
                ReDim Preserve MyW.SpRJ(I).xMin(nOldStages)
                ReDim Preserve MyW.SpRJ(I).xMax(nOldStages)
                ReDim Preserve MyW.SpRJ(I).OCR(nOldStages)
            Next

            ' These result, capacity and displacement arrays come after the spring loop in the
            ' same Try. If any spring resize throws, they keep their old stage length, including
            ' the top slot that the shift copied down.
            ReDim Preserve MyW.RES.P(n, nOldStages)
            ReDim Preserve MyW.PaxialCapCompressionGEO(n, nOldStages)
            ReDim Preserve MyW.PaxialCapCompressionGEO_DES(n, nOldStages)
            ReDim Preserve MyW.PaxialCapTensionGEO(n, nOldStages)
            ReDim Preserve MyW.PaxialCapTensionGEO_DES(n, nOldStages)
            ' PaxialBearingCap and PaxialBearingCap_DES are one-dimensional, so they take only the
            ' stage bound, with no node bound in front of it.
            ReDim Preserve MyW.PaxialBearingCap(nOldStages)
            ReDim Preserve MyW.PaxialBearingCap_DES(nOldStages)
            ' VYI, VYJ and MYY are cut to the same bound as VI, VJ and M, so each of these paired
            ' arrays ends with the same stage length.
            ReDim Preserve MyW.RES.VI(n, nOldStages)
            ReDim Preserve MyW.RES.VJ(n, nOldStages)
            ReDim Preserve MyW.RES.VYI(n, nOldStages)
            ReDim Preserve MyW.RES.VYJ(n, nOldStages)
            ReDim Preserve MyW.RES.M(n, nOldStages)
            ReDim Preserve MyW.RES.MYY(n, nOldStages)
            ReDim Preserve MyW.dx(n, nOldStages)
            ReDim Preserve MyW.dz(n, nOldStages)
            ReDim Preserve MyW.an(n, nOldStages)
        Catch ex As Exception
        End Try
    End Sub


End Module
End Namespace
