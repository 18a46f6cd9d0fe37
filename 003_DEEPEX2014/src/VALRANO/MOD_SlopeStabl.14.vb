' Works out, for one soil-nail facing panel and each construction stage, the facing bending
' moments and shears, the nail-head plate checks, the plate capacities and a report table.
' CalculateBendingMomentsEtc first calls DetermineCriticalSpacings, which fills the shared
' per-nail, per-stage arrays Inail, ShALL, SvALL and MyAngV. It then turns each selected nail's
' head force into a soil pressure and moments, and keeps the governing values in MyBotLoads,
' MyTopLoads, VmaxXX and VmaxYY. The capacity routines fill BM_CheckXX and BM_CheckYY.
' GenerateResultTable and Mbishop_ResShear read these results, so they show meaningful values only
' after those routines have run for the stage.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports Microsoft.VisualBasic.ApplicationServices
Imports Clipper2Lib
Imports System.Text.Json
Imports Microsoft.Extensions.Logging
Imports System.Text.Encodings.Web
Imports System.Text.Unicode
Imports DEEPEX2014.MOD_SoilCodes
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_ConcreteSections
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SoilNailFacing




        ''' <summary>
        ''' Deep-copies a list of facings: F2 is emptied, then gets one new facing per element of
        ''' F1, and the per-item Copy overload fills it. Any exception, including one from a Nothing
        ''' list, is swallowed, so F2 can be left only partly filled.
        ''' </summary>
        Public Sub Copy(ByRef F1 As List(Of SoilNailFacing), ByRef F2 As List(Of SoilNailFacing))
            Try
                ' F2 is cleared before the empty check, so an empty F1 still leaves F2 empty
                ' rather than unchanged.
                F2.Clear()
                If F1.Count = 0 Then Exit Sub
                For i1 = 0 To F1.Count - 1
                    F2.Add(New SoilNailFacing(0))
                    ' The new element is added first so that F2(i1) exists when the per-item
                    ' overload writes into it; i1 stays aligned between the two lists.
                    Copy(F1(i1), F2(i1), False)
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Sets the plate capacities for every stage at once. Each stage's capacities are scaled by
        ''' Ratio1, then mirrored into both directions of BM_CheckXX and BM_CheckYY at the same
        ''' stage index.
        ''' </summary>
        Public Sub CalculateCapacitiesAllStages(ByRef iFacing As Integer,
                                                  ByRef DSindex As Integer,
                                                  ByRef MyC As MOD_ConcreteCode.ConcreteCode,
                                                 ByRef MC() As MOD_Materials.StructuralMaterial,
                                                  ByRef MREB() As MOD_Materials.StructuralMaterial,
                                                  ByRef MyI As MODprojectInfo.ProjectInformation,
                                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim jBot As Integer
            Dim jTop As Integer
            Dim ci As Integer = Me.SlabIndex
            ' The stage count comes from the upper bound of IsActive, so the local arrays cover
            ' stages 0 to maxStages and BM_CheckXX and BM_CheckYY must be at least that long.
            Dim maxStages As Integer = Me.IsActive.GetUpperBound(0)
            Dim MyLoads(maxStages) As MOD_Loads.BeamLoad
            Dim BeamCheckPlate As MOD_Concrete.Concrete_Check
            Dim BeamChecks(maxStages) As MOD_Concrete.Concrete_Check
            Dim I As Integer
            MyLoads(0).Mx = 1.0#
            BeamCheckPlate.Lx = 1
            BeamCheckPlate.Ly = 1
            For I = 0 To maxStages
                BeamChecks(I).Lx = 1.0
                BeamChecks(I).Lx = 1.0
                MyLoads(maxStages).Mx = 1.0#
            Next
            ' Ratio1 = 1 / (Bf × ConvDX), taken from the slab this facing points to through
            ' SlabIndex. For example, Bf = 1000 and ConvDX = 0.001 give Ratio1 = 1, and Bf = 2000
            ' gives 0.5.
            Dim Ratio1 = (1 / (P3.Slabs(ci).Bf * MyI.ConvDX))
            For I = 0 To maxStages
                'plate capacity

                BeamChecks(I).McapXbot *= Ratio1
                BeamChecks(I).McapXtop *= Ratio1
                ' The Y-direction capacities are copied from the X-direction ones, so the plate is
                ' given the same strength in both directions.
                BeamChecks(I).McapYbot = BeamChecks(I).McapXbot
                BeamChecks(I).McapYtop = BeamChecks(I).McapXtop
                BeamChecks(I).VcapX *= Ratio1
                BeamChecks(I).VcapY = BeamChecks(I).VcapX

                ' Results are stored per stage in the member checks, which GenerateResultTable and
                ' Mbishop_ResShear read later.
                BM_CheckXX(I).McapXbot = BeamChecks(I).McapXbot
                BM_CheckXX(I).McapXtop = BeamChecks(I).McapXtop
                BM_CheckXX(I).McapYbot = BeamChecks(I).McapYbot
                BM_CheckXX(I).McapYtop = BeamChecks(I).McapYtop
                BM_CheckXX(I).VcapX = BeamChecks(I).VcapX
                BM_CheckXX(I).VcapY = BeamChecks(I).VcapY


                BM_CheckYY(I).McapXbot = BeamChecks(I).McapXbot
                BM_CheckYY(I).McapXtop = BeamChecks(I).McapXtop
                ' In BM_CheckYY the Y-direction capacities are taken directly from the X values,
                ' so both check records end up identical.
                BM_CheckYY(I).McapYbot = BeamChecks(I).McapXbot
                BM_CheckYY(I).McapYtop = BeamChecks(I).McapXtop
                BM_CheckYY(I).VcapX = BeamChecks(I).VcapX
                BM_CheckYY(I).VcapY = BeamChecks(I).VcapY

            Next
        End Sub

        ''' <summary>
        ''' Single-stage form of CalculateCapacitiesAllStages. It uses one-element local arrays and
        ''' writes only slot MyN of BM_CheckXX and BM_CheckYY, leaving the other stages as they
        ''' were.
        ''' </summary>
        Public Sub CalculateCapacities(ByRef MyN As Integer,
                                       ByRef iFacing As Integer,
                                                 ByRef DSindex As Integer,
                                       ByRef MyC As MOD_ConcreteCode.ConcreteCode,
                                            ByRef MC() As StructuralMaterial,
                                              ByRef MREB() As MOD_Materials.StructuralMaterial,
                                            ByRef MyI As MODprojectInfo.ProjectInformation,
                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim jBot As Integer
            Dim jTop As Integer
            Dim ci As Integer = Me.SlabIndex
            Dim MyLoads(0) As MOD_Loads.BeamLoad
            Dim BeamCheckPlate As MOD_Concrete.Concrete_Check
            Dim BeamChecks(0) As MOD_Concrete.Concrete_Check
            Dim I As Integer
            MyLoads(0).Mx = 1.0#
            BeamCheckPlate.Lx = 1
            BeamCheckPlate.Ly = 1
            BeamChecks(0).Lx = 1.0
            ' With no parentheses, VB precedence evaluates this as (1 / Bf) * ConvDX. For example,
            ' Bf = 2 and ConvDX = 0.5 give 0.25, whereas the all-stages routine would give 1 / (2
            ' × 0.5) = 1.
            Dim Ratio1 = (1 / P3.Slabs(ci).Bf * MyI.ConvDX)
            'plate capacity


            BeamChecks(0).McapXbot *= Ratio1
            BeamChecks(0).McapXtop *= Ratio1
            BeamChecks(0).McapYbot = BeamChecks(0).McapXbot
            BeamChecks(0).McapYtop = BeamChecks(0).McapXtop
            BeamChecks(0).VcapX *= Ratio1
            BeamChecks(0).VcapY = BeamChecks(0).VcapX

            BM_CheckXX(MyN).McapXbot = BeamChecks(0).McapXbot
            BM_CheckXX(MyN).McapXtop = BeamChecks(0).McapXtop
            BM_CheckXX(MyN).McapYbot = BeamChecks(0).McapYbot
            BM_CheckXX(MyN).McapYtop = BeamChecks(0).McapYtop
            BM_CheckXX(MyN).VcapX = BeamChecks(0).VcapX
            BM_CheckXX(MyN).VcapY = BeamChecks(0).VcapY


            BM_CheckYY(MyN).McapXbot = BeamChecks(0).McapXbot
            BM_CheckYY(MyN).McapXtop = BeamChecks(0).McapXtop
            BM_CheckYY(MyN).McapYbot = BeamChecks(0).McapXbot
            BM_CheckYY(MyN).McapYtop = BeamChecks(0).McapXtop
            BM_CheckYY(MyN).VcapX = BeamChecks(0).VcapX
            BM_CheckYY(MyN).VcapY = BeamChecks(0).VcapY

        End Sub
        Public Sub CalculateCapacitiesFHWA(ByRef iNail As Integer, ByRef MyN As Integer)


        End Sub

        ''' <summary>
        ''' Returns the FHWA pressure correction factor for a facing slab of height SL.H. Permanent
        ''' facings get 1. Temporary facings get a value from 2 down to 1, chosen by height.
        ''' </summary>
        Public Function FHWA_ReturnCF(ByRef SL As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            'Temporary nail facing
            'Pressure correction factor
            'CF = 2 for h < 10'
            'h is in foot or m '
            Dim CF = 1.0#
            ' For permanent facings CF stays at its initial 1.0.
            If IsPermanent Then
            Else
                Dim h = SL.H
                ' h is rescaled from the project's unit system (MyI.UnitSystem, which is 1-based
                ' here) to the system at UnitConvert index 1, so the fixed limits 10 and 20 are
                ' compared in that system.
                h *= UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                If h <= 10 Then
                    CF = 2
                ElseIf h >= 20 Then
                    CF = 1
                Else
                    ' Between the limits, the factor comes from Find_VALinBetweenX using the end
                    ' points (10, 2) and (20, 1), so it meets both outer branches at h = 10 and h
                    ' = 20.
                    CF = Find_VALinBetweenX(h, 10, 2, 20, 1)
                End If
            End If

            Return CF
        End Function
        ''' <summary>
        ''' Returns the facing capacity in the form of FHWA equation 5.42A: CF × (Avn + Avm) / 265 ×
        ''' (Sh1 × h / Sv1) × MyFy. Inputs are first scaled by the Utemp factors, and the result is
        ''' converted to the force unit of unit system MyU.
        ''' </summary>
        Public Function FHWA_Equation5_42A(ByRef CF As Double,
                                           ByVal Sh1 As Double,
                                           ByVal Sv1 As Double,
                                           ByVal h As Double,
                                           ByVal MyFy As Double,
                                           ByVal Avn As Double,
                                           ByVal Avm As Double,
                                           ByRef Utemp As ModMain.UnitConversion,
                                           ByRef MyU As Integer) As Double
            Sh1 *= Utemp.L
            Sv1 *= Utemp.L
            h *= Utemp.L
            ' The reinforcement areas are per unit length; they are scaled by A / L of Utemp and
            ' then by 100 before they enter the formula.
            Avn *= Utemp.A / Utemp.L * 100.0#
            Avm *= Utemp.A / Utemp.L * 100.0#
            MyFy *= Utemp.fc
            ' Worked example after conversion: CF = 2, Avn + Avm = 0.53, Sh1 = Sv1 = 5, h = 0.5
            ' and MyFy = 60 give 2 × 0.53 / 265 = 0.004, times 5 × 0.5 / 5 = 0.5 gives 0.002, and
            ' times 60 gives 0.12.
            Dim Fnormal = CF * (Avn + Avm) / 265.0# * (Sh1 * h / Sv1) * MyFy
            ' F is the ratio of the force factors at index 1 and index MyU − 1, so the result
            ' comes back in the caller's unit system.
            Dim F = UnitConvert(1).F / UnitConvert(MyU - 1).F
            Fnormal *= F
            Return Fnormal
        End Function
        ''' <summary>
        ''' Companion of FHWA_Equation5_42A with the same unit handling and final conversion. It
        ''' takes the horizontal reinforcement areas Ahn and Anm.
        ''' </summary>
        Public Function FHWA_Equation5_42b(ByRef CF As Double,
                                           ByVal Sh1 As Double,
                                           ByVal Sv1 As Double,
                                           ByVal h As Double,
                                           ByVal MyFy As Double,
                                           ByVal Ahn As Double,
                                           ByVal Anm As Double,
                                           ByRef Utemp As ModMain.UnitConversion,
                                           ByRef MyU As Integer) As Double
            Sh1 *= Utemp.L
            Sv1 *= Utemp.L
            h *= Utemp.L
            Ahn *= Utemp.A / Utemp.L * 100.0#
            Anm *= Utemp.A / Utemp.L * 100.0#
            MyFy *= Utemp.fc
            ' Same form as 5.42A, but with horizontal reinforcement areas and s.v / s.h.
            Dim Fnormal = CF * (Ahn + Anm) / 265.0# * (Sv1 * h / Sh1) * MyFy
            Dim F = UnitConvert(1).F / UnitConvert(MyU - 1).F
            Fnormal *= F
            Return Fnormal

        End Function

        Public Sub GenerateResultTable(ByRef S(,) As String, ByRef DS As DesignSection)
            Dim I, j As Integer
            Dim U As String = " (" + DS.ProjectInfo.UnitM + "/" + DS.ProjectInfo.UnitL + ")"
            Dim S2 As String
            Dim n As Integer
            Dim maxStages As Integer = Me.IsActive.GetUpperBound(0)
            ' ReDim discards any previous content of S, so S starts empty; its bounds are (0..11,
            ' 0..maxStages+1).
            ReDim S(11, maxStages + 1)
            S(0, 0) = "Stage"
            S(1, 0) = "Lh (" + DS.ProjectInfo.UnitL + ")"
            S(2, 0) = "Lv (" + DS.ProjectInfo.UnitL + ")"
            S(3, 0) = "Mxx.Nail(Bot)" + U
            S(4, 0) = "Mxx.Span(Top)" + U
            S(5, 0) = "Myy.Nail(Bot)" + U
            S(6, 0) = "Myy.Span(Top)" + U
            S(7, 0) = "Mcap.Nail(Bot)" + U
            S(8, 0) = "Mcap.Span(Top)" + U
            S(9, 0) = "Vxx" + U
            S(10, 0) = "Vyy" + U
            S(11, 0) = "Vcap" + U
            For I = 0 To maxStages
                ' n runs one ahead of I, because column 0 holds the row labels.
                n += 1
                S(0, n) = CStr(I)
                ' Inactive stages are marked "N/A"; active stages without a slope-stability result
                ' are marked "N/C".
                If Not IsActive(I) Then
                    S2 = "N/A"
                Else
                    ' Whether a stage has been calculated is read from the first staging entry,
                    ' DS.Staging(0), for every stage I.
                    If DS.Staging(0).S(I).SlopeStabIsCalculated Then
                        S(1, n) = CStr(Sh(I))
                        S(2, n) = CStr(Sv(I))
                        S(3, n) = CStr(Math.Round(Me.MyBotLoads(I).Mx, 3))
                        S(4, n) = CStr(Math.Round(Me.MyTopLoads(I).Mx, 3))
                        S(5, n) = CStr(Math.Round(Me.MyBotLoads(I).Myy, 3))
                        S(6, n) = CStr(Math.Round(Me.MyTopLoads(I).Myy, 3))
                        S(7, n) = CStr(Math.Round(Me.BM_CheckXX(I).McapXbot, 3))
                        S(8, n) = CStr(Math.Round(Me.BM_CheckXX(I).McapXtop, 3))
                        S(9, n) = CStr(Math.Round(Me.VmaxXX(I), 3))
                        S(10, n) = CStr(Math.Round(Me.VmaxYY(I), 3))
                        S(11, n) = CStr(Math.Round(Me.BM_CheckXX(I).VcapX, 3))
                        ' Continue For skips the marker fill below, so only stages without results
                        ' reach it.
                        Continue For
                    Else
                        S2 = "N/C"
                    End If

                End If
                ' Every data row of the column gets the same marker text.
                S(1, n) = S2
                S(2, n) = S2
                S(3, n) = S2
                S(4, n) = S2
                S(5, n) = S2
                S(6, n) = S2
                S(7, n) = S2
                S(8, n) = S2
                S(9, n) = S2
                S(10, n) = S2
                S(11, n) = S2
            Next

        End Sub

        ''' <summary>
        ''' Builds the string table for all stages and passes it with UpdateHeader to
        ''' GenerateGridFromString to fill the grid.
        ''' </summary>
        Public Sub GenerateDataGridAllStages(ByRef D As DataGridView, ByRef UpdateHeader As Boolean, ByRef DS As DesignSection)
            Dim S(,) As String
            GenerateResultTable(S, DS)
            GenerateGridFromString(D, S, UpdateHeader, False)

        End Sub

        ''' <summary>
        ''' Resisting shear this facing adds along sliding surface S at stage MyN. Each intersection
        ''' point of the surface adds VcapX × its distance from SLP. The function returns 0 if the
        ''' facing is inactive, is excluded from shear capacity, or has no intersections.
        ''' </summary>
        Public Function Mbishop_ResShear(ByRef S As SlidingSurface, ByRef MyN As Integer, ByRef SLP As SlopePoint) As Double
            Dim I As Integer
            ' Any runtime error jumps to L1, so the function returns whatever sum it had reached
            ' so far.
            On Error GoTo L1
            If Not Me.IsActive(MyN) Then
                Exit Function
            End If
            If Not Me.IncludeInShearCap(MyN) Then Exit Function
            'Get intersection points
            Dim IntP() As Dpoint
            ' IncludeInSlidingSurface replaces IntP. A Nothing result means there is no
            ' intersection to count.
            IncludeInSlidingSurface(S, MyN, IntP)
            If IntP Is Nothing Then Exit Function


            For I = 0 To UBound(IntP)
                ' Example: VcapX = 20 with points 0.5 and 1.5 away from SLP gives 20 × 0.5 + 20 ×
                ' 1.5 = 40.
                Dim LangthInSlide = Math.Sqrt((SLP.X - IntP(I).X) ^ 2 + (SLP.Y - IntP(I).Y) ^ 2)
                Mbishop_ResShear += Me.BM_CheckXX(MyN).VcapX * LangthInSlide
            Next

L1:
        End Function
        ''' <summary>
        ''' Tests the slice segments of sliding surface S, from (Xs1, Zs1) to (Xs2, Zs2), through
        ''' L.PathLineIntersections, collecting the results in Pint. Consecutive points with equal X
        ''' are then removed. With On Error Resume Next, errors do not stop the routine and Pint
        ''' keeps what it had.
        ''' </summary>
        Public Sub IncludeInSlidingSurface(ByRef S As SlidingSurface, ByRef MyN As Integer, ByRef Pint() As Dpoint)
            On Error Resume Next
            ' Pint is reset first, so a surface with no intersections leaves it as Nothing for the
            ' caller to test.
            Pint = Nothing

            Dim I As Integer
            Dim N As Integer = S.Slices.GetUpperBound(0)
            Dim P1 As Dpoint
            P1.X = S.Slices(I).Xs1
            P1.Y = S.Slices(I).Zs1

            Dim P2 As Dpoint
            P2.X = S.Slices(I).Xs2
            P2.Y = S.Slices(I).Zs2

            ' The loop stops one short of the last slice, which is handled after it.
            For I = 0 To N - 1
                P1.X = S.Slices(I).Xs1
                P1.Y = S.Slices(I).Zs1
                P2.X = S.Slices(I).Xs2
                P2.Y = S.Slices(I).Zs2
                L.PathLineIntersections(P1, P2, Pint, False)
            Next
            I = N
            P1.X = S.Slices(I).Xs1
            P1.Y = S.Slices(I).Zs1
            ' The last slice is tested with its end X moved by 0.01. When S has a single slice (N
            ' = 0), the loop does not run and this is the only test.
            P2.X = S.Slices(I).Xs2 + 0.01
            P2.Y = S.Slices(I).Zs2
            L.PathLineIntersections(P1, P2, Pint, False)
            If Pint IsNot Nothing Then
                If Pint.GetUpperBound(0) > 0 Then
                    N = Pint.GetUpperBound(0)
                    For I = N To 1 Step -1
                        If Pint(I).X = Pint(I - 1).X Then
                            Array_RemoveItem(Pint, I)
                        End If
                    Next
                End If
            End If
        End Sub 'IncludeInSlidingSurface
        ''' <summary>
        ''' For stage MyN, picks the nails that are connected to facing MyIndex and active in that
        ''' stage. It records their horizontal spacing from each nail's S value, derives each nail's
        ''' vertical spacing from nail elevations and the first and last points of L.PT, and stores
        ''' the facing angle at each nail's elevation.
        ''' </summary>
        Public Sub DetermineCriticalSpacings(ByRef MyN As Integer,
                                                 ByRef DS As DesignSection,
                                                 ByRef MyIndex As Integer)

            ' Without the Inail table nothing is recorded, and the callers keep their previous
            ' spacings.
            If Me.Inail Is Nothing Then Exit Sub
            Dim I As Integer, j As Integer


            ' Inail, ShALL and SvALL are indexed by nail number, so they need at least
            ' DS.SoilNails.Count rows.
            Dim N As Integer = DS.SoilNails.Count - 1
            Dim OK As Boolean
            Dim Ratio As Double

            Dim SvALL() As Double, ELone() As Double
            Dim NailIdx() As Integer

            Dim iNail_Max As Integer = -1
            'Find nails on the current facing
            For I = 0 To N
                OK = False
                If DS.SoilNails(I).ConnectToFacing Then
                    If DS.SoilNails(I).IsActive(MyN) And DS.SoilNails(I).FacingIndex = MyIndex Then OK = True
                End If
                ' Every nail gets an Inail flag for this stage, so a nail from an earlier call
                ' that no longer qualifies is cleared.
                Inail(I, MyN) = OK
                If OK Then
                    Me.ShALL(I, MyN) = DS.SoilNails(I).S
                    iNail_Max += 1
                    ' The local arrays grow one element at a time. NailIdx maps each local
                    ' position back to the nail index in DS.SoilNails.
                    ReDim Preserve NailIdx(iNail_Max)
                    ReDim Preserve SvALL(iNail_Max)
                    ReDim Preserve ELone(iNail_Max)
                    NailIdx(iNail_Max) = I
                    ELone(iNail_Max) = DS.SoilNails(I).Z
                Else
                    ' −1 marks nails not on this facing in both spacing tables.
                    Me.ShALL(I, MyN) = -1
                    Me.SvALL(I, MyN) = -1
                End If
            Next
            If iNail_Max >= 1 Then
                'Sort by z position
                For I = 0 To iNail_Max - 1
                    For j = I + 1 To iNail_Max
                        If ELone(I) < ELone(j) Then
                            SwapValues(ELone(I), ELone(j))
                            SwapValues(NailIdx(I), NailIdx(j))
                        End If
                    Next
                Next


                ' This SvALL is the local array, not Me.SvALL. Example: L.PT(0).Y = 10, nails at z
                ' = 8, 5 and 3, and a last point at Y = 0 give 3, 2 and 3. The top nail takes the
                ' larger of its 2 to the top and its 3 to the next nail, and the middle one takes
                ' its 2 to the next nail.
                SvALL(0) = L.PT(0).Y - ELone(0)
                For I = 0 To iNail_Max - 1
                    SvALL(I) = Math.Max(SvALL(I), ELone(I) - ELone(I + 1))
                Next
                ' The lowest nail starts from the spacing above it and takes the larger of that
                ' and its distance to the last point of L.PT.
                I = iNail_Max
                SvALL(I) = SvALL(I - 1)
                SvALL(I) = Math.Max(SvALL(I), ELone(I) - L.PT(L.PT.GetUpperBound(0)).Y)

            ElseIf iNail_Max = 0 Then
                ' A single nail on the facing takes the full height between the first and last
                ' points of L.PT.
                SvALL(0) = L.PT(0).Y - L.PT(L.PT.GetUpperBound(0)).Y
            Else
            End If
            If iNail_Max >= 0 Then
                For I = 0 To iNail_Max
                    ' Results are written back by original nail index into the member tables,
                    ' together with the facing angle from AngleFromVerticalAtEL.
                    Me.SvALL(NailIdx(I), MyN) = SvALL(I)
                    Me.MyAngV(NailIdx(I), MyN) = AngleFromVerticalAtEL(ELone(I))
                Next
            End If

        End Sub


        ''' <summary>
        ''' Main per-stage calculation for the facing. It refreshes the spacings, chooses a
        ''' structural factor of safety, and turns each selected nail's head force into a soil
        ''' pressure on the facing. From that pressure it derives span and nail-zone moments and
        ''' shears, keeps the governing values, and checks each nail's head plate for bending and
        ''' punching. It ends with DetermineStressRatios.
        ''' </summary>
        Public Sub CalculateBendingMomentsEtc(ByRef MyN As Integer,
                                                  ByRef DS As DesignSection,
                                                  ByRef MyIndex As Integer,
                                                  ByRef tempUserCode As General_SoilCode,
                                                  ByRef UseSlopeCodeB As Boolean,
           ByRef SL As SlidingSurface,
                          ByRef SS As SlopeSearch,
                          ByRef UserSoilCase1 As Integer,
                          ByRef OptUseFheadMobilized As Boolean,
                  ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                                             ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim N As Integer
            'determine spacing, and shear area
            DetermineCriticalSpacings(MyN, DS, MyIndex)

            'Vertical load
            Me.MyTopLoads(MyN).Mx = 0
            ' The stage's moment envelopes and stress checks are zeroed before the nail loop. The
            ' loop then only lowers the bottom moments and raises the top moments, so the
            ' governing values start from 0.
            Me.MyTopLoads(MyN).Myy = 0
            'H Load
            Me.MyBotLoads(MyN).Mx = 0
            Me.MyBotLoads(MyN).Myy = 0
            Me.BM_CheckXX(MyN).StressCheckM = 0
            Me.BM_CheckYY(MyN).StressCheckM = 0

            Dim SlopeCodeFlag As Boolean
            ' Without the Inail table, only the stress ratios are refreshed, from the zeroed
            ' loads.
            If Me.Inail Is Nothing Then
                DetermineStressRatios(MyN)
                Exit Sub
            End If
            ' N follows the first dimension of Inail, which matches the nail count used in
            ' DetermineCriticalSpacings.
            N = Me.Inail.GetUpperBound(0)
            Dim MOMT1A(N) As Double, MOMT2A(N) As Double, VshH(N) As Double, VshV(N) As Double

            Dim TEMPS(N) As Double, TEMPB1(N) As Double, TEMPLV(N) As Double

            Dim Rat As Double
            Dim Tabspace As String = vbTab
            Dim GeneralText As String
            Dim CountNails As Integer
            Dim I As Integer
            ' CountNails counts the nails selected for this stage.
            For I = 0 To N
                If Not Me.Inail(I, MyN) Then Continue For
                CountNails += 1
            Next


            ' The factor of safety defaults to the stage's FS_STR_Wall. It is replaced only when
            ' the chosen code enables a facing-specific factor; permanent and temporary facings
            ' take different code values.
            Dim FStemp As Double = DS.Staging(0).S(MyN).FS_STR_Wall
            If Not UseSlopeCodeB Then
                If tempUserCode.S(0).UseFS_STR_SoinNailFacing Then
                    If IsPermanent Then
                        FStemp = tempUserCode.S(0).FS_STR_SoilNailFacingPermanent
                        GeneralText = "Permanent soil nail, from design approach FS = " + CStr(Math.Round(FStemp, 3))
                    Else
                        'Temporary soil nails
                        FStemp = tempUserCode.S(0).FS_STR_SoilNailFacing
                        GeneralText = "Temporary soil nail, from design approach FS = " + CStr(Math.Round(FStemp, 3))
                    End If
                End If
            Else
                Dim N2 = 0
                Dim UseSlopeCode As New General_SoilCode(N2)
                ' With UseSlopeCodeB, the code case comes from ReturnSlopeCodeCase for this stage,
                ' wrapped in a one-case General_SoilCode.
                UseSlopeCode.S(0) = ReturnSlopeCodeCase(MyN, tempUserCode, UserSoilCase1, DS, SS, SlopeCodeFlag)
                If UseSlopeCode.S(0).UseFS_STR_SoinNailFacing Then
                    If IsPermanent Then
                        FStemp = UseSlopeCode.S(0).FS_STR_SoilNailFacingPermanent
                        GeneralText = "Permanent soil nail, from slope stability design approach FS = " + CStr(Math.Round(FStemp, 3))
                    Else
                        'Temporary soil nails
                        FStemp = UseSlopeCode.S(0).FS_STR_SoilNailFacing
                        GeneralText = "Temporary soil nail, from slope stability design approach FS = " + CStr(Math.Round(FStemp, 3))
                    End If

                End If
            End If

            ' The factor is never taken below 1.0, so a code value of 0.8 becomes 1.0.
            FStemp = Math.Max(FStemp, 1.0#)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Tabspace + GeneralText)
            ' The factor used is stored per stage, because the moments and plate loads below are
            ' all multiplied by it.
            Me.FS_STR(MyN) = FStemp

            For I = 0 To N
                If Not Me.Inail(I, MyN) Then Continue For
                'For each nail, get the factored nail load:
                GeneralText = Tabspace + "* Soil nail " + CStr(I) + ", bearing capacity and other checks, nail at z= " + CStr(Math.Round(DS.SoilNails(I).Z, 3)) + P3.GeneralInfo.UnitL + ", stage " + CStr(MyN)
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(GeneralText)

                'Get ratio RAT1 for design axial force at head:
                Rat = ReturnNailFacingRatio(Me.ShALL(I, MyN), Me.SvALL(I, MyN), MyIndex) 'RAT1=<=1
                ' FxMAX is the largest nail force for this stage; RAT1 from ReturnNailFacingRatio
                ' reduces it to the head force.
                Dim FnailTemp As Double = DS.SoilNails(I).FxMAX(MyN)

                'Calculate factored normal soil pressure on back of horizontal facing
                'QuayWall has Slope Stability available. It balances factored actions and unfactored resistance.
                'This is equal to unfactored actions and factored resistance. Factored resistance may be calculated by either
                'load resistance factored or partial factored methodology.
                'Both methodologies give the same results.
                'This does not give the flexibility to include different partial material factors for each Soil Nail
                'Therefore Phi/Phi does not work


                GeneralText = Tabspace + " RAT1 = Nail force at head/Max force along nail = " + CStr(Math.Round(Rat, 3))
                ' The mobilized force from slope stability replaces FxMAX and is used in full at
                ' the head.
                If OptUseFheadMobilized Then
                    'Overwite Fnail with mobilized force from slope stability
                    FnailTemp = DS.SoilNails(I).SFdistributeMOB(0, MyN)
                    Rat = 1
                    GeneralText = Tabspace + " RAT1 = 1 because analysis uses mobilized force from slope stability" + vbNewLine
                End If


                'Calculate normal force, in direction of facing so we can calculate the soil bearing pressure close to the nail"

                GeneralText = GeneralText + Tabspace + " Design axial force at head FXmaxDesign = " + CStr(Math.Round(FnailTemp, DS.ProjectInfo.RoundF)) + DS.ProjectInfo.UnitF
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(GeneralText)

                ' Example: FxMAX = 100 and RAT1 = 0.8 give a head force of 80.
                Me.FnailInt(I, MyN) = FnailTemp * Rat
                GeneralText = Tabspace + " Fnail.head = Fnail.max x RAT1 = " + CStr(Math.Round(FnailTemp, 3)) + " x " + CStr(Math.Round(Rat, 3)) + " = " + CStr(Math.Round(Me.FnailInt(I, MyN), 3)) + P3.GeneralInfo.UnitF
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(GeneralText)

                GeneralText = Tabspace + "* Soil nail horizontal spacing s.h= " + CStr(Math.Round(ShALL(I, MyN), 3)) + P3.GeneralInfo.UnitL + " , vertical spacing s.v= " + CStr(Math.Round(SvALL(I, MyN), 3)) + P3.GeneralInfo.UnitL
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(GeneralText)
                'The Normal FORCE
                'This only needs to be calculated once for Unfactored and Factored

                Me.FnailNormal(I, MyN) = Me.FnailInt(I, MyN) * Math.Abs(Math.Cos(DS.SoilNails(I).Angle * Math.PI / 180.0# - Me.MyAngV(I, MyN)))
                ' The nail angle is in degrees and MyAngV in radians, so only the nail angle is
                ' converted. Example: head force 100 at 15° against a vertical plate (0) gives a
                ' normal force of 100 × cos 15° ≈ 96.6. With s.v = s.h = 1.5 the pressure is 96.6
                ' / 2.25 ≈ 42.9.
                Me.PaNail(I, MyN) = Me.FnailNormal(I, MyN) / (Me.SvALL(I, MyN) * Me.ShALL(I, MyN))
                GeneralText = Tabspace + "*Calculate normal force, in direction of facing so we can calculate the soil bearing pressure close to the nail" + vbNewLine
                GeneralText = GeneralText + Tabspace + Tabspace + " Angle nail Angle= " + CStr(Math.Round(DS.SoilNails(I).Angle, 3)) + "deg, Plate angle AngVplate= " + CStr(Math.Round(Me.MyAngV(I, MyN) * 180 / Math.PI)) + "deg" + vbNewLine
                GeneralText = GeneralText + Tabspace + Tabspace + " Fnail.normal = Fnail.head x Abs(Cos(Angle - AngVplate)) = " + CStr(Math.Round(Me.FnailNormal(I, MyN), 3)) + P3.GeneralInfo.UnitF + vbNewLine
                GeneralText = GeneralText + Tabspace + Tabspace + " Normal soil pressure Pa.nail= Fnail.normal/ (Vertical spacing s.v x horizontal spacing s.h) = " + CStr(Math.Round(Me.PaNail(I, MyN), 3)) + P3.GeneralInfo.UnitS + vbNewLine
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(GeneralText)

                'Wall Facing Element Analysis
                'Q2 For each Facing Element, determine number of nails directly supporting Plate, and not at additional supports
                'Q3 Determine direction of maximum span
                'Q4 for each, get plate load

                Me.CF(I, MyN) = Me.FHWA_ReturnCF(P3.Slabs(DS.SoilNails(I).FacingIndex), DS.ProjectInfo)
                ' CF comes from the slab of the facing the nail points to, so the factor depends
                ' on that slab's height and on IsPermanent.
                GeneralText = Tabspace + "* Pressure correction factor according to FHWA CF= " + CStr(Math.Round(Me.CF(I, MyN), 3))
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(GeneralText)

                ' TEMPS is half the smaller spacing; 2 × min / 4 = min / 2.
                TEMPS(I) = 2.0# * Math.Min(Me.SvALL(I, MyN), Me.ShALL(I, MyN)) / 4 'End sine
                ' Elim = (s - Bplate) / 2
                TEMPLV(I) = (Me.SvALL(I, MyN) - P3.BearingPlates(DS.SoilNails(I).PlateIndex).B * DS.ProjectInfo.ConvDX)
                ' The clear spans are each spacing minus the bearing plate width B, converted with
                ' ConvDX. Example: s = 1.5 and B × ConvDX = 0.3 give 1.2.
                TEMPB1(I) = (Me.ShALL(I, MyN) - P3.BearingPlates(DS.SoilNails(I).PlateIndex).B * DS.ProjectInfo.ConvDX)

                ' Simple-span moment over the clear span, reduced by CF. Example: Pa = 40, s.h =
                ' 1.5, clear span 1.2 and CF = 2 give 40 × 1.5 × 1.44 / 8 / 2 = 5.4.
                MOMT1A(I) = Me.PaNail(I, MyN) * Me.ShALL(I, MyN) * TEMPLV(I) ^ 2 / 8 / Me.CF(I, MyN)

                MOMT2A(I) = Me.PaNail(I, MyN) * Me.SvALL(I, MyN) * TEMPB1(I) ^ 2 / 8 / Me.CF(I, MyN)
                'Now take account of ends
                VshH(I) = Me.PaNail(I, MyN) * TEMPLV(I) / 2 ' Pa * max 
                ' The shear at each end of the clear span is half the span load: 40 × 1.2 / 2 =
                ' 24.
                VshV(I) = Me.PaNail(I, MyN) * TEMPB1(I) / 2 ' Pa * max 
                Me.VshearH(I, MyN) = VshH(I)
                Me.VshearV(I, MyN) = VshV(I)
                ' The stage's shear maxima hold the largest end shear of all nails processed for
                ' this stage.
                Me.VmaxXX(MyN) = Math.Max(VshH(I), Me.VmaxXX(MyN))
                Me.VmaxYY(MyN) = Math.Max(VshV(I), Me.VmaxYY(MyN))




                'Send Moments to Load
                'Now get span and nail moments.

                MVmaxNail(I, MyN) = -0.7 * MOMT1A(I) / TEMPS(I) * FStemp  'Mpos = 0.5 * Mneg
                ' Continuing the example with TEMPS = 0.75 and FS = 1, the nail-zone moment is
                ' −0.7 × 5.4 / 0.75 = −5.04 and the span moment is 0.52 × 7.2 = 3.744.
                MVmaxSpan(I, MyN) = 0.52 * MOMT1A(I) / TEMPS(I) * FStemp

                MHmaxNail(I, MyN) = -0.7 * MOMT2A(I) / TEMPS(I) * FStemp 'Mpos = 0.5 * Mneg
                MHmaxSpan(I, MyN) = 0.52 * MOMT2A(I) / TEMPS(I) * FStemp 'Mpos = 0.5 * Mneg

                ' The bottom loads keep the most negative nail-zone moment, and Sv records the
                ' vertical spacing of the nail that set it.
                If MVmaxNail(I, MyN) < Me.MyBotLoads(MyN).Myy Then
                    Me.MyBotLoads(MyN).Myy = Math.Min(MVmaxNail(I, MyN), Me.MyBotLoads(MyN).Myy)
                    Me.Sv(MyN) = Me.SvALL(I, MyN)
                End If
                If MHmaxNail(I, MyN) < Me.MyBotLoads(MyN).Mx Then
                    Me.MyBotLoads(MyN).Mx = Math.Min(MHmaxNail(I, MyN), Me.MyBotLoads(MyN).Mx)
                    Me.Sv(MyN) = Me.SvALL(I, MyN)
                End If
                ' The top loads keep the largest span moment, and Sh records the horizontal
                ' spacing of the nail that set it.
                If MVmaxSpan(I, MyN) > Me.MyTopLoads(MyN).Myy Then
                    Me.MyTopLoads(MyN).Myy = Math.Max(MVmaxSpan(I, MyN), Me.MyTopLoads(MyN).Myy)
                    Me.Sh(MyN) = Me.ShALL(I, MyN)
                End If
                If MHmaxSpan(I, MyN) > Me.MyTopLoads(MyN).Mx Then
                    Me.MyTopLoads(MyN).Mx = Math.Max(MHmaxSpan(I, MyN), Me.MyTopLoads(MyN).Mx)
                    Me.Sh(MyN) = Me.ShALL(I, MyN)
                End If

                ' The unfactored head force is stored on the nail for this stage.
                DS.SoilNails(I).Fhead(MyN) = Me.FnailInt(I, MyN)
                'Calculate nail pressure, RAT.Plate and RAT.SteelHead
                'We need to know the bending moment on the plate for both factored and unfactored cases
                'Circular and rectangular plate
                'We have lost the phi load, doesn't matter provided FSc FSM FSV is set by the code
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(Tabspace + "* Calculate bending moment on head plate for nail " + CStr(I))
                'THE FOLLOWING ALSO COUNTS FSa
                DS.SoilNails(I).PlateBendingM(MyN) = P3.BearingPlates(DS.SoilNails(I).PlateIndex).PlateBendingFromR(Me.FnailInt(I, MyN), DS.ProjectInfo, GeneralText) * FStemp
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(GeneralText)
                ' The plate bending ratio is demand over strength. A zero strength gives 100, so
                ' that plate reads as far over capacity.
                If DS.SoilNails(I).PlateBendingStrength(MyN) <> 0 Then
                    DS.SoilNails(I).PlateRATM(MyN) = DS.SoilNails(I).PlateBendingM(MyN) / DS.SoilNails(I).PlateBendingStrength(MyN)
                Else
                    DS.SoilNails(I).PlateRATM(MyN) = 100.0#
                End If

                ' Shear punching is handled by quaywall. 
                ' First increase Fn.head by load factors 
                If DS.SoilNails(I).PlateBearingStrengthSTR(MyN) <> 0 Then
                    ' The punching load is the factored force FXmaxDesign × FS, less the pressure
                    ' CF × Pa acting on the punching area, whose area is converted with ConvDX².
                    ' It uses FnailTemp rather than the RAT1-reduced head force.
                    Dim NetPunching = FnailTemp * FStemp - CF(I, MyN) * PaNail(I, MyN) * DS.SoilNails(I).PlatePunchingArea(MyN) * DS.ProjectInfo.ConvDX ^ 2
                    GeneralText = Tabspace + "* Calculate design factored load on soil nail head for bearing checks, with FS= " + CStr(FStemp) + vbNewLine
                    GeneralText = GeneralText + Tabspace + Tabspace + "* Plate punching area = " + CStr(Math.Round(DS.SoilNails(I).PlatePunchingArea(MyN), DS.ProjectInfo.RoundA)) + DS.ProjectInfo.UnitA + vbNewLine
                    GeneralText = GeneralText + Tabspace + Tabspace + " Net punching load Fnet.p= FXmaxDESIGN x FS - CF x PaNail * PlatePunchingArea * (unit conversion) ^ 2 = " + CStr(Math.Round(NetPunching, DS.ProjectInfo.RoundF)) + DS.ProjectInfo.UnitF
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(GeneralText)

                    ' RAT.P is computed only when the bearing strength is non-zero; otherwise the
                    ' value from before is kept.
                    DS.SoilNails(I).PlateRATP(MyN) = NetPunching / DS.SoilNails(I).PlateBearingStrengthSTR(MyN)
                    GeneralText = Tabspace + "* Punching shear capacity ratio RAT.P = Fnet.p / Punching bearing = " + CStr(Math.Round(NetPunching, 3)) + "/" + CStr(Math.Round(DS.SoilNails(I).PlateBearingStrengthSTR(MyN), 3)) + " = " + CStr(Math.Round(DS.SoilNails(I).PlateRATP(MyN), 3)) + vbNewLine
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG(GeneralText)
                End If

            Next I

            'Facing RAT= max value or Me.BM_Check.StressCheckM(i, MyN)
            DetermineStressRatios(MyN)
        End Sub

    End Class
End Module
End Namespace
