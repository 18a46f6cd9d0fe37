' Splits one wall element into unbraced segments for the current stage and fills parallel
' per-point arrays: elevation, depth below the top, point type, unbraced lengths LuX/LuY/Lb, the
' buckling factors BETAX/BETAY/BETAT, a boundary code and an echo text. Breakpoints are the wall
' top, active supports connected to the wall, the excavation grade and the wall bottom. These are
' gathered with node indices from Find_iAtEL, sorted from top down, and cleared of equal
' elevations. Each segment then gets its factors from its position relative to excavation. The
' WallResults overload of Find_iAtEL applies the same nearest-node search to a result set.
Imports DeepEx2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_WallElements
    Partial Public Class WallElement

        ''' <summary>
        ''' Every ByRef output array is re-dimensioned here to k+1 entries, one per breakpoint
        ''' ordered top to bottom. Entry i describes the segment from point i down to point i+1. The
        ''' last entry describes the stub below the lowest point.
        ''' </summary>
        Public Sub WallElementUnbracedLengths(ByVal MyN As Integer, ByRef MyW As WallElement, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef LuX() As Double, ByRef Lb() As Double, ByRef LuY() As Double, ByRef LbBasic As Double, ByRef LbSubgrade As Double, ByRef Windex As Integer, ByRef ELVX() As Double, ByRef POS() As Double, ByRef TYPE() As Integer, ByRef BCODE() As String, ByRef BETAX() As Double, ByRef BETAY() As Double, ByRef BETAT() As Double, ByRef tempECHO() As String, ByRef WSEC As Wall, ByRef MyI As ProjectInformation)
            ''' <summary>
            ''' Find Unbraced lengths for bracing pattern determined by Linked support objects
            ''' Current considers Linked support objects AND ALSO LbBasic/Lbd parameter in wall
            ''' which incapsulates code max unbraced lengths
            ''' </summary>
            ''' <param name="MyN"></param>
            ''' <param name="MyW"></param>
            ''' <param name="MyST"></param>
            ''' <param name="MySP"></param>
            ''' <param name="LuX"></param>
            ''' <param name="Lb"></param>
            ''' <param name="LuY"></param>
            ''' <param name="LbBasic"></param>
            ''' <param name="LbSubgrade"></param>
            ''' <param name="Windex"></param>
            ''' <param name="ELVX"></param>
            ''' <param name="POS"></param>
            ''' <param name="TYPE"></param>
            ''' <param name="BCODE"></param>
            ''' <param name="BETAX"></param>
            ''' <param name="BETAT"></param>
            ''' <remarks></remarks>
            Dim k As Integer = -1
            Dim i As Integer
            Dim iStart As Integer
            Dim iEnd As Integer
            Dim j As Integer
            Dim tempjpoint() As Integer
            Dim tempiTYPE() As Integer
            Dim ELVtemp() As Double
            Dim EXC As Double
            Dim EndAt As Integer
            Dim iRemove As Integer
            Dim WallLengthInExcavation As Double
            Dim AdditionalLengthEcho As String = Nothing
            ' EndAt keeps the last node index of the element for the bottom point, because iEnd is
            ' reused for the surface arrays.
            iEnd = MyW.EL.GetUpperBound(0)
            EndAt = iEnd
            'Find starting points - Basement slab or walls or grades
            WallLengthInExcavation = 0
            ' The extra length below grade is W x LxUnbraced_Subgrade, so W=0.6 with
            ' LxUnbraced_Subgrade=1.5 gives 0.9. It applies to soldier-beam, secant and tangent
            ' pile walls only without reinforcement, and to soldier pile walls always. For every
            ' other type it stays 0.
            Select Case WSEC.WallType
                Case MOD_Walls.Wall.eWallType.Soldier_Beams_and_Panels,
                    MOD_Walls.Wall.eWallType.Soldier_Beams_and_Lagging,
                    MOD_Walls.Wall.eWallType.Secant_Piles,
                    MOD_Walls.Wall.eWallType.Tangent_Piles
                    If WSEC.UseReinforcement = False Then WallLengthInExcavation = WSEC.W * WSEC.LxUnbraced_Subgrade
                Case MOD_Walls.Wall.eWallType.Soldier_Pile_Wall
                    WallLengthInExcavation = WSEC.W * WSEC.LxUnbraced_Subgrade
            End Select
            ' The echo text is built once and is added only to segments whose BETAX actually uses
            ' the extra length.
            If WallLengthInExcavation > 0 Then
                AdditionalLengthEcho = "* Additional unbraced length below excavation considered by user option as: " & vbNewLine
                AdditionalLengthEcho = AdditionalLengthEcho & "*      LxUnbracedAdditional= " & WSEC.LxUnbraced_Subgrade & " x Wall Width = " & WSEC.LxUnbraced_Subgrade & " x " & System.Math.Round(WSEC.W, 3) & "=  " & System.Math.Round(WallLengthInExcavation, 5) & " " & MyI.UnitL & vbNewLine
            End If
            ' The top is always the first point, with type -3 and node 0. Type codes below zero
            ' mark top (-3), bottom (-2) and excavation (-1). A code of zero or more is the
            ' support's index in MySP.
            Try
                k = k + 1
                ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                ELVtemp(k) = MyW.Top
                tempiTYPE(k) = -3
                tempjpoint(k) = 0
            Catch ex As Exception
            End Try
            Try
                ' A support counts only if it is active in stage MyN, attached at either end to
                ' wall Windex, and strictly inside the element. Supports exactly at the top or
                ' bottom never add a point. An exception skips all supports after it.
                For i = 0 To MySP.Count - 1
                    'must be active in this stage
                    If MySP(i).IsActive(MyN) Then
                        'and connected to the wall.
                        If MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex Then
                            'and working elevation has to be in between the top and bottom of the wall section
                            If MySP(i).Z < MyW.Top And MySP(i).Z > MyW.Bottom Then
                                k = k + 1
                                ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                                tempjpoint(k) = MyW.Find_iAtEL(MySP(i).Z)
                                tempiTYPE(k) = i
                                ELVtemp(k) = MySP(i).Z
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
            'Find Excavation Level
            Try
                iEnd = MyST.SurfaceL.GetUpperBound(0)
                ' Excavation grade is the lower of the left surface's last point and the right
                ' surface's first point, taken as the two sides next to the wall. If the surfaces
                ' cannot be read, EXC stays 0 and no excavation point is added. The later
                ' above/below tests then compare against 0.
                EXC = Math.Min(MyST.SurfaceL(iEnd).Y, MyST.SurfaceR(0).Y)
                If EXC < MyW.Top And EXC > MyW.Bottom Then
                    k = k + 1
                    ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                    ELVtemp(k) = EXC
                    tempiTYPE(k) = -1
                    tempjpoint(k) = MyW.Find_iAtEL(EXC)
                End If
            Catch ex As Exception
            End Try
            ' The bottom point uses node EndAt and type -2.
            Try
                k = k + 1
                ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                ELVtemp(k) = MyW.Bottom
                tempiTYPE(k) = -2
                tempjpoint(k) = EndAt
            Catch ex As Exception
            End Try
            ' This is a fallback for when the appends above failed. With no points, top and Top-L
            ' are created. With only the top, a Top-L bottom is added when it lies lower.
            If k < 1 Then
                If k < 0 Then
                    k = 1
                    ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                    k = 0
                    ELVtemp(k) = MyW.Top
                    tempiTYPE(k) = -3
                    tempjpoint(k) = 0
                    k = 1
                    ELVtemp(k) = MyW.Top - MyW.L
                    tempiTYPE(k) = -2
                    tempjpoint(k) = EndAt
                End If
                If k = 0 Then
                    If ELVtemp(0) > MyW.Top - MyW.L Then
                        k = 1
                        ReDim Preserve tempjpoint(k), tempiTYPE(k), ELVtemp(k)
                        ELVtemp(k) = MyW.Top - MyW.L
                        tempiTYPE(k) = -2
                        tempjpoint(k) = EndAt
                    End If
                End If
            End If
            'sort in descending order
            For i = 0 To k - 1
                For j = i + 1 To k
                    ' This exchange sort orders elevations descending and swaps the three parallel
                    ' arrays together, so each node index and type stays with its elevation.
                    If ELVtemp(i) < ELVtemp(j) Then
                        SwapValues(tempjpoint(i), tempjpoint(j))
                        SwapValues(tempiTYPE(i), tempiTYPE(j))
                        SwapValues(ELVtemp(i), ELVtemp(j))
                    End If
                Next
            Next
' When two points share an elevation, the one with the smaller type code is dropped. A support
' then wins over excavation, excavation over bottom, and bottom over top. After each removal k is
' re-read and the scan restarts. It ends when no equal pair remains or only two points are left.
RemoveDuplicate:
            If k > 1 Then
                For i = 0 To k - 1
                    For j = i + 1 To k
                        If ELVtemp(j) = ELVtemp(i) Then
                            If tempiTYPE(i) < tempiTYPE(j) Then
                                iRemove = i
                            Else
                                iRemove = j
                            End If
                            Try : Array_RemoveItem(tempjpoint, iRemove) : Catch ex As Exception : End Try
                            Try : Array_RemoveItem(tempiTYPE, iRemove) : Catch ex As Exception : End Try
                            Try : Array_RemoveItem(ELVtemp, iRemove) : Catch ex As Exception : End Try
                            k = ELVtemp.GetUpperBound(0)
                            GoTo RemoveDuplicate
                        End If
                    Next
                Next
            End If
            ' ReDim without Preserve clears all outputs, so entries not set below stay 0 or
            ' Nothing.
            ReDim LuX(k), LuY(k), Lb(k), POS(k), TYPE(k), ELVX(k), BCODE(k), BETAX(k), BETAY(k), BETAT(k)
            ReDim tempECHO(k)
            For i = 0 To k
                ELVX(i) = ELVtemp(i)
                ' POS is depth below the wall top. With top 10 and a support at 7.5, POS is 2.5.
                POS(i) = MyW.Top - ELVtemp(i)
                TYPE(i) = tempiTYPE(i)
            Next
            For i = 0 To k - 1
                ' LuX(i) is the clear span from point i to the next one down. BETAX defaults to 1
                ' for every span except the last.
                LuX(i) = Math.Abs(ELVtemp(i) - ELVtemp(i + 1))
                BETAX(i) = 1.0#
            Next
            LuX(k) = 0#
            ' With exactly two points, the single span uses the code length LbBasic if its top
            ' lies above excavation, otherwise LbSubgrade. This overwrites the measured LuX, and
            ' point 1 copies point 0.
            If k = 1 Then
                'error with only one support... Assume that there is no bracing
                i = 0
                If ELVtemp(i) > EXC Then
                    LuX(i) = LbBasic
                    LuY(i) = LbBasic
                    Lb(i) = LbBasic
                    BCODE(i) = "SUPP"
                Else
                    LuX(i) = LbSubgrade
                    LuY(i) = LbSubgrade
                    Lb(i) = LbSubgrade
                    BCODE(i) = "SUPP"
                End If
                LuX(1) = LuX(0)
                LuY(1) = LuY(0)
                Lb(1) = Lb(0)
                BCODE(1) = "SUPP"
            End If
            If k > 1 Then
                For i = 0 To k - 1
                    ' A span uses LbBasic only when its upper point is above grade and its lower
                    ' point is at or above grade. Any span reaching below excavation uses
                    ' LbSubgrade.
                    If ELVtemp(i) > EXC And ELVtemp(i + 1) >= EXC Then
                        LuY(i) = LbBasic
                        Lb(i) = LbBasic
                    Else
                        LuY(i) = LbSubgrade
                        Lb(i) = LbSubgrade
                    End If
                    BCODE(i) = "SUPP"
                Next
                i = k
                BCODE(i) = "SUPP"
                ' The last point measures down to Top-L. When that point is the bottom itself this
                ' is 0, which later yields the small 0.005 factors.
                LuX(i) = ELVtemp(k) - (MyW.Top - MyW.L)
                If ELVtemp(i) > EXC Then
                    LuY(i) = LbBasic
                    Lb(i) = LbBasic
                Else
                    LuY(i) = LbSubgrade
                    Lb(i) = LbSubgrade
                End If
                i = 0
                ' The top span is a free cantilever with BETAX=2 unless the next point is
                ' excavation. Then the extra below-grade length is folded in. For LuX=4 and an
                ' extra 0.6 this gives BETAX = 2 x 4.6/4 = 2.3.
                If TYPE(i) = -3 Then
                    'only happens when omega is assigned to the cantilever portion
                    BCODE(i) = "FREE"
                    BETAX(i) = 2.0#
                    Try
                        If TYPE.GetUpperBound(0) > 0 Then
                            If TYPE(i + 1) = -1 And LuX(0) <> 0 Then ' if the plumb bob is below excavation
                                BETAX(i) = 2 * (LuX(i) + WallLengthInExcavation) / LuX(i)
                                tempECHO(i) = tempECHO(i) & AdditionalLengthEcho
                                tempECHO(i) = tempECHO(i) & "* From top of wall to excavation with cantilever portion with BetaX= 2 x (Lux+ LxBelowExcavation)/Lux= " & vbNewLine
                                tempECHO(i) = tempECHO(i) & "* BetaX= 2 x (" & System.Math.Round(LuX(i), 3) & " + " & System.Math.Round(WallLengthInExcavation, 3) & ")/" & System.Math.Round(LuX(i), 3) & " = " & System.Math.Round(BETAX(i), 3) & vbNewLine
                            Else
                                tempECHO(i) = tempECHO(i) & "* From top of wall to next support cantilever portion with BetaX= 2" & vbNewLine
                            End If
                        End If
                    Catch ex As Exception
                        tempECHO(i) = tempECHO(i) & "* From top of wall to next support cantilever portion with BetaX= 2" & vbNewLine
                    End Try

                End If
                For i = 1 To k - 1
                    ' Spans starting at or below grade rescale to the code length. LbSubgrade=2
                    ' over a 0.5 span gives BETAX=4, and a zero-length span gets 0.005 instead of
                    ' dividing by zero.
                    If ELVtemp(i) <= EXC Then
                        Try
                            Dim TempZ As Double = ELVtemp(i) - ELVtemp(i + 1)
                            If TempZ <> 0 Then
                                BETAX(i) = LbSubgrade / TempZ
                                tempECHO(i) = tempECHO(i) & "* Segment is below excavation grade, BetaX= LbSubgrade/Lsegment = " & System.Math.Round(LbSubgrade, 3) & "/" & System.Math.Round(TempZ, 3) & " = " & BETAX(i) & vbNewLine
                            Else
                                BETAX(i) = 0.005
                                tempECHO(i) = tempECHO(i) & "* actual LuX=0, set small BetaX=" & System.Math.Round(BETAX(i), 3) & vbNewLine
                            End If
                        Catch ex As Exception
                        End Try
                    Else
                        ' For a support whose next point is excavation, the span is stretched by
                        ' the below-grade length. For LuX=3 and an extra 0.6, BETAX = 3.6/3 = 1.2.
                        ' Without the extra length BETAX stays 1.
                        If TYPE(i) >= 0 And TYPE(i + 1) = -1 Then ' if the plumb bob is below excavation
                            If LuX(i) <> 0 And WallLengthInExcavation > 0 Then 'User option LuX=0
                                BETAX(i) = (LuX(i) + WallLengthInExcavation) / LuX(i)
                                tempECHO(i) = tempECHO(i) & AdditionalLengthEcho
                                tempECHO(i) = tempECHO(i) & "* From lowest support to excavation with with BetaX= (Lux+ LxBelowExcavation)/Lux= " & vbNewLine
                                tempECHO(i) = tempECHO(i) & "* BetaX= (" & System.Math.Round(LuX(i), 3) & " + " & System.Math.Round(WallLengthInExcavation, 3) & ")/" & System.Math.Round(LuX(i), 3) & " = " & System.Math.Round(BETAX(i), 3) & vbNewLine
                            End If
                        End If
                    End If
                Next

                ' The last point has no span below it, so it gets the small placeholder factor.
                i = k
                BETAX(i) = 0.005
                tempECHO(i) = tempECHO(i) & "* LuX= 0, set small BetaX=" & System.Math.Round(BETAX(i), 3) & vbNewLine
            End If
            For i = 0 To k
                Try
                    ' The above/below label is decided by comparing values. When LbBasic equals
                    ' LbSubgrade, every span is labeled as below excavation.
                    If LuY(i) = LbSubgrade Then
                        tempECHO(i) = tempECHO(i) & "* Segment below excavation use unbraced LbSubgrade= "

                    Else
                        tempECHO(i) = tempECHO(i) & "* Segment above excavation, below wall top use unbaced Lb= "
                    End If
                    tempECHO(i) = tempECHO(i) & " LuY = Lt = " & System.Math.Round(LuY(i), 3)
                    If LuX(i) <> 0 Then
                        ' BETAY is the code length over the span, so LuY=6 over LuX=3 gives 2.
                        ' BETAT starts equal to it. A zero span gets 0.005. In the two-point case
                        ' LuX equals LuY, so BETAY is 1.
                        BETAY(i) = LuY(i) / LuX(i)
                        BETAT(i) = BETAY(i)
                        tempECHO(i) = tempECHO(i) & ", BetaY = LuY/LuX =  " & System.Math.Round(LuY(i), 3) & "/" & System.Math.Round(LuX(i), 3) & "= " & System.Math.Round(BETAY(i), 3) & vbNewLine
                    Else
                        BETAY(i) = 0.005
                        BETAT(i) = BETAY(i)
                        tempECHO(i) = tempECHO(i) & " LuX=0, set small BetaY= " & System.Math.Round(BETAY(i), 3) & vbNewLine
                    End If
                    tempECHO(i) = tempECHO(i) & "* Initial BetaT = BetaY however min. code requirements may apply. " & vbNewLine
                Catch ex As Exception
                End Try
            Next
        End Sub
        ''' <summary>
        ''' This scans consecutive node pairs of EL, which is assumed to run from top down. It
        ''' returns the nearer node of the first pair that brackets the elevation, and -1 if none
        ''' does. A tie goes to the upper node.
        ''' </summary>
        Public Function Find_iAtEL(ByVal ELtemp As Double) As Integer
            Dim i As Integer
            Dim FindAt As Integer = -1
            Dim Dist1, Dist2 As Double
            For i = 0 To EL.GetUpperBound(0) - 1
                If ELtemp <= EL(i) And ELtemp >= EL(i + 1) Then
                    Dist1 = EL(i) - ELtemp
                    Dist2 = ELtemp - EL(i + 1)
                    ' For EL = {10, 9, 8} and 8.4, the pair 9..8 gives Dist1=0.6 and Dist2=0.4, so
                    ' node 2 is returned.
                    If Dist1 <= Dist2 Then
                        FindAt = i
                    Else
                        FindAt = i + 1
                    End If
                    Exit For
                End If
            Next
            Find_iAtEL = FindAt
        End Function
        ''' <summary>
        ''' This is the same nearest-node search run on a result set's RES.EL instead of this
        ''' element's EL.
        ''' </summary>
        Public Function Find_iAtEL(ByRef MyW As WallResults, ByVal ELtemp As Double) As Integer
            Dim i As Integer
            Dim FindAt As Integer = -1
            Dim Dist1, Dist2 As Double
            ' The loop reads RES.EL(i+1) up to i = Nd-1, so RES.EL must hold at least Nd+1
            ' elevations.
            For i = 0 To MyW.Nd - 1
                If ELtemp <= MyW.RES.EL(i) And ELtemp >= MyW.RES.EL(i + 1) Then
                    Dist1 = MyW.RES.EL(i) - ELtemp
                    Dist2 = ELtemp - MyW.RES.EL(i + 1)
                    If Dist1 <= Dist2 Then
                        FindAt = i
                    Else
                        FindAt = i + 1
                    End If
                    Exit For
                End If
            Next

            Find_iAtEL = FindAt
        End Function
    End Class
End Module
End Namespace
