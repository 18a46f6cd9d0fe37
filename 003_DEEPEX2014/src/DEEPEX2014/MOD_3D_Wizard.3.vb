' Builds one level of bracing for a four-sided excavation: wales are generated around the wall
' perimeter at elevation Z, strut positions are laid out along four consecutive wales, and corner
' diagonals plus straight cross struts with splays are appended to the strut list. The wales
' appended by Gen3D_FullWalesForWall are read as sides A, B, C and D from index nOWL onward, with
' A opposite C and B opposite D. Offsets along each side come either from
' Gen3D_DetermineOffsetPointsAlongWale or from caller-supplied lists, and may be reshaped so
' corner diagonals meet at 45 degrees. Those offsets then drive Define_Strut3D for every strut.
' Each new strut copies the caller's per-stage activity flags shifted by MyN0, and each cross
' strut is passed to GenerateSplaysOnStrut, whose splays are appended as well.
Imports System.Math
Imports System.Security.Cryptography
Imports Clipper2Lib
Imports DEEPEX2014.MOD_BaseClass
Imports DEEPEX2014.MOD_FEA
Imports DEEPEX2014.MOD_Templates
Imports DEEPEX2014.MOD_TopoMapCadastre
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports DevExpress.XtraReports.Parameters
Imports Elegant.Ui
Imports GMap.NET
Imports GTextHandler
Imports It.Unina.Dicea.Plaxis2D
Imports It.Unina.Dicea.Plaxis2D.Facade
Imports It.Unina.Dicea.Plaxis2D.PlxElements
Imports MathNet.Numerics
Imports MathNet.Numerics.Interpolation
Imports Networker.NWR
Imports Newtonsoft.Json.Linq
Imports OpenTK.Graphics.ES11
Imports OpenTK.Graphics.ES20
Imports OpenTK.Mathematics
Imports My
Imports System.Net.WebRequestMethods

Namespace DEEPEX2014

