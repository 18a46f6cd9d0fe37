' Builds one level of a rectangular bracing frame by appending wales for the wall perimeter to WLS
' and then adding struts between four of those wales to STR3D. The four wales are read from index
' iWL2B, the count of WLS before the call. They form two pairs of opposite sides: iWL2B with
' iWL2B+2, and iWL2B+1 with iWL2B+3. Strut offsets along each wale come either from
' Gen3D_DetermineOffsetPointsAlongWale, driven by Xoff and Space, or from dyUser and dxUser, and
' they can be re-spaced so adjacent wales match. Struts are then created through Define_Strut3D:
' corner struts link adjacent wales, and when the two directions have different point counts,
' straight struts link opposite wales.
Imports System.Math
Imports DEEPEX2014.GEOMETRY
Imports DEEPEX2014.MOD_3D_Wizard.WizardRenveVo3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Waler3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Struts3D
Imports netDxf.Entities
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_WallPerimeters

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardRenveVo3D
        ''' <summary>
        ''' All arguments are ByRef and WLS and STR3D grow in place. The offset arrays map to wales
        ''' as follows: dy1 to iWL2B, dx1 to iWL2B+1, dy2 to iWL2B+2 and dx2 to iWL2B+3.
        ''' </summary>
        Public Shared Sub Gen3D_RectShapeWalesAndStruts(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter, ByRef WLS As List(Of WaleSegment), ByRef iWL1 As Integer, ByRef iWaleSection As Integer, ByRef STR3D As List(Of Strut3DD), ByRef MyN0 As Integer, ByRef nST As Integer, ByRef Z As Double, ByRef iSP As Integer, ByRef iWP As Integer, ByRef Xoff As Double, ByRef Space As Double, ByRef IsActive As Boolean(), ByRef NameChar As String, ByRef iName As Integer, ByRef iSTRUTsection As Integer, ByRef StrutSectionType As Integer, ByRef UseHYDwales As Boolean, ByRef iHYDwale As Integer, ByRef ForceCustomStrutLocations As Boolean, ByRef dxUser As List(Of Double), ByRef dyUser As List(Of Double), ByRef P3 As Project3D_Deep, ByRef ForceDiagonalTo45 As Boolean)

            ' Starts at -1 because it is incremented before each strut is named, so strut names
            ' run NameChar followed by 0, 1, 2 and so on in creation order.
            Dim iNm_Str As Integer = -1
            Dim iWP2 As Integer = WP.SEGS.Count - 1
            ' N8 is the top index of IsActive; every strut copies IsActive(0..N8) into its own
            ' flags starting at position MyN0.
            Dim N8 As Integer = IsActive.GetUpperBound(0)
            Dim dx1() As Double
            Dim dx2() As Double
            Dim dy1() As Double
            Dim dy2() As Double
            Dim NN0 As Integer
            Dim Ok1 As Boolean
            Dim Ok2 As Boolean
            Dim Ok3 As Boolean
            Dim Ok4 As Boolean


            Dim iCntr, iSTR2, N0, N1, N1T, N2, nS, N8T, N6, N6T, N4, iCNT1 As Integer
            Dim NX1, NY1 As Integer
            Dim UseDX1, UseDX2, UseDY1, UseDY2 As Boolean

            Dim X1, X2, Y1, Y2 As Double
            Dim iCNT5, iWL2B As Integer


            Dim L1, L2 As Double
            Dim d1, d2 As Double
            Dim sp1, sp2 As Double
            Dim M1, M2, iI2 As Integer
            Dim SP3 As Double

            Dim I2 As Integer
            ' If WLS is Nothing, reading Count throws and NN0 falls back to -1, which skips the
            ' clearing step below.
            Try
                NN0 = WLS.Count - 1
            Catch ex As Exception
                NN0 = -1
            End Try

            ' When iWL1 is 0 and WLS already holds at least two wales, the list is emptied so the
            ' new wales start at index 0; a positive iWL1 keeps the existing wales.
            If iWL1 < NN0 And NN0 > 0 Then

                If iWL1 > 0 Then

                ElseIf iWL1 = 0 Then
                    WLS.Clear()
                End If
            End If

            ' iWL2B is the index the first new wale will get. The code below indexes iWL2B to
            ' iWL2B+3, so the next call has to append at least four wales.
            Try
                iWL2B = WLS.Count
            Catch ex As Exception
                iWL2B = 0
            End Try

            WizardDeepEX3D.Gen3D_FullWalesForWall(WP, WLS, Z, iWaleSection, iWP, iSP, nST, MyN0, IsActive, NameChar + "_", iName, UseHYDwales, iHYDwale, P3, False, -1, -1)

            ' Each call fills one offset array for one wale and returns its success flag, in the
            ' order dy1, dx1, dy2, dx2 for wales iWL2B to iWL2B+3.
            If Not ForceCustomStrutLocations Then
                Ok1 = WizardDeepEX3D.Gen3D_DetermineOffsetPointsAlongWale(WLS(iWL2B), NN, NV, Xoff, Space, dy1)
                Ok2 = WizardDeepEX3D.Gen3D_DetermineOffsetPointsAlongWale(WLS(iWL2B + 1), NN, NV, Xoff, Space, dx1)
                Ok3 = WizardDeepEX3D.Gen3D_DetermineOffsetPointsAlongWale(WLS(iWL2B + 2), NN, NV, Xoff, Space, dy2)
                Ok4 = WizardDeepEX3D.Gen3D_DetermineOffsetPointsAlongWale(WLS(iWL2B + 3), NN, NV, Xoff, Space, dx2)

                ' Offsets are reworked only when dy1 and dx1 both exist and their point counts
                ' differ; equal counts keep the computed offsets.
                If ForceDiagonalTo45 Then
                    If dy1 IsNot Nothing And dx1 IsNot Nothing Then

                        NX1 = dx1.GetUpperBound(0)
                        NY1 = dy1.GetUpperBound(0)
                        L1 = WLS(iWL2B).ReturnLength(P3, False)
                        L2 = WLS(iWL2B + 1).ReturnLength(P3, False)
                        ' Each d value splits its wale into N+2 equal gaps, one more than its N+1
                        ' points. The smaller of the two becomes the end offset on both wales.
                        d1 = Math.Round(L1 / (NY1 + 2), 3)
                        d2 = Math.Round(L2 / (NX1 + 2), 3)
                        ' Example with L1=20, L2=8, NY1=5, NX1=3. SP1 = min(2.857, 1.6) = 1.6, and
                        ' dx1 becomes 1.6, 3.2, 4.8, 6.4. dy1 becomes 1.6, 3.2, 7.733, 12.267,
                        ' 16.8, 18.4. So dy1(1) equals dx1(1) measured from the start, and 20-16.8
                        ' equals 8-4.8 measured from the end.
                        If NY1 > NX1 Then
                            SP1 = Math.Min(d1, d2)
                            dy1(0) = SP1
                            dy1(NY1) = L1 - SP1

                            dx1(0) = SP1
                            dx1(NX1) = L2 - SP1
                            ' With NX1 of 1 or less, only the end offsets of both arrays are
                            ' changed and the rest of dy1 stays as computed.
                            If NX1 > 1 Then
                                SP3 = (dx1(NX1) - dx1(0)) / NX1
                                For I2 = 1 To NX1 - 1
                                    dx1(I2) = dx1(0) + SP3 * I2
                                Next
                                ' The lower half of the evenly spaced dx1 is copied into dy1, so
                                ' those points sit at equal distances from the start of both
                                ' wales. (NX1-1)/2 is a Double, converted to Integer as a loop
                                ' limit and in M2.
                                For I2 = 1 To (NX1 - 1) / 2
                                    dy1(I2) = dx1(I2)
                                Next

                                ' Walks the upper half of dx1 downward and fills dy1 from its top
                                ' so that L1-dy1 equals L2-dx1, the same distance from the far end
                                ' of each wale. iCNT1 finishes at the lowest dy1 index written.
                                iCNT1 = NY1
                                For I2 = NX1 - 1 To (NX1 - 1) / 2 + 1 Step -1
                                    iCNT1 -= 1
                                    dy1(iCNT1) = L1 - (L2 - dx1(I2))
                                Next

                                ' The dy1 entries left between the matched lower half and the
                                ' matched upper half are filled by linear interpolation.
                                M2 = (NX1 - 1) / 2
                                If iCNT1 > M2 Then
                                    SP3 = (dy1(iCNT1) - dy1(M2)) / (iCNT1 - M2)
                                    For I2 = M2 + 1 To iCNT1 - 1
                                        dy1(I2) = dy1(M2) + SP3 * (I2 - M2)
                                    Next
                                End If
                            End If
                            Array_Copy(dy1, dy2, -1)
                            Array_Copy(dx1, dx2, -1)
                        ElseIf NY1 < NX1 Then
                            SP2 = Math.Min(d1, d2)
                            dy1(0) = SP2
                            dy1(NY1) = L1 - SP2

                            dx1(0) = SP2
                            dx1(NX1) = L2 - SP2
                            If NY1 > 1 Then
                                SP3 = (dy1(NY1) - dy1(0)) / NY1
                                For I2 = 1 To NY1 - 1
                                    dy1(I2) = dy1(0) + SP3 * I2
                                Next
                                For I2 = 1 To (NY1 - 1) / 2
                                    dx1(I2) = dy1(I2)
                                Next

                                iCNT5 = NX1
                                For I2 = NY1 - 1 To (NY1 - 1) / 2 + 1 Step -1
                                    iCNT5 -= 1
                                    dx1(iCNT5) = L2 - (L1 - dy1(I2))
                                Next

                                M1 = (NY1 - 1) / 2
                                If iCNT5 > M1 Then
                                    SP3 = (dx1(iCNT5) - dx1(M1)) / (iCNT5 - M1)
                                    For I2 = M1 + 1 To iCNT5 - 1
                                        dx1(I2) = dx1(M1) + SP3 * (I2 - M1)
                                    Next
                                End If
                            End If
                            Array_Copy(dy1, dy2, -1)
                            Array_Copy(dx1, dx2, -1)
                        Else
                            'FORGET IT
                        End If
                    End If
                End If
            Else
                ' User lists replace the computed offsets, with dyUser serving both dy wales and
                ' dxUser both dx wales. nS is counted here but is reassigned before it is read
                ' again.
                nS = iWL2B
                List_CopyToArray(dyUser, dy1) : nS += 1
                List_CopyToArray(dxUser, dx1) : nS += 1
                List_CopyToArray(dyUser, dy2) : nS += 1
                List_CopyToArray(dxUser, dx2)
                ' List(Of Double).CopyTo writes dxUser into the existing dx2 array from index 0.
                ' It throws if dx2 is Nothing or shorter than the list.
                dxUser.CopyTo(dx2)
                ' Success flags depend only on whether each list has entries; an empty list leaves
                ' both flags for that direction False.
                If dyUser.Count > 0 Then
                    Ok1 = True
                    Ok3 = True
                End If
                If dxUser.Count > 0 Then
                    Ok2 = True
                    Ok4 = True
                End If
            End If

            ' When only one direction has points, they are re-spaced for bracing straight between
            ' two opposite sides, and the result is also used for the opposite wale.
            If Ok1 = True And Ok2 = False Then
                WizardDeepEX3D.Gen3D_RespaceOffsetsForBracingBetweenTwoSidesOnly(WLS(iWL2B), NN, NV, Space, dy1, dy1.GetUpperBound(0) - 1)
                Array_Copy(dy1, dy2, -1)
            End If

            If Ok1 = False And Ok2 = True Then
                WizardDeepEX3D.Gen3D_RespaceOffsetsForBracingBetweenTwoSidesOnly(WLS(iWL2B + 1), NN, NV, Space, dx1, dx1.GetUpperBound(0) - 1)
                Array_Copy(dx1, dx2, -1)
            End If

            ' A side that failed keeps a count of 0, the Integer default. Only N1 (dy1) and N6
            ' (dx1) steer the layout below.
            If Ok1 = True Then N1 = dy1.GetUpperBound(0)
            If Ok2 = True Then N6 = dx1.GetUpperBound(0)
            If Ok3 = True Then N4 = dy2.GetUpperBound(0)
            If Ok4 = True Then N8T = dx2.GetUpperBound(0)


            ' STR3D being Nothing makes Count throw, giving -1. N2 is reset from STR3D.Count after
            ' every Add, so it always holds the index of the newest strut.
            Try
                N2 = STR3D.Count - 1
            Catch ex As Exception
                N2 = -1
            End Try

            X1 = Space
            Y1 = Space
            X2 = Space
            Y2 = Space
            Dim iCNT2 As Integer
            Dim iCNT3 As Integer
            ' Equal counts on dy1 and dx1 give corner struts only, in four groups of iCNT2+1. Each
            ' group pairs the k-th offset from the start of one wale with the k-th offset from the
            ' end of the adjacent wale.
            If N1 = N6 And N1 >= 1 Then
                ' This yields the floor of N1/2: N1=3 gives CInt(1.49)=1, where CInt(1.5) would
                ' round to 2. N1=4 gives 2, so three struts per group and twelve in total.
                iCNT2 = CInt(N1 / 2 - 0.01)
                iCNT3 = N1
                ' First group, between wales iWL2B and iWL2B+3: dy1(k) pairs with dx2(N1-k), and
                ' the N1 property of both wales is passed.
                For iSTR2 = 0 To iCNT2

                    N2 += 1
                    iNm_Str += 1
                    iCNT3 = N1 - iSTR2
                    STR3D.Add(New Strut3DD(False, P3))
                    N2 = STR3D.Count - 1
                    WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy1(iSTR2), dx2(iCNT3), True, True, iWL2B, iWL2B + 3, iSTRUTsection, WLS(iWL2B).N1, WLS(iWL2B + 3).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                    ' Copies the flags shifted up by MyN0, then sets entries 0..MyN0-1 to False
                    ' through P3.Struts3D(N2). The same pattern follows every strut below.
                    For I2 = 0 To N8
                        STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                    Next
                    If MyN0 > 0 Then
                        For I2 = 0 To MyN0 - 1
                            P3.Struts3D(N2).IsActive(I2) = False
                        Next
                    End If
                Next
                ' Second group, between iWL2B and iWL2B+1: dy1 is read from its top down while dx1
                ' is read from index 0.
                iCNT3 = -1
                For iSTR2 = N1 To N1 - iCNT2 Step -1

                    N2 += 1
                    iNm_Str += 1
                    iCNT3 += 1
                    STR3D.Add(New Strut3DD(False, P3))
                    N2 = STR3D.Count - 1
                    WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy1(iSTR2), dx1(iCNT3), True, True, iWL2B, iWL2B + 1, iSTRUTsection, WLS(iWL2B).N1, WLS(iWL2B + 1).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                    For I2 = 0 To N8
                        STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                    Next
                    If MyN0 > 0 Then
                        For I2 = 0 To MyN0 - 1
                            P3.Struts3D(N2).IsActive(I2) = False
                        Next
                    End If
                Next

                ' Third group, between iWL2B+2 and iWL2B+1, indexed like the first group.
                For iSTR2 = 0 To iCNT2

                    N2 += 1
                    iNm_Str += 1
                    iCNT3 = N1 - iSTR2
                    STR3D.Add(New Strut3DD(False, P3))
                    N2 = STR3D.Count - 1
                    WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy2(iSTR2), dx1(iCNT3), True, True, iWL2B + 2, iWL2B + 1, iSTRUTsection, WLS(iWL2B + 2).N1, WLS(iWL2B + 1).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                    For I2 = 0 To N8
                        STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                    Next
                    If MyN0 > 0 Then
                        For I2 = 0 To MyN0 - 1
                            P3.Struts3D(N2).IsActive(I2) = False
                        Next
                    End If
                Next
                iCNT3 = -1
                ' Fourth group, between iWL2B+2 and iWL2B+3, indexed like the second group.
                For iSTR2 = N1 To N1 - iCNT2 Step -1

                    N2 += 1
                    iNm_Str += 1
                    iCNT3 = N1 - iSTR2
                    STR3D.Add(New Strut3DD(False, P3))
                    N2 = STR3D.Count - 1
                    WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy2(iSTR2), dx2(iCNT3), True, True, iWL2B + 2, iWL2B + 3, iSTRUTsection, WLS(iWL2B + 2).N1, WLS(iWL2B + 3).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                    For I2 = 0 To N8
                        STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                    Next
                    If MyN0 > 0 Then
                        For I2 = 0 To MyN0 - 1
                            P3.Struts3D(N2).IsActive(I2) = False
                        Next
                    End If
                Next
            ElseIf N1 <> N6 Then

                ' Unequal counts: corner struts use the same index k on both wales, capped by the
                ' floor of half the smaller count, and straight struts then fill the middle of the
                ' longer sides. Each corner group is skipped if either of its arrays is Nothing.
                iCNT2 = CInt(N1 / 2 - 0.01)
                iCNT5 = CInt(N6 / 2 - 0.01)
                M2 = Math.Min(iCNT2, iCNT5)
                iCNT2 = M2
                ' Reached only when a count is -1 (an empty array), since CInt(-0.51) = -1. The -1
                ' then also sets where the straight struts start.
                If iCNT2 < 0 Then
                    iCNT2 = -1
                Else
                    iCNT3 = N1
                    If Not (dy1 Is Nothing Or dx2 Is Nothing) Then
                        For iSTR2 = 0 To iCNT2
                            N2 += 1
                            iNm_Str += 1
                            iCNT3 = iSTR2
                            STR3D.Add(New Strut3DD(False, P3))
                            N2 = STR3D.Count - 1
                            ' Instead of reversing an index, each group picks wale ends through
                            ' the N1 or N2 property it passes. This group uses N1 of iWL2B and N2
                            ' of iWL2B+3.
                            WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy1(iSTR2), dx2(iCNT3), True, True, iWL2B, iWL2B + 3, iSTRUTsection, WLS(iWL2B).N1, WLS(iWL2B + 3).N2, Space, MyN0 + N8, StrutSectionType, True, P3)
                            For I2 = 0 To N8
                                STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                            Next
                            If MyN0 > 0 Then
                                For I2 = 0 To MyN0 - 1
                                    P3.Struts3D(N2).IsActive(I2) = False
                                Next
                            End If
                        Next
                    End If
                    ' This group needs dy1 and dx1; dy2 is also tested here, and dx1 is tested in
                    ' the inner check.
                    If Not (dy1 Is Nothing Or dy2 Is Nothing) Then
                        iCNT3 = -1
                        If dx1 IsNot Nothing Then
                            For iSTR2 = 0 To iCNT2

                                N2 += 1
                                iNm_Str += 1
                                iCNT3 = iSTR2
                                STR3D.Add(New Strut3DD(False, P3))
                                N2 = STR3D.Count - 1
                                WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy1(iSTR2), dx1(iCNT3), True, True, iWL2B, iWL2B + 1, iSTRUTsection, WLS(iWL2B).N2, WLS(iWL2B + 1).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                                For I2 = 0 To N8
                                    STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                                Next
                                If MyN0 > 0 Then
                                    For I2 = 0 To MyN0 - 1
                                        P3.Struts3D(N2).IsActive(I2) = False
                                    Next
                                End If
                            Next
                        End If
                    End If

                    ' Group between iWL2B+2 and iWL2B+1, passing N1 of the first and N2 of the
                    ' second.
                    If Not (dy2 Is Nothing Or dx1 Is Nothing) Then
                        For iSTR2 = 0 To iCNT2

                            N2 += 1
                            iNm_Str += 1
                            iCNT3 = iSTR2
                            STR3D.Add(New Strut3DD(False, P3))
                            N2 = STR3D.Count - 1
                            WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy2(iSTR2), dx1(iCNT3), True, True, iWL2B + 2, iWL2B + 1, iSTRUTsection, WLS(iWL2B + 2).N1, WLS(iWL2B + 1).N2, Space, MyN0 + N8, StrutSectionType, True, P3)
                            For I2 = 0 To N8
                                STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                            Next
                            If MyN0 > 0 Then
                                For I2 = 0 To MyN0 - 1
                                    P3.Struts3D(N2).IsActive(I2) = False
                                Next
                            End If
                        Next

                    End If
                    ' Group between iWL2B+2 and iWL2B+3, passing N2 of the first and N1 of the
                    ' second; iCNT3 is overwritten by iSTR2 on every pass.
                    If Not (dy2 Is Nothing Or dx2 Is Nothing) Then
                        iCNT3 = iCNT2 + 1
                        For iSTR2 = 0 To iCNT2

                            N2 += 1
                            iNm_Str += 1
                            iCNT3 = iSTR2
                            STR3D.Add(New Strut3DD(False, P3))
                            N2 = STR3D.Count - 1
                            WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy2(iSTR2), dx2(iCNT3), True, True, iWL2B + 2, iWL2B + 3, iSTRUTsection, WLS(iWL2B + 2).N2, WLS(iWL2B + 3).N1, Space, MyN0 + N8, StrutSectionType, True, P3)
                            For I2 = 0 To N8
                                STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                            Next
                            If MyN0 > 0 Then
                                For I2 = 0 To MyN0 - 1
                                    P3.Struts3D(N2).IsActive(I2) = False
                                Next
                            End If
                        Next
                    End If
                End If

                ' Straight struts use the same offset at both ends. When dy1 has more points they
                ' run along dy1 from iWL2B to iWL2B+2; otherwise they run along dx1 from iWL2B+1
                ' to iWL2B+3.
                If N1 > N6 Then
                    If dy1 IsNot Nothing Then
                        If STR3D Is Nothing Then iCNT2 = N2
                        nS = 1
                        If dx1 Is Nothing Then nS = 0
                        ' nS = 1 starts one past the corner indices and stops the same distance
                        ' below the top. With N1=6 and N6=2, iCNT2 = min(3, 1) = 1, giving three
                        ' struts at dy1(2), dy1(3) and dy1(4). If dx1 is Nothing, nS is 0 and the
                        ' range widens by one at each end.
                        For iSTR2 = iCNT2 + nS To N1 - iCNT2 - nS
                            N2 += 1
                            iNm_Str += 1
                            STR3D.Add(New Strut3DD(False, P3))
                            N2 = STR3D.Count - 1
                            WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dy1(iSTR2), dy1(iSTR2), True, True, iWL2B, iWL2B + 2, iSTRUTsection, WLS(iWL2B).N1, WLS(iWL2B + 2).N2, Space, MyN0 + N8, StrutSectionType, True, P3)
                            For I2 = 0 To N8
                                STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                            Next
                            If MyN0 > 0 Then
                                For I2 = 0 To MyN0 - 1
                                    P3.Struts3D(N2).IsActive(I2) = False
                                Next
                            End If
                        Next
                    End If
                Else
                    ' Same pattern along dx1 when N6 exceeds N1; nS drops to 0 when dy1 is
                    ' Nothing.
                    If dx1 IsNot Nothing Then
                        If STR3D Is Nothing Then iCNT2 = N2
                        nS = 1
                        If dy1 Is Nothing Then nS = 0
                        For iSTR2 = iCNT2 + nS To N6 - iCNT2 - nS
                            N2 += 1
                            iNm_Str += 1
                            STR3D.Add(New Strut3DD(False, P3))
                            N2 = STR3D.Count - 1
                            WizardDeepEX3D.Define_Strut3D(STR3D(N2), NameChar & CStr(iNm_Str), dx1(iSTR2), dx1(iSTR2), True, True, iWL2B + 1, iWL2B + 3, iSTRUTsection, WLS(iWL2B + 1).N1, WLS(iWL2B + 3).N2, Space, MyN0 + N8, StrutSectionType, True, P3)
                            For I2 = 0 To N8
                                STR3D(N2).IsActive(I2 + MyN0) = IsActive(I2)
                            Next
                            If MyN0 > 0 Then
                                For I2 = 0 To MyN0 - 1
                                    P3.Struts3D(N2).IsActive(I2) = False
                                Next
                            End If
                        Next
                    End If
                End If
            End If
        End Sub

    End Class
End Module
End Namespace
