' Fills a two-dimensional string table that summarizes, for every wall of a design section, the
' governing results over all stages: top, section name, length, largest level difference between
' the two ground surfaces, moment demand against capacity, the smallest toe safety factors and toe
' elevation, and for type 7 walls the worst heel and toe moment and shear ratios. The routine
' works in two passes. It first scans the stages of each wall into local arrays indexed by wall
' number. It then sizes the table and writes row labels, unit strings and one column per wall from
' those arrays. Numbers become text through implicit Double-to-String conversion.
Imports System.Math
Imports DEEPEX2014.MathNet
Imports MathNet.Numerics.LinearAlgebra


Namespace DEEPEX2014
Partial Module Reports


    ''' <summary>
    ''' TableS is reallocated inside, so any array the caller passes is replaced. Column 0 holds row
    ''' labels, column 1 units, and walls start at column 2. ST supplies wall 0's per-stage
    ''' safety-factor flags and values, MyWreq supplies section values by wall index, and DS
    ''' supplies everything else.
    ''' </summary>
    Public Sub Print_GenSummaryTableGR_new(ByRef TableS(,) As String, ByRef ST As System.Collections.Generic.List(Of MOD_StageClass.Stage), ByRef MyWreq() As MOD_Walls.Wall, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim NC2 As Integer
        ' Per-wall accumulators, indexed 0 to the wall count. They hold the smallest passive,
        ' rotation and embedment safety factors found. The flags record whether any stage asked
        ' for each check, so the first value found seeds the minimum instead of the zero default.
        Dim FSr(), FSp(), FSe() As Double
        Dim HasFSr(), HasFSp(), HasFSe() As Boolean
        Dim condFSp(), condFSr(), condFSe() As String

        ' FSb holds the smallest bearing factor for type 7 walls and is seeded with 1000, so any
        ' stage value replaces it. Toe is the lowest required toe level over every safety-factor
        ' kind.
        Dim FSb() As Double
        Dim Toe() As Double

        Dim TmaxWH() As Integer

        ' NC2 first holds the wall count to size the per-wall arrays and is later reused as the
        ' stage count. The arrays must therefore be sized before it changes.
        NC2 = DS.GetNumberOfWalls

        ReDim Preserve FSr(NC2)
        ReDim Preserve FSp(NC2)
        ReDim Preserve FSe(NC2)
        ReDim Preserve HasFSr(NC2)
        ReDim Preserve HasFSp(NC2)
        ReDim Preserve HasFSe(NC2)
        ReDim Preserve condFSp(NC2)
        ReDim Preserve condFSr(NC2)
        ReDim Preserve condFSe(NC2)

        ReDim Preserve FSb(NC2)
        ReDim Preserve Toe(NC2)

        ReDim Preserve TmaxWH(NC2)

        ' Hexc gets the largest excavation height per wall. WMB, WVB, WMT and WVT get the largest
        ' absolute heel moment, heel shear, toe moment and toe shear. All start at zero, so Max
        ' with an absolute value needs no seed.
        Dim Hexc() As Double
        Dim WMB() As Double
        Dim WVB() As Double
        Dim WMT() As Double
        Dim WVT() As Double

        ReDim Preserve Hexc(NC2)
        ReDim Preserve WMB(NC2)
        ReDim Preserve WVB(NC2)

        ReDim Preserve WMT(NC2)
        ReDim Preserve WVT(NC2)


        Dim jmp, jj As Integer
        Dim iL As Integer
        ' Running largest demand-to-capacity ratios for heel moment, heel shear, toe moment and
        ' toe shear of the wall being scanned. They start at zero for wall 0 and are reset before
        ' each later wall.
        Dim RTwmb, RTwvb, RTwmt, RTwvt As Double
        Dim fsM As Double

        ' Stage index at which each ratio peaks, per wall. Starting at 0 means stage 0 is reported
        ' when no ratio ever exceeds zero. A value of -1 marks that reading a ratio threw, which
        ' stops tracking for that wall; later, indexing with -1 throws and the cell prints "No
        ' Calc.".
        Dim maxWH(NC2) As Integer
        Dim maxWT(NC2) As Integer
        Dim maxSH(NC2) As Integer
        Dim maxST(NC2) As Integer

        ' Wall 0 is scanned on its own here, reading its safety-factor flags and values from ST
        ' rather than from DS.Staging(0).S.
        jmp = 0
        condFSr(jmp) = "No Calc"
        condFSp(jmp) = "No Calc"
        HasFSr(jmp) = False
        HasFSp(jmp) = False

        ' From here NC2 is the stage count, used as an inclusive upper bound, so stages 0 to NC2
        ' are visited.
        NC2 = DS.GetNumberOfStages
        ' The bearing minimum is seeded only for type 7 walls; other types keep the default 0,
        ' which is never printed for them.
        If (DS.Staging(jmp).MyWall.WallType = 7) Then FSb(jmp) = 1000
        For jj = 0 To NC2
            If (DS.Staging(jmp).MyWall.WallType = 7) Then

                FSb(jmp) = Min(FSb(jmp), DS.Staging(0).S(jj).FS_Bearing)


                ' Heel and toe ratios are tracked only when the wall does not use user points;
                ' with user points the table later prints "N/A".
                If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                    If (DS.Staging(jmp).RT_Wal.UseHeel) Then
                        WMB(jmp) = Max(WMB(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Mheel(jj)))
                        WVB(jmp) = Max(WVB(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(jj)))

                        Try
                            If (Not maxWH(jmp) < 0) Then
                                ' The ratio is computed only while tracking is still on. Example:
                                ' heel moments 40, 90 and 70 against a capacity of 100 give 0.4,
                                ' 0.9 and 0.7, which leaves maxWH at 1 and RTwmb at 0.9.
                                fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Mheel(jj) / DS.Staging(jmp).RT_Wal.McapHeel(jj))

                            End If
                            If (Not maxWH(jmp) < 0 AndAlso fsM > RTwmb) Then
                                maxWH(jmp) = jj
                                RTwmb = fsM
                            End If
                        Catch ex As Exception
                            ' Any exception while reading, such as an index past an array's end,
                            ' switches this ratio's tracking off for all later stages of the wall.
                            maxWH(jmp) = -1
                        End Try

                        Try
                            If (Not maxSH(jmp) < 0) Then
                                fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(jj) / DS.Staging(jmp).RT_Wal.VcapHeel(jj))

                            End If
                            If (Not maxSH(jmp) < 0 AndAlso fsM > RTwvb) Then
                                maxSH(jmp) = jj
                                RTwvb = fsM
                            End If
                        Catch ex As Exception
                            maxSH(jmp) = -1
                        End Try
                    End If

                    ' Same tracking as the heel block, applied to toe moment and shear against
                    ' their capacities.
                    If (DS.Staging(jmp).RT_Wal.UseToe) Then
                        WMT(jmp) = Max(WMT(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Mtoe(jj)))
                        WVT(jmp) = Max(WVT(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Vtoe(jj)))

                        Try
                            If (Not maxWT(jmp) < 0) Then
                                fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Mtoe(jj) / DS.Staging(jmp).RT_Wal.MCapToe(jj))

                            End If
                            If (Not maxWT(jmp) < 0 AndAlso fsM > RTwmt) Then
                                maxWT(jmp) = jj
                                RTwmt = fsM
                            End If
                        Catch ex As Exception
                            maxWT(jmp) = -1
                        End Try

                        Try
                            If (Not maxST(jmp) < 0) Then
                                fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Vtoe(jj) / DS.Staging(jmp).RT_Wal.VcapToe(jj))

                            End If
                            If (Not maxST(jmp) < 0 AndAlso fsM > RTwvt) Then
                                maxST(jmp) = jj
                                RTwvt = fsM
                            End If
                        Catch ex As Exception
                            maxST(jmp) = -1
                        End Try
                    End If


                End If


            End If

            ' The passive, rotation and embedment blocks follow one pattern: the first stage that
            ' requests the check seeds the factor and toe level, and later stages keep the
            ' minimum. Toe is shared by all three, so it ends as the lowest toe level over every
            ' requested check.
            If (ST(jj).Use_FS_PAS) Then


                If (Not HasFSp(jmp)) Then

                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSp(jmp) = ST(jj).ToeFSpas
                    ' The toe level is the lower of the left surface's last point and the right
                    ' surface's first point, minus the stage's required toe depth. Example: levels
                    ' -5 and -3 with ReqToe 4 give -9.
                    Toe(jmp) = Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe
                    HasFSp(jmp) = True
                Else
                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSp(jmp) = Min(ST(jj).ToeFSpas, FSp(jmp))
                    Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe)

                End If
            End If
            If (ST(jj).Use_FS_ROT) Then


                If (Not HasFSr(jmp)) Then
                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSr(jmp) = ST(jj).ToeFSrot
                    Toe(jmp) = Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe
                    HasFSr(jmp) = True
                Else
                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSr(jmp) = Min(ST(jj).ToeFSrot, FSr(jmp))
                    Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe)

                End If
            End If
            If (ST(jj).Use_FS_Embed) Then

                If (Not HasFSe(jmp)) Then
                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSe(jmp) = ST(jj).ToeFSembed
                    Toe(jmp) = Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe

                    HasFSe(jmp) = True
                Else
                    iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
                    FSe(jmp) = Min(ST(jj).ToeFSembed, FSe(jmp))
                    Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(0).S(jj).SurfaceL(iL).Y, DS.Staging(0).S(jj).SurfaceR(0).Y) - ST(jj).ReqToe)

                End If
            End If


        Next
        ' Excavation height is the largest absolute difference between those same two surface
        ' points over all stages. Example: levels 0 and -6 at one stage and 0 and -8 at another
        ' give Hexc 8.
        For jj = 0 To NC2
            iL = DS.Staging(0).S(jj).SurfaceL.GetUpperBound(0)
            Hexc(jmp) = Max(Math.Abs(DS.Staging(0).S(jj).SurfaceL(iL).Y - DS.Staging(0).S(jj).SurfaceR(0).Y), Hexc(jmp))
        Next


        ' Walls 1 and up repeat the wall 0 scan.
        If (DS.GetNumberOfWalls > 0) Then

            For jmp = 1 To DS.GetNumberOfWalls
                condFSr(jmp) = "No Calc"
                condFSp(jmp) = "No Calc"
                HasFSr(jmp) = False
                HasFSp(jmp) = False
                If (DS.Staging(jmp).MyWall.WallType = 7) Then FSb(jmp) = 1000
                ' The stage count is reloaded for each wall because NC2 bounds the inner loop.
                NC2 = DS.GetNumberOfStages()

                ' Peak ratios are reset so one wall's maximum does not hide the next wall's peaks.
                RTwvb = 0
                RTwmb = 0
                RTwvt = 0
                RTwmt = 0

                For jj = 0 To NC2
                    If (DS.Staging(jmp).MyWall.WallType = 7) Then

                        FSb(jmp) = Min(FSb(jmp), DS.Staging(1).S(jj).FS_Bearing)


                        If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                            If (DS.Staging(jmp).RT_Wal.UseHeel) Then
                                WMB(jmp) = Max(WMB(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Mheel(jj)))
                                WVB(jmp) = Max(WVB(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(jj)))


                                Try
                                    If (Not maxWH(jmp) < 0) Then
                                        fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Mheel(jj) / DS.Staging(jmp).RT_Wal.McapHeel(jj))

                                    End If
                                    If (Not maxWH(jmp) < 0 AndAlso fsM > RTwmb) Then
                                        maxWH(jmp) = jj
                                        RTwmb = fsM
                                    End If
                                Catch ex As Exception
                                    maxWH(jmp) = -1
                                End Try

                                Try
                                    If (Not maxSH(jmp) < 0) Then
                                        fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(jj) / DS.Staging(jmp).RT_Wal.VcapHeel(jj))

                                    End If
                                    If (Not maxSH(jmp) < 0 AndAlso fsM > RTwvb) Then
                                        maxSH(jmp) = jj
                                        RTwvb = fsM
                                    End If
                                Catch ex As Exception
                                    maxSH(jmp) = -1
                                End Try
                            End If

                            If (DS.Staging(jmp).RT_Wal.UseToe) Then
                                WMT(jmp) = Max(WMT(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Mtoe(jj)))
                                WVT(jmp) = Max(WVT(jmp), Math.Abs(DS.Staging(jmp).RT_Wal.Vtoe(jj)))

                                Try
                                    If (Not maxWT(jmp) < 0) Then
                                        fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Mtoe(jj) / DS.Staging(jmp).RT_Wal.MCapToe(jj))

                                    End If
                                    If (Not maxWT(jmp) < 0 AndAlso fsM > RTwmt) Then
                                        maxWT(jmp) = jj
                                        RTwmt = fsM
                                    End If
                                Catch ex As Exception
                                    maxWT(jmp) = -1
                                End Try

                                Try
                                    If (Not maxST(jmp) < 0) Then
                                        fsM = Math.Abs(DS.Staging(jmp).RT_Wal.Vtoe(jj) / DS.Staging(jmp).RT_Wal.VcapToe(jj))

                                    End If
                                    If (Not maxST(jmp) < 0 AndAlso fsM > RTwvt) Then
                                        maxST(jmp) = jj
                                        RTwvt = fsM
                                    End If
                                Catch ex As Exception
                                    maxST(jmp) = -1
                                End Try
                            End If


                        End If


                    End If

                    ' Unlike wall 0, the flags, values and surfaces here all come from the wall's
                    ' own staging, not from ST.
                    If (DS.Staging(jmp).S(jj).Use_FS_PAS) Then


                        If (Not HasFSp(jmp)) Then
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSp(jmp) = DS.Staging(jmp).S(jj).ToeFSpas
                            Toe(jmp) = Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe
                            HasFSp(jmp) = True
                        Else
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSp(jmp) = Min(DS.Staging(jmp).S(jj).ToeFSpas, FSp(jmp))
                            Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe)

                        End If
                    End If
                    If (DS.Staging(jmp).S(jj).Use_FS_ROT) Then


                        If (Not HasFSr(jmp)) Then
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSr(jmp) = DS.Staging(jmp).S(jj).ToeFSrot
                            Toe(jmp) = Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe
                            HasFSr(jmp) = True
                        Else
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSr(jmp) = Min(DS.Staging(jmp).S(jj).ToeFSrot, FSr(jmp))
                            Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe)

                        End If
                    End If
                    If (DS.Staging(jmp).S(jj).Use_FS_Embed) Then

                        If (Not HasFSe(jmp)) Then
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSe(jmp) = DS.Staging(jmp).S(jj).ToeFSembed
                            Toe(jmp) = Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe

                            HasFSe(jmp) = True
                        Else
                            iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                            FSe(jmp) = Min(DS.Staging(jmp).S(jj).ToeFSembed, FSe(jmp))
                            Toe(jmp) = Min(Toe(jmp), Min(DS.Staging(jmp).S(jj).SurfaceL(iL).Y, DS.Staging(jmp).S(jj).SurfaceR(0).Y) - DS.Staging(jmp).S(jj).ReqToe)

                        End If
                    End If


                Next
                ' Same excavation height scan as for wall 0, over this wall's stages.
                For jj = 0 To NC2
                    iL = DS.Staging(jmp).S(jj).SurfaceL.GetUpperBound(0)
                    Hexc(jmp) = Max(Math.Abs(DS.Staging(jmp).S(jj).SurfaceL(iL).Y - DS.Staging(jmp).S(jj).SurfaceR(0).Y), Hexc(jmp))
                Next

            Next

        End If



        ' HasTWSG marks that walls 0 and 1 differ in type, which widens the table to leave room
        ' for the column offsets.
        Dim HasTWSG As Boolean = False
        ' Last row index: 10 normally, or 12 when any wall is type 7, so heel and toe ratio rows
        ' 11 and 12 fit. Example: one type 7 wall sets W1 to 11, then 12 after the increment.
        Dim W1 As Integer = 9
        For jj = 0 To DS.GetNumberOfWalls
            If DS.Staging(jj).MyWall.WallType = 7 Then
                W1 = 11
                Exit For
            End If
        Next
        W1 = W1 + 1
        ' With walls 0 and 1, the upper column bound is 3: labels, units, then one column per
        ' wall.
        ReDim TableS(W1, 1 + DS.GetNumberOfWalls + 1)

        If (DS.GetNumberOfWalls > 0) Then


            ' When the first two walls differ in type, the upper column bound becomes twice the
            ' wall count plus 2. This is needed because the fill loop shifts a column right for
            ' each wall whose type differs from wall 0.
            If (Not (DS.Staging(0).MyWall.WallType = DS.Staging(1).MyWall.WallType)) Then
                ReDim TableS(W1, 1 + DS.GetNumberOfWalls * 2 + 1)
                HasTWSG = True
            End If
        End If

        Dim ii As Integer
        ' Every cell starts as " - ", so cells that no branch writes still print a placeholder.
        For ii = 0 To TableS.GetUpperBound(0)
            For jj = 0 To TableS.GetUpperBound(1)
                TableS(ii, jj) = " - "
            Next
        Next
        TableS(0, 0) = "Top Wall"
        TableS(1, 0) = "Wall"
        TableS(1, 1) = "Section"

        TableS(2, 0) = "L-Wall"
        TableS(3, 0) = "H-Exc. "
        TableS(4, 0) = "Max+M/Cap"
        TableS(5, 0) = "Max-M/Cap"

        ' Rows 6 to 8 share the label "FS Toe" and are told apart by the unit column: passive,
        ' rotation, and embedment or bearing.
        TableS(6, 0) = "FS Toe"
        TableS(7, 0) = "FS Toe"
        TableS(8, 0) = "FS Toe"
        If (DS.Staging(0).MyWall.WallType = 7) Then TableS(8, 0) = "FS"
        TableS(9, 0) = "FS 1 Toe EL."

        ' Wjw is wall 0's section from the 3D project; its type drives row 10 below.
        Dim Wjw As New MOD_Walls.Wall

        jmp = 0
        Wjw = DS.GetWallSection(jmp, MOD_3D_Project.Project3D)

        Dim WT As Integer = DS.GetWallSection(jmp, MOD_3D_Project.Project3D).WallType


        ' When DS.UseRT_Wall is true for wall 0, WT is forced to 7 for labels, whatever the
        ' section type.
        If (DS.UseRT_Wall(jmp)) Then WT = 7

        ' The row 10 label is chosen from the wall type and, for types 0, 2 and 3, from the
        ' reinforcement and plain concrete flags.
        Select Case WT
            Case 0
                If Wjw.UseReinforcement = False Then
                    TableS(10, 0) = "Min.Req.Sxx"
                Else
                    If Wjw.UsePlainConcrete = False Then TableS(10, 0) = "Req.Reinf./OD" Else TableS(10, 0) = "Min.Req.Fc"

                End If
            Case 1
                TableS(10, 0) = "Min. Req. Sxx"
            Case 2
                If Wjw.UseReinforcement = False Then
                    TableS(10, 0) = "Min. Req. Sxx"
                Else
                    If Wjw.UsePlainConcrete = False Then TableS(10, 0) = "Req. Reinf./OD" Else TableS(10, 0) = "Min. Req. Fc"

                End If
            Case 3
                If Wjw.UseReinforcement = False Then
                    TableS(10, 0) = "Min. Req. Sxx"
                Else
                    If Wjw.UsePlainConcrete = False Then TableS(10, 0) = "Req. Reinf./OD" Else TableS(10, 0) = "Min. Req. Fc"

                End If
            Case 4
                TableS(10, 0) = "Min. Reinforcement"
            Case 5
                TableS(10, 0) = "Min. Req. Sxx"
            ' Type 7 relabels rows 9 to 12 as heel and toe moment and shear ratios and sets their
            ' units. Unit system 1 uses fixed "k" and "ft" text, 2 and up build units from the
            ' project's force and length units, and other values leave placeholders.
            Case 7

                TableS(9, 0) = "M-Heel/Cap"
                TableS(10, 0) = "V-Heel/Cap"
                TableS(11, 0) = "M-Toe/Cap"
                TableS(12, 0) = "V-Toe/Cap"
                Select Case DS.ProjectInfo.UnitSystem
                    Case 1
                        TableS(10, 1) = "k/ft"
                        TableS(11, 1) = "k-ft/ft"
                        TableS(12, 1) = "k/ft"
                    Case Is >= 2
                        TableS(10, 1) = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
                        TableS(11, 1) = DS.ProjectInfo.UnitF & "-" & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL

                        TableS(12, 1) = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
                End Select
        End Select
        ' For any other type, row 10 becomes the slope stability row, replacing the label set
        ' above.
        If Not WT = 7 Then
            TableS(10, 0) = "Slope"
            TableS(10, 1) = "Stab. FS"
        End If
        Dim Q As String = ""
        jmp = 0
        ' The determination flags are created on first use with one entry per wall, so the index
        ' below is in range.
        If DS.ReqWall_IsDetermined Is Nothing Then DS.ReqWall_IsDetermined = New Boolean(DS.GetNumberOfWalls) {}
        ' Row 10 for wall 0 gets a unit string and a value only once DS.ReqWall_IsDetermined is
        ' set for it.
        If DS.ReqWall_IsDetermined(jmp) Then
            Select Case WT
                Case 0
                    Q = DS.ProjectInfo.UnitSxx
                Case 1
                    Q = DS.ProjectInfo.UnitSxx & "/" & DS.ProjectInfo.UnitL
                Case 2
                    Q = DS.ProjectInfo.UnitSxx
                Case 3
                    Q = DS.ProjectInfo.UnitSxx
                Case 4
                    Q = "/ " & Math.Round(MyWreq(jmp).Diaphragm(0).Bf, 2)
                    Q = DS.ProjectInfo.UnitA & Q & " " & DS.ProjectInfo.UnitD
                Case 5
                    Q = DS.ProjectInfo.UnitSxx

                Case 7

                    Q = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
            End Select
            ' For reinforced types 0, 2 and 3, the unit becomes a bar-size unit, or the yield unit
            ' for plain concrete.
            If Wjw.WallType = 0 Or Wjw.WallType = 2 Or Wjw.WallType = 3 Then

                If Wjw.UseReinforcement Then

                    If Wjw.UsePlainConcrete = False Then Q = "No-Size/" & DS.ProjectInfo.UnitD Else Q = "(" & DS.ProjectInfo.UnitFy & ")"
                End If

            End If

            TableS(10, 1) = Q


            ' Q is a String, so rounded numbers here are turned into text implicitly.
            Select Case WT
                Case 0
                    Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                Case 1
                    Q = Math.Round(MyWreq(jmp).Sheet.Sxx, 2)
                Case 2
                    Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                Case 3
                    Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                Case 4
                    ' Type 4 prints "L" and "R" values, each a bar count times a bar area.
                    Q = "L" & Math.Round(MyWreq(jmp).Diaphragm(0).RSbot(0).N * MyWreq(jmp).Diaphragm(0).RStop(0).R.Ast, 2)
                    Q = Q & " R" & Math.Round(MyWreq(jmp).Diaphragm(0).RSbot(0).N * MyWreq(jmp).Diaphragm(0).RSbot(0).R.Ast, 2)
                Case 5
                    Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)

                ' Type 7 prints heel shear demand over capacity at the stage found in the scan. It
                ' prints "NC" when the heel is not used or tracking stopped, and "N/A" with user
                ' points.
                Case 7
                    Q = "NC"
                    If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                        If (DS.Staging(jmp).RT_Wal.UseHeel AndAlso maxSH(jmp) >= 0) Then
                            Q = Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(maxSH(jmp))), 1)
                            Q = Q & "/"
                            Q = Q & Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.VcapHeel(maxSH(jmp))), 1)
                        End If
                    Else
                        Q = "N/A"
                    End If
            End Select
            ' For reinforced types 0, 2 and 3, the value becomes "count-bar name/H", or the
            ' concrete strength rounded to three places for plain concrete.
            If Wjw.WallType = 0 Or Wjw.WallType = 2 Or Wjw.WallType = 3 Then
                If Wjw.UseReinforcement Then

                    If Wjw.UsePlainConcrete = False Then Q = MyWreq(jmp).Diaphragm(0).RSbot(0).N & "-" _
                            & MyWreq(jmp).Diaphragm(0).RStop(0).R.Name _
                            & "/" & Math.Round(MyWreq(jmp).Diaphragm(0).H, 2) Else Q = Math.Round(MyWreq(jmp).Fc, 3)
                End If
            End If
            TableS(10, 2) = Q
        End If

        ' Sentinel minimum for slope stability: any computed stage factor replaces it, and "N/A"
        ' stays if no stage has one.
        Dim FSstab As Double = 1000000
        Dim HasFSstape As Boolean = False
        If Not (Wjw.WallType = 7) Then
            TableS(10, 0) = "Slope"
            TableS(10, 1) = "Stab. FS"
            TableS(10, 2) = "N/A"
            ' Stages are counted from ST but results are read from DS.Staging(0).S, so both lists
            ' must line up by stage index.
            For jj = 0 To ST.Count - 1

                If DS.Staging(0).S(jj).SlopeStabIsCalculated Then
                    FSstab = Min(FSstab, DS.Staging(0).S(jj).SLPcrit.FSrot)
                    HasFSstape = True
                End If
            Next
            ' Example: stage factors 1.6 and 1.35 print 1.35.
            If HasFSstape Then TableS(10, 2) = Math.Round(FSstab, 3)
        End If

        ' Units column: length for top, wall length, excavation height and toe level, and moment
        ' per length for rows 4 and 5.
        TableS(0, 1) = "(" & DS.ProjectInfo.UnitL & ")"
        TableS(2, 1) = "(" & DS.ProjectInfo.UnitL & ")"
        TableS(3, 1) = "(" & DS.ProjectInfo.UnitL & ")"

        TableS(4, 1) = "(" & DS.ProjectInfo.UnitF & "-" & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL & ")"
        TableS(5, 1) = "(" & DS.ProjectInfo.UnitF & "-" & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL & ")"

        TableS(6, 1) = "Passive"
        TableS(7, 1) = "Rotation"

        TableS(8, 1) = "Embedment"

        TableS(9, 1) = "(" & DS.ProjectInfo.UnitL & ")"

        ' For a type 7 first wall, row 8 holds bearing and row 9 takes a moment-per-length unit.
        ' Unit system 1 prints fixed text, and 2 and up use the project's moment unit; any other
        ' system reuses whatever Q last held.
        If DS.Staging(0).MyWall.WallType = 7 Then

            TableS(8, 1) = "Bearing"
            Select Case DS.ProjectInfo.UnitSystem

                Case 1
                    Q = "k-ft/ft"
                Case Is >= 2
                    Q = DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL

            End Select

            TableS(9, 1) = Q
        End If


        ' The right-wall block fills row 10 entries for wall 1. jOff is 1 here when the two wall
        ' types differ, which moves its cells right.
        Dim jOff As Integer = 0
        Dim Wjew As MOD_Walls.Wall
        If (DS.UseRightWall And DS.GetNumberOfWalls > 0) Then
            jmp = 1
            Wjew = DS.GetWallSection(jmp, MOD_3D_Project.Project3D)
            If HasTWSG Then jOff = 1

            WT = Wjew.WallType
            If (DS.UseRT_Wall(jmp)) Then WT = 7

            If DS.ReqWall_IsDetermined(jmp) Then


                If DS.ReqWall_IsDetermined(jmp) Then
                    Select Case WT
                        Case 0
                            Q = DS.ProjectInfo.UnitSxx
                        Case 1
                            Q = DS.ProjectInfo.UnitSxx & "/" & DS.ProjectInfo.UnitL
                        Case 2
                            Q = DS.ProjectInfo.UnitSxx
                        Case 3
                            Q = DS.ProjectInfo.UnitSxx
                        Case 4
                            Q = "/ " & Math.Round(MyWreq(jmp).Diaphragm(0).Bf, 2)
                            Q = DS.ProjectInfo.UnitA & Q & " " & DS.ProjectInfo.UnitD
                        Case 5
                            Q = DS.ProjectInfo.UnitSxx

                        Case 7

                            Q = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
                    End Select

                    If WT = 0 Or WT = 2 Or WT = 3 Then

                        If Wjew.UsePlainConcrete = False Then
                            Q = "Req. Reinf./OD"

                        Else
                            Q = "Min. Req. Fc"

                        End If

                    End If

                    ' The unit cell is written and then replaced by "N/A", so "N/A" is what stays
                    ' in the table.
                    TableS(10, 1 + jOff * 2) = Q

                    TableS(10, 1 + jOff * 2) = "N/A"


                    Select Case WT
                        Case 0
                            Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                        Case 1
                            Q = Math.Round(MyWreq(jmp).Sheet.Sxx, 2)
                        Case 2
                            Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                        Case 3
                            Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)
                        Case 4
                            Q = "L" & Math.Round(MyWreq(jmp).Diaphragm(0).RSbot(0).N * MyWreq(jmp).Diaphragm(0).RStop(0).R.Ast, 2)
                            Q = Q & " R" & Math.Round(MyWreq(jmp).Diaphragm(0).RSbot(0).N * MyWreq(jmp).Diaphragm(0).RSbot(0).R.Ast, 2)
                        Case 5
                            Q = Math.Round(MyWreq(jmp).Beam.Sxx, 2)


                    End Select
                    If WT = 0 Or WT = 2 Or WT = 3 Then
                        If Wjew.UseReinforcement Then
                            If Wjew.UsePlainConcrete = False Then
                                Q = MyWreq(jmp).Diaphragm(0).RSbot(0).N & "-" _
                                         & MyWreq(jmp).Diaphragm(0).RStop(0).R.Name _
                                         & "/" & Math.Round(MyWreq(jmp).Diaphragm(0).H, 2)
                            Else
                                Q = Math.Round(MyWreq(jmp).Fc, 3)
                            End If


                        End If
                    End If
                    ' Here too, the value is replaced by "N/A" right after it is written.
                    TableS(10, 3 + jOff) = Q
                    TableS(10, 3 + jOff) = "N/A"

                End If


            End If
        End If


        ' Vpfail caps the mobilized passive factor at 100 when springs are used.
        Dim Vpfail As Double = 100
        ' Main fill loop, one column per wall. jOff counts walls so far whose type differs from
        ' wall 0, and each such wall lands one further column right. Example: types A, B, B put
        ' the walls in columns 2, 4 and 6.
        jOff = 0
        For jj = 0 To DS.GetNumberOfWalls
            jmp = jj

            If Not (DS.Staging(jj).MyWall.WallType = DS.Staging(0).MyWall.WallType) Then jOff = jOff + 1

            TableS(0, 2 + (jj + jOff)) = Math.Round(DS.Staging(jj).MyWall.Top, 2)

            ' Non-type 7 walls take their name from WallSections, and type 7 walls from
            ' RT_WallSections. Any exception prints "N/A".
            If Not DS.Staging(jj).MyWall.WallType = 7 Then
                Try
                    TableS(1, 2 + (jj + jOff)) = Project3D.WallSections(DS.MyWallIndex(jj)).Name
                Catch ex As Exception
                    TableS(1, 2 + (jj + jOff)) = "N/A"

                End Try
            Else
                Try
                    TableS(1, 2 + (jj + jOff)) = Project3D.RT_WallSections(DS.MyRT_WallIndex(jj)).Name
                Catch ex As Exception
                    TableS(1, 2 + (jj + jOff)) = "N/A"

                End Try
            End If



            TableS(2, 2 + (jj + jOff)) = Math.Round(DS.Staging(jj).MyWall.L, 2)

            TableS(3, 2 + (jj + jOff)) = Math.Round(Hexc(jj), 2)

            ' Rows 4 and 5 print demand over capacity, both divided by the wall's S. Row 4 pairs
            ' the largest positive moment with the right capacity, and row 5 the largest negative
            ' with the left. Example: MmaxP 120, McapCritR 200 and S 2 print "60/100".
            Q = Math.Round(Math.Abs(DS.Staging(jj).Wres.RES.McapCritR / DS.Staging(jj).MyWall.S), 2)

            TableS(4, 2 + (jj + jOff)) = Math.Round(Math.Abs(DS.Staging(jj).Wres.RES.MmaxP / DS.Staging(jj).MyWall.S), 2) & "/" & Q

            Q = Math.Round(Math.Abs(DS.Staging(jj).Wres.RES.McapCritL / DS.Staging(jj).MyWall.S), 2)

            TableS(5, 2 + (jj + jOff)) = Math.Round(Math.Abs(DS.Staging(jj).Wres.RES.MmaxN / DS.Staging(jj).MyWall.S), 2) & "/" & Q

            ' With conventional analysis, the minimum factors gathered in the scan are printed,
            ' with "No Calc." for checks no stage requested. Otherwise all three rows print "N/A".
            If (DS.UseConventional) Then


                If (HasFSp(jj)) Then

                    Q = Math.Round(FSp(jj), 3)
                Else
                    Q = "No Calc."
                End If

                TableS(6, 2 + (jj + jOff)) = Q

                If (HasFSr(jj)) Then

                    Q = Math.Round(FSr(jj), 3)
                Else
                    Q = "No Calc."
                End If

                TableS(7, 2 + (jj + jOff)) = Q

                If Not (DS.Staging(jj).MyWall.WallType = 7) Then

                    If (HasFSe(jj)) Then

                        Q = Math.Round(FSe(jj), 3)
                    Else
                        Q = "No Calc."
                    End If

                Else
                    ' Type 7 walls show the bearing factor in the embedment row.
                    Q = Math.Round(FSb(jj), 3)
                End If


                TableS(8, 2 + (jj + jOff)) = Q
            Else
                TableS(6, 2 + (jj + jOff)) = "N/A"
                TableS(7, 2 + (jj + jOff)) = "N/A"
                TableS(8, 2 + (jj + jOff)) = "N/A"


            End If

            ' With springs, row 6 is replaced by the smallest mobilized passive factor over all
            ' stages. Wall 0 reads DS.Stages and wall 1 reads DS.StagesR; any other wall keeps the
            ' cap of 100.
            If (DS.UseSprings) Then
                Vpfail = 100

                If (jmp = 0) Then
                    For j4 As Integer = 0 To DS.GetNumberOfStages()
                        Vpfail = Min(Vpfail, DS.Stages(j4).ToeFS_Mob)
                    Next
                ElseIf (jmp = 1) Then
                    For j4 As Integer = 0 To DS.GetNumberOfStages()
                        Vpfail = Min(Vpfail, DS.StagesR(j4).ToeFS_Mob)
                    Next
                End If


                ' This changes the row 6 unit label for the whole table, not only this wall.
                TableS(6, 1) = "Pas. mob."
                TableS(6, 2 + (jj + jOff)) = Math.Round(Vpfail, 3)
            End If

            ' Row 9 shows the toe level for other walls and the heel moment ratio at the peak
            ' stage for type 7. When tracking stopped, index -1 throws and the cell prints "No
            ' Calc.".
            If Not (DS.Staging(jj).MyWall.WallType = 7) Then
                Try

                    TableS(9, 2 + (jj + jOff)) = Math.Round(Toe(jj), 2)
                Catch ex As Exception
                    TableS(9, 2 + (jj + jOff)) = "No Calc."

                End Try
            Else
                Try

                    Q = "NC"
                    If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                        If (DS.Staging(jmp).RT_Wal.UseHeel) Then
                            Q = Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.Mheel(maxWH(jmp))), 1)
                            Q = Q & "/"
                            Q = Q & Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.McapHeel(maxWH(jmp))), 1)
                        End If
                    Else
                        Q = "N/A"
                    End If
                    TableS(9, 2 + (jj + jOff)) = Q


                Catch ex As Exception
                    TableS(9, 2 + (jj + jOff)) = "No Calc."

                End Try
            End If
            ' For type 7 walls, rows 10 to 12 show heel shear, toe moment and toe shear demand
            ' over capacity at the stages found by the scan. Each is in its own Try, so one
            ' failure leaves the other cells intact.
            If (DS.Staging(jj).MyWall.WallType = 7) Then

                Try

                    Q = "NC"
                    Q = "NC"
                    If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                        If (DS.Staging(jmp).RT_Wal.UseHeel) Then
                            Q = Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.Vheel(maxSH(jmp))), 1)
                            Q = Q & "/"
                            Q = Q & Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.VcapHeel(maxSH(jmp))), 1)
                        End If
                    Else
                        Q = "N/A"
                    End If

                    TableS(10, 2 + (jj + jOff)) = Q


                Catch ex As Exception
                    TableS(10, 2 + (jj + jOff)) = "No Calc."

                End Try

                Try

                    Q = "NC"
                    If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                        If (DS.Staging(jmp).RT_Wal.UseToe) Then
                            Q = Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.Mtoe(maxWT(jmp))), 1)
                            Q = Q & "/"
                            Q = Q & Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.MCapToe(maxWT(jmp))), 1)
                        End If
                    Else
                        Q = "N/A"
                    End If
                    TableS(11, 2 + (jj + jOff)) = Q


                Catch ex As Exception
                    TableS(11, 2 + (jj + jOff)) = "No Calc."

                End Try

                Try

                    Q = "NC"
                    If (DS.Staging(jmp).RT_Wal.useUserPTS = False) Then


                        If (DS.Staging(jmp).RT_Wal.UseToe) Then
                            Q = Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.Vtoe(maxST(jmp))), 1)
                            Q = Q & "/"
                            Q = Q & Math.Round(Math.Abs(DS.Staging(jmp).RT_Wal.VcapToe(maxST(jmp))), 1)
                        End If
                    Else
                        Q = "N/A"
                    End If
                    TableS(12, 2 + (jj + jOff)) = Q


                Catch ex As Exception
                    TableS(12, 2 + (jj + jOff)) = "No Calc."

                End Try

            End If
        Next

    End Sub


End Module
End Namespace