Partial Module MOD_3D_Wizard

    Partial Public Class WizardDeepEX3D

        ''' <summary>
        ''' STR3D receives every new strut at its end, and NameChar plus a running counter names
        ''' them. IsActive holds one flag per stage, counted from stage MyN0. SplayOffset,
        ''' SplayStrutIndex and MainStrutSpacing are used only for the straight cross struts.
        ''' </summary>
        Public Shared Sub Gen3D_RectShapeWalesAndStrutsForSplayConfiguration(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter, ByRef WLS As List(Of WaleSegment), ByRef iWL1 As Integer, ByRef iWaleSection As Integer, ByRef STR3D As List(Of Strut3DD), ByRef MyN0 As Integer, ByRef nST As Integer, ByRef Z As Double, ByRef iSP As Integer, ByRef iWP As Integer, ByRef Xoff As Double, ByRef Space As Double, ByRef IsActive() As Boolean, ByRef NameChar As String, ByRef iName As Integer, ByRef iSTRUTsection As Integer, ByRef StrutSectionType As Integer, ByRef UseHYDwales As Boolean, ByRef iHYDwale As Integer, ByRef ForceCustomStrutLocations As Boolean, ByRef dxUser As List(Of Double), ByRef dyUser As List(Of Double), ByRef P3 As Project3D_Deep, ByRef ForceDiagonalTo45 As Boolean, SplayOffset As Double, ByRef SplayStrutIndex As Integer, MainStrutSpacing As Double)

            Dim j, k, StrutTo2, iMx As Integer
            ' Running name counter; it is incremented before each named strut, so the first suffix
            ' is 0.
            Dim i As Integer = -1
            Dim kWPS As Integer = WP.SEGS.Count - 1
            ' Upper index of the stage flags, so NumElev + 1 flags are copied onto each strut.
            Dim NumElev As Integer = IsActive.GetUpperBound(0)
            Dim nWP As Integer, nOWL As Integer
            Dim dxA() As Double, dxB() As Double, dxC() As Double, dxD() As Double
            Dim mxA As Integer, mxB As Integer, mxC As Integer, mxD As Integer
            Dim AsignedA As Boolean, AsignedB As Boolean, AsignedC As Boolean, AsignedD As Boolean


            ' A Nothing list makes Count throw, which is mapped here to -1.
            Try
                nWP = WLS.Count - 1
            Catch ex As Exception
                nWP = -1
            End Try

            ' When iWL1 = 0 and more than one wale already exists, the old wales are discarded so
            ' the new ones start at index 0.
            If iWL1 < nWP And nWP > 0 Then
                If iWL1 > 0 Then
                ElseIf iWL1 = 0 Then
                    WLS.Clear()
                End If
            End If
            ' Index where the wales about to be generated will start; every WLS(nOWL + n) below
            ' depends on this count being taken before the next call.
            Try
                nOWL = WLS.Count
            Catch ex As Exception
                nOWL = 0
            End Try
            ' New wales are appended after index nOWL - 1; the rest of the method indexes nOWL to
            ' nOWL + 3 and so needs at least four of them.
            Gen3D_FullWalesForWall(WP, WLS, Z, iWaleSection, iWP, iSP, nST, MyN0, IsActive, NameChar + "_", iName, UseHYDwales, iHYDwale, P3, False, -1, -1)


            Dim ForceDialogTo45 As Boolean = ForceDiagonalTo45


            ' Automatic layout: each side gets its own offsets from Xoff and Space, and the
            ' Boolean results record which sides received points.
            If ForceCustomStrutLocations = False Then
                AsignedA = Gen3D_DetermineOffsetPointsAlongWale(WLS(nOWL), NN, NV, Xoff, Space, dxA)
                AsignedB = Gen3D_DetermineOffsetPointsAlongWale(WLS(nOWL + 1), NN, NV, Xoff, Space, dxB)
                AsignedC = Gen3D_DetermineOffsetPointsAlongWale(WLS(nOWL + 2), NN, NV, Xoff, Space, dxC)
                AsignedD = Gen3D_DetermineOffsetPointsAlongWale(WLS(nOWL + 3), NN, NV, Xoff, Space, dxD)
                ' The 45-degree option realigns A and B only, then copies them onto C and D, so
                ' both pairs of opposite sides share one pattern.
                If ForceDialogTo45 Then
                    If dxA IsNot Nothing And dxB IsNot Nothing Then
                        Dim k2 As Integer = dxB.GetUpperBound(0)
                        Dim k1 As Integer = dxA.GetUpperBound(0)
                        Dim WLlen1 As Double = WLS(nOWL).ReturnLength(P3, False)
                        Dim WLlen2 As Double = WLS(nOWL + 1).ReturnLength(P3, False)

                        ' Spacing if the points were spread evenly with a bay at each end: k + 1
                        ' points leave k + 2 bays. A side 12 long with 6 points gives 12 / 7 =
                        ' 1.714.
                        Dim SS1 As Double = Math.Round(WLlen1 / (k1 + 2), 3)
                        Dim SS2 As Double = Math.Round(WLlen2 / (k2 + 2), 3)

                        If k1 > k2 Then
                            ' A shared end clearance on both sides puts each corner diagonal's two
                            ' ends the same distance from the corner. Trace: lengths 12 and 8 with
                            ' 6 and 4 points give SC = min(1.714, 1.6) = 1.6, so A spans 1.6 to
                            ' 10.4 and B spans 1.6 to 6.4.
                            Dim SC As Double = Math.Min(SS1, SS2)
                            dxA(0) = SC
                            dxA(k1) = WLlen1 - SC
                            dxB(0) = SC
                            dxB(k2) = WLlen2 - SC

                            ' The side with fewer points, B, is respaced evenly. In the trace the
                            ' step is (6.4 - 1.6) / 3 = 1.6, giving B = 1.6, 3.2, 4.8, 6.4.
                            If k2 > 1 Then
                                Dim dxStep As Double = (dxB(k2) - dxB(0)) / k2
                                For ii As Integer = 1 To k2 - 1
                                    dxB(ii) = dxB(0) + dxStep * ii
                                Next
                                ' The front half of A copies B's offsets so diagonals near the
                                ' start corner match. Assigning the Double quotient to an Integer
                                ' rounds half to even, so 1.5 becomes 2. In the trace iMid = 1 and
                                ' A(1) = 3.2.
                                Dim iMid As Integer = (k2 - 1) / 2
                                For ii As Integer = 1 To iMid
                                    dxA(ii) = dxB(ii)
                                Next
                                ' The back half of A mirrors B measured from the far ends: A(s)
                                ' keeps the same distance from A's end as B(ii) has from B's end.
                                ' In the trace A(4) = 12 - (8 - 4.8) = 8.8.
                                Dim s As Integer = k1
                                For ii As Integer = k2 - 1 To (k2 - 1) / 2 + 1 Step -1
                                    s -= 1
                                    dxA(s) = WLlen1 - (WLlen2 - dxB(ii))
                                Next
                                ' Points of A between the copied front and the mirrored back are
                                ' filled linearly. In the trace A(2) and A(3) become 5.067 and
                                ' 6.933 between 3.2 and 8.8.
                                Dim iMid1 As Integer = (k2 - 1) / 2
                                If s > iMid1 Then
                                    dxStep = (dxA(s) - dxA(iMid1)) / (s - iMid1)
                                    For ii As Integer = iMid1 + 1 To s - 1
                                        dxA(ii) = dxA(iMid1) + dxStep * (ii - iMid1)
                                    Next
                                End If
                            End If
                            ' C and D take the adjusted offsets of A and B, so all four corners
                            ' share the layout.
                            Array_Copy(dxA, dxC, -1.0)
                            Array_Copy(dxB, dxD, -1.0)
                        ElseIf k1 < k2 Then
                            Dim SC As Double = Math.Min(SS1, SS2)
                            dxA(0) = SC
                            dxA(k1) = WLlen1 - SC
                            dxB(0) = SC
                            dxB(k2) = WLlen2 - SC
                            If k1 > 1 Then
                                Dim dxStep As Double = (dxA(k1) - dxA(0)) / k1
                                For ii As Integer = 1 To k1 - 1
                                    dxA(ii) = dxA(0) + dxStep * ii
                                Next
                                Dim iMid As Integer = (k1 - 1) / 2
                                For ii As Integer = 1 To iMid
                                    dxB(ii) = dxA(ii)
                                Next
                                Dim s As Integer = k2
                                For ii As Integer = k1 - 1 To (k1 - 1) / 2 + 1 Step -1
                                    s -= 1
                                    dxB(s) = WLlen2 - (WLlen1 - dxA(ii))
                                Next
                                Dim iMid1 As Integer = (k1 - 1) / 2
                                If s > iMid1 Then
                                    dxStep = (dxB(s) - dxB(iMid1)) / (s - iMid1)
                                    For ii As Integer = iMid1 + 1 To s - 1
                                        dxB(ii) = dxB(iMid1) + dxStep * (ii - iMid1)
                                    Next
                                End If
                            End If
                            Array_Copy(dxA, dxC, -1.0)
                            Array_Copy(dxB, dxD, -1.0)
                        Else
                            ' Same Division

                        End If
                    End If
                End If

            Else

                ' Custom layout: dyUser feeds the A and C sides and dxUser feeds the B and D
                ' sides, so opposite sides share offsets here.
                j = nOWL
                List_CopyToArray(dyUser, dxA)
                j += 1
                List_CopyToArray(dxUser, dxB)
                j += 1
                List_CopyToArray(dyUser, dxC)
                j += 1
                List_CopyToArray(dxUser, dxD)
                dxUser.CopyTo(dxD)

                ' A side counts as assigned only if its list holds at least one value.
                If dyUser.Count > 0 Then
                    AsignedA = True : AsignedC = True
                End If
                If dxUser.Count > 0 Then
                    AsignedB = True : AsignedD = True
                End If

            End If

            ' When only one pair of opposite sides has points, bracing runs between those two
            ' sides alone. The points are respaced on that wale and copied to the opposite side.
            If AsignedA = True And AsignedB = False Then
                Gen3D_RespaceOffsetsForBracingBetweenTwoSidesOnly(WLS(nOWL), NN, NV, Space, dxA, dxA.GetUpperBound(0) - 1)
                Array_Copy(dxA, dxC, -1.0)
            End If
            If AsignedA = False And AsignedB = True Then
                Gen3D_RespaceOffsetsForBracingBetweenTwoSidesOnly(WLS(nOWL + 1), NN, NV, Space, dxB, dxB.GetUpperBound(0) - 1)
                Array_Copy(dxB, dxD, -1.0)
            End If


            ' Unassigned sides keep the default 0; if A and B both end at 0, no struts are made.
            If AsignedA Then : mxA = dxA.GetUpperBound(0) : End If
            If AsignedB Then : mxB = dxB.GetUpperBound(0) : End If
            If AsignedC Then : mxC = dxC.GetUpperBound(0) : End If
            If AsignedD Then : mxD = dxD.GetUpperBound(0) : End If


            ' k tracks the index of the newest strut. It is reset from STR3D.Count after each Add,
            ' so the increments made before each Add do not carry over.
            Try
                k = STR3D.Count - 1
            Catch ex As Exception
                k = -1
            End Try

            Dim SpA, SpB, SpC, SpD As Double
            SpA = Space : SpB = Space : SpC = Space : SpD = Space
            ' Equal point counts on A and B: each of the four corners gets a fan of diagonals, and
            ' no straight cross struts are made.
            If mxA = mxB And mxA >= 1 Then
                ' Half the upper bound, with the 0.01 pushing an exact .5 down before rounding.
                ' mxA = 5 gives 2.49, which becomes 2. mxA = 4 gives 1.99, which also becomes 2,
                ' so with an even bound the middle point is used by both halves.
                iMx = mxA / 2 - 0.01
                StrutTo2 = mxA
                ' Corner A-D: A's points from its start pair with D's points from its end, so A(0)
                ' meets D(mxA), A(1) meets D(mxA - 1), and so on.
                For I2 = 0 To iMx
                    k += 1 : i += 1
                    StrutTo2 = mxA - I2
                    STR3D.Add(New Strut3DD(False, P3))
                    k = STR3D.Count - 1
                    ' Arguments carry both offsets, the two wale indices, each wale's N1 node and
                    ' the total stage count NumElev + MyN0.
                    Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxA(I2), dxD(StrutTo2), True, True, nOWL, nOWL + 3, iSTRUTsection, WLS(nOWL).N1, WLS(nOWL + 3).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                    ' Stages from MyN0 onward follow the caller's flags. Earlier stages are
                    ' switched off just below through P3.Struts3D at the same index k.
                    For j = 0 To NumElev
                        STR3D(k).IsActive(j + MyN0) = IsActive(j)
                    Next
                    If MyN0 > 0 Then
                        For j = 0 To MyN0 - 1
                            P3.Struts3D(k).IsActive(j) = False
                        Next
                    End If
                Next
                StrutTo2 = -1
                ' Corner A-B: A's last points walk backward while StrutTo2 climbs from 0 along B,
                ' pairing A(mxA) with B(0).
                For I2 = mxA To mxA - iMx Step -1
                    k += 1 : i += 1 : StrutTo2 += 1
                    STR3D.Add(New Strut3DD(False, P3))
                    k = STR3D.Count - 1
                    Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxA(I2), dxB(StrutTo2), True, True, nOWL, nOWL + 1, iSTRUTsection, WLS(nOWL).N1, WLS(nOWL + 1).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                    For j = 0 To NumElev
                        STR3D(k).IsActive(j + MyN0) = IsActive(j)
                    Next
                    If MyN0 > 0 Then
                        For j = 0 To MyN0 - 1
                            P3.Struts3D(k).IsActive(j) = False
                        Next
                    End If
                Next
                ' Corner C-B: C from its start pairs with B from its end, mirroring the A-D
                ' corner. Indices use mxA on every side, relying on the equal counts.
                For I2 = 0 To iMx
                    k += 1 : i += 1
                    StrutTo2 = mxA - I2
                    STR3D.Add(New Strut3DD(False, P3))
                    k = STR3D.Count - 1
                    Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxC(I2), dxB(StrutTo2), True, True, nOWL + 2, nOWL + 1, iSTRUTsection, WLS(nOWL + 2).N1, WLS(nOWL + 1).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                    For j = 0 To NumElev
                        STR3D(k).IsActive(j + MyN0) = IsActive(j)
                    Next
                    If MyN0 > 0 Then
                        For j = 0 To MyN0 - 1
                            P3.Struts3D(k).IsActive(j) = False
                        Next
                    End If
                Next
                StrutTo2 = -1
                ' Corner C-D: C from its end pairs with D from its start, with StrutTo2 = mxA - I2
                ' counting up from 0.
                For I2 = mxA To mxA - iMx Step -1
                    k += 1 : i += 1
                    StrutTo2 = mxA - I2
                    STR3D.Add(New Strut3DD(False, P3))
                    k = STR3D.Count - 1
                    Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxC(I2), dxD(StrutTo2), True, True, nOWL + 2, nOWL + 3, iSTRUTsection, WLS(nOWL + 2).N1, WLS(nOWL + 3).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                    For j = 0 To NumElev
                        STR3D(k).IsActive(j + MyN0) = IsActive(j)
                    Next
                    If MyN0 > 0 Then
                        For j = 0 To MyN0 - 1
                            P3.Struts3D(k).IsActive(j) = False
                        Next
                    End If
                Next
            ElseIf mxA = mxB Then
                ' NOTHING NEEDED in VERTICAL SECTION.
            Else
                ' Unequal counts: the corner fans are limited by the side with fewer points. An
                ' empty offset array has upper bound -1, which gives -0.51, rounds to -1 and skips
                ' the fans.
                iMx = mxA / 2 - 0.01
                Dim iMx2 As Integer = mxB / 2 - 0.01
                iMx2 = Math.Min(iMx, iMx2)
                iMx = iMx2
                If iMx < 0 Then
                    iMx = -1
                Else
                    StrutTo2 = mxA
                    If dxA Is Nothing = True Or dxD Is Nothing = True Then
                    Else


                        ' Corner A-D here pairs points of equal index on both sides, A(I2) with
                        ' D(I2), and uses D's N2 node rather than N1.
                        For I2 = 0 To iMx
                            k += 1 : i += 1
                            StrutTo2 = I2
                            STR3D.Add(New Strut3DD(False, P3))
                            k = STR3D.Count - 1
                            Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxA(I2), dxD(StrutTo2), True, True, nOWL, nOWL + 3, iSTRUTsection, WLS(nOWL).N1, WLS(nOWL + 3).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                            For j = 0 To NumElev
                                STR3D(k).IsActive(j + MyN0) = IsActive(j)
                            Next
                            If MyN0 > 0 Then
                                For j = 0 To MyN0 - 1
                                    P3.Struts3D(k).IsActive(j) = False
                                Next
                            End If
                        Next
                    End If
                    If dxA Is Nothing = True Or dxC Is Nothing = True Then
                    Else


                        StrutTo2 = -1
                        If dxB IsNot Nothing Then
                            ' Corner A-B pairs A(I2) with B(I2) using A's N2 node. It runs only
                            ' when the A, B and C offsets all exist.
                            For I2 = 0 To iMx
                                k += 1 : i += 1
                                StrutTo2 = I2
                                STR3D.Add(New Strut3DD(False, P3))
                                k = STR3D.Count - 1
                                Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxA(I2), dxB(StrutTo2), True, True, nOWL, nOWL + 1, iSTRUTsection, WLS(nOWL).N2, WLS(nOWL + 1).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                                For j = 0 To NumElev
                                    STR3D(k).IsActive(j + MyN0) = IsActive(j)
                                Next
                                If MyN0 > 0 Then
                                    For j = 0 To MyN0 - 1
                                        P3.Struts3D(k).IsActive(j) = False
                                    Next
                                End If
                            Next
                        End If
                    End If

                    If dxB Is Nothing = True Or dxC Is Nothing = True Then
                    Else
                        ' Corner C-B pairs C(I2) with B(I2) using B's N2 node.
                        For I2 = 0 To iMx
                            k += 1 : i += 1
                            StrutTo2 = I2
                            STR3D.Add(New Strut3DD(False, P3))
                            k = STR3D.Count - 1
                            Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxC(I2), dxB(StrutTo2), True, True, nOWL + 2, nOWL + 1, iSTRUTsection, WLS(nOWL + 2).N1, WLS(nOWL + 1).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                            For j = 0 To NumElev
                                STR3D(k).IsActive(j + MyN0) = IsActive(j)
                            Next
                            If MyN0 > 0 Then
                                For j = 0 To MyN0 - 1
                                    P3.Struts3D(k).IsActive(j) = False
                                Next
                            End If
                        Next
                    End If

                    If dxC Is Nothing = True Or dxD Is Nothing = True Then
                    Else
                        StrutTo2 = iMx + 1
                        ' Corner C-D pairs C(I2) with D(I2) using C's N2 node.
                        For I2 = 0 To iMx
                            k += 1 : i += 1
                            StrutTo2 = I2
                            STR3D.Add(New Strut3DD(False, P3))
                            k = STR3D.Count - 1
                            Define_Strut3D(STR3D(k), (NameChar + CStr(i)), dxC(I2), dxD(StrutTo2), True, True, nOWL + 2, nOWL + 3, iSTRUTsection, WLS(nOWL + 2).N2, WLS(nOWL + 3).N1, Space, NumElev + MyN0, StrutSectionType, True, P3)
                            For j = 0 To NumElev
                                STR3D(k).IsActive(j + MyN0) = IsActive(j)
                            Next
                            If MyN0 > 0 Then
                                For j = 0 To MyN0 - 1
                                    P3.Struts3D(k).IsActive(j) = False
                                Next
                            End If
                        Next
                    End If

                End If

                ' Straight cross struts run between the sides with more points: A to C when mxA >
                ' mxB, otherwise B to D.
                If (mxA > mxB) Then
                    If dxA IsNot Nothing Then

                        If STR3D Is Nothing Then
                            iMx = k
                        End If

                        Dim i1 As Integer = 0 : If dxB Is Nothing Then i1 = 0
                        ' D1 and D2 are the innermost corner points at each end of the side, so
                        ' the cross struts fill the gap the corner fans leave. With A = 1.6, 3.2,
                        ' 5.067, 6.933, 8.8, 10.4 and B with upper bound 3, iMx = min(2, 1) = 1,
                        ' giving D1 = 3.2 and D2 = 8.8.
                        Dim D1 As Double = dxA(iMx + i1)
                        Dim D2 As Double = dxA(mxA - iMx - i1)
                        ' Number of bays, rounded half to even by the Integer conversion: a 5.6
                        ' gap at spacing 2 gives 2.8, so N = 3. A zero MainStrutSpacing makes the
                        ' quotient infinite or NaN, and the conversion then throws.
                        Dim N As Integer = Math.Abs(D2 - D1) / MainStrutSpacing


                        ' A gap shorter than about half a spacing gets one strut at its midpoint
                        ' and no splays.
                        If N = 0 Then
                            STR3D.Add(New Strut3DD(False, P3))
                            k = STR3D.Count - 1
                            Define_Strut3D(STR3D(k), (NameChar + CStr(i)), 0.5 * (D1 + D2), 0.5 * (D1 + D2), True, True, nOWL, nOWL + 2, iSTRUTsection, WLS(nOWL).N1, WLS(nOWL + 2).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                            For j = 0 To NumElev
                                STR3D(k).IsActive(j + MyN0) = IsActive(j)
                            Next
                            If MyN0 > 0 Then
                                For j = 0 To MyN0 - 1
                                    P3.Struts3D(k).IsActive(j) = False
                                Next
                            End If
                        Else
                            ' Bay width rounded to 3 decimals; in the example 5.6 / 3 gives 1.867.
                            Dim DS As Double = Math.Round((D2 - D1) / N, 3)
                            ' Starting half a bay before D1 and adding DS before each strut
                            ' centres the struts in the N bays. The example starts near 2.27 and
                            ' places struts near 4.13, 6.0 and 7.87.
                            Dim DA As Double = Math.Round(D1 - (DS / 2), 3)
                            For I2 = 1 To N
                                DA += DS
                                i += 1
                                STR3D.Add(New Strut3DD(False, P3))
                                k = STR3D.Count - 1
                                Define_Strut3D(STR3D(k), (NameChar + CStr(i)), DA, DA, True, True, nOWL, nOWL + 2, iSTRUTsection, WLS(nOWL).N1, WLS(nOWL + 2).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                                For j = 0 To NumElev
                                    STR3D(k).IsActive(j + MyN0) = IsActive(j)
                                Next
                                If MyN0 > 0 Then
                                    For j = 0 To MyN0 - 1
                                        P3.Struts3D(k).IsActive(j) = False
                                    Next
                                End If
                                ' Each cross strut uses the same offset at both ends, so it runs
                                ' straight across. The splays returned for it, when not Nothing,
                                ' are appended right after it, and k for the next strut is again
                                ' taken from the updated count.
                                Dim ST As List(Of Strut3DD) = GenerateSplaysOnStrut(SplayOffset, STR3D(k), P3, SplayStrutIndex)

                                If ST IsNot Nothing Then
                                    STR3D.AddRange(ST)
                                End If
                            Next
                        End If
                    End If



                Else

                    ' Mirror of the A-to-C case along B toward D, using B's innermost corner
                    ' points as D1 and D2.
                    If dxB IsNot Nothing Then
                        If STR3D Is Nothing Then
                            iMx = k
                        End If
                        Dim i1 As Integer = 0
                        If dxA Is Nothing Then i1 = 0
                        Dim D1 As Double = dxB(iMx + i1)
                        Dim D2 As Double = dxB(mxB - iMx - i1)
                        Dim N As Integer = Math.Abs(D2 - D1) / MainStrutSpacing


                        If N = 0 Then
                            STR3D.Add(New Strut3DD(False, P3))
                            k = STR3D.Count - 1
                            Define_Strut3D(STR3D(k), (NameChar + CStr(i)), 0.5 * (D1 + D2), 0.5 * (D1 + D2), True, True, nOWL + 1, nOWL + 3, iSTRUTsection, WLS(nOWL + 1).N1, WLS(nOWL + 3).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                            For j = 0 To NumElev
                                STR3D(k).IsActive(j + MyN0) = IsActive(j)
                            Next
                            If MyN0 > 0 Then
                                For j = 0 To MyN0 - 1
                                    P3.Struts3D(k).IsActive(j) = False
                                Next
                            End If
                        Else
                            Dim DS As Double = Math.Round((D2 - D1) / N, 3)
                            Dim DA As Double = Math.Round(D1 - (DS / 2), 3)
                            For I2 = 1 To N
                                DA += DS
                                i += 1
                                STR3D.Add(New Strut3DD(False, P3))
                                k = STR3D.Count - 1
                                Define_Strut3D(STR3D(k), (NameChar + CStr(i)), DA, DA, True, True, nOWL + 1, nOWL + 3, iSTRUTsection, WLS(nOWL + 1).N1, WLS(nOWL + 3).N2, Space, NumElev + MyN0, StrutSectionType, True, P3)
                                For j = 0 To NumElev
                                    STR3D(k).IsActive(j + MyN0) = IsActive(j)
                                Next
                                If MyN0 > 0 Then
                                    For j = 0 To MyN0 - 1
                                        P3.Struts3D(k).IsActive(j) = False
                                    Next
                                End If

                                ' Splays are generated for each B-to-D cross strut just as for the
                                ' A-to-C ones, and are appended directly after their strut.
                                Dim ST As List(Of Strut3DD) = GenerateSplaysOnStrut(SplayOffset, STR3D(k), P3, SplayStrutIndex)

                                If ST IsNot Nothing Then
                                    STR3D.AddRange(ST)
                                End If
                            Next
                        End If

                    End If
                End If
            End If


        End Sub

    End Class

End Module
End Namespace
