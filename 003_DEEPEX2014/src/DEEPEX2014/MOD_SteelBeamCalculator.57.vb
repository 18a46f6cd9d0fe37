' Searches for a lighter steel section that still passes the code check for one member. It either
' generates round pipe sizes over a grid of diameters and wall thicknesses, or scans sections
' loaded from the steel member database. Both routines build parallel arrays of candidate
' sections, per-candidate loads and per-candidate check settings copied from the caller's member,
' and run them all through Analyze_SteelBeamsMultiple. They keep the candidates whose StressCheck
' lies in (0, 1] and sort that short list with SortListRedesignList. The chosen candidate then
' overwrites the caller's section and beam check through ByRef parameters and True is returned;
' when none passes, those parameters are left unchanged and False comes back.
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics.Random
Imports MathNet.Numerics.Interpolation
Imports System
Imports System.Data.Common

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator

        ''' <summary>
        ''' Generates round pipe candidates, checks them all and lets the user pick one from the
        ''' passing list shown in FRM_OptimizeSlabsSelect. With KeepSameRadius the diameter stays at
        ''' MyS.D and only the wall thickness varies from Tmin to Tmax; otherwise every diameter
        ''' from Dmin to Dmax is paired with every thickness. Returns True only after a selection
        ''' has been copied into MyS and MyB.
        ''' </summary>
        Function Optimize_Steel_Pipe(ByRef MyS As MOD_SteelBeams.SteelBeam,
                                   ByRef MyL As MOD_Loads.BeamLoad,
                                   ByRef MyB As MOD_SteelBeams.Beam_Check,
                                   ByRef MyResult As String,
                                   ByRef MyC As MOD_SteelCodes.Steel_Code,
                                   KeepSameRadius As Boolean,
                                   KeepWithinLimits As Boolean,
                                   Dmax As Double,
                                   Dmin As Double,
                                   DR As Double,
                                   Tmin As Double,
                                   Tmax As Double,
                                   DT As Double,
                                   ByRef MyU As Integer,
                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                   ByRef SteelMatIndex As Integer,
                                   ByRef FS_DL As Double,
                                   tempDir As String,
                                   JobName As String,
                                   ByRef Steel() As MOD_Materials.StructuralMaterial) As Boolean

            Dim i, k, b As Integer
            Dim SteelName2(), SteelName3(), SteelName4() As String
            Dim Height(), Weight(), PlateThickness(), Area(), SteelMatName() As Double
            Dim IsValid() As Boolean
            Dim MatIndex2() As Integer
            Dim MyL_view() As MOD_Loads.BeamLoad
            Dim NewNumber As String
            Dim OPT_found_check As Boolean = False
            Dim D, tp As Double
            ' Converts a cross-sectional area into the weight stored in W. The value set here is
            ' used for MyU below 2; the block that follows rescales it for other unit systems
            ' through ConvLD squared and the ratio of the W entries of UnitConvert.
            Dim ppPerAfactor As Double = 3.4027777777777777
            Dim MyUnit As ModMain.UnitConversion
            MyUnit = Nothing
            If MyU >= 2 Then
                ppPerAfactor = 222.46
                ppPerAfactor /= 0.028316846592000004
                ppPerAfactor /= System.Math.Pow(MyI.ConvLD, 2)
                ppPerAfactor *= 0.00980665 * UnitConvert(1).W / UnitConvert(MyI.UnitSystem - 1).W
            End If
            ' MyUnit is only created for MyU of 2 or more; its Dx is read below only when MyU
            ' exceeds 2, so it is never used while still Nothing.
            If MyU >= 2 Then
                MyUnit = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
            End If
            Dim Step_Index As Integer = -1

            ' A For loop with Step 0 never advances, so a zero thickness step is replaced by a
            ' default: 1/8 for MyU = 1, otherwise 1/4, further scaled by MyUnit.Dx when MyU is
            ' above 2.
            If DT = 0 Then
                If MyU = 1 Then
                    DT = 1 / 8
                Else
                    DT = 1 / 4
                    If MyU > 2 Then DT *= MyUnit.Dx
                End If
            End If
            ' A zero DR would likewise stop the diameter loops, so the range is covered from
            ' Dmin to Dmax in one step instead.
            If DR = 0 Then DR = Math.Max(Dmax - Dmin, DT)

            Dim MyBeam_view() As MOD_SteelBeams.SteelBeam
            Dim MyBeamCheck_view() As MOD_SteelBeams.Beam_Check
            Dim MatIndex_view() As Integer
            Dim DESIndexArray() As Integer
            Dim DESArray() As String
            Dim Length_Yuan() As String
            Dim Yuan() As Boolean
            Dim MyXML_results() As MOD_XmlResults.MyXML_Result
            ' A first pass runs the same loops as the fill pass only to count grid points, so
            ' Step_Index ends as the last array index. Example: D from 8 to 12 with DR = 4 and tp
            ' from 0.25 to 0.5 with DT = 0.125 gives 2 × 3 = 6 points and Step_Index = 5. The fill
            ' loops must keep identical bounds and steps or k runs past the arrays; if Tmin
            ' exceeds Tmax, Step_Index stays -1 and the arrays are empty.
            If KeepSameRadius = False Then
                For D = Dmin To Dmax Step DR
                    For tp = Tmin To Tmax Step DT
                        Step_Index += 1
                    Next
                Next
            Else
                For tp = Tmin To Tmax Step DT
                    Step_Index += 1
                Next
            End If

            ' Every per-candidate array shares the same index k, so all are sized together; ReDim
            ' Preserve on arrays that are still Nothing simply creates them.
            ReDim MyBeam_view(Step_Index), MyBeamCheck_view(Step_Index), MatIndex_view(Step_Index), DESIndexArray(Step_Index), DESArray(Step_Index)
            ReDim Preserve SteelName2(Step_Index), Height(Step_Index), PlateThickness(Step_Index), Area(Step_Index), IsValid(Step_Index), Weight(Step_Index), MyL_view(Step_Index)
            b = -1
            If KeepSameRadius = False Then
                k = -1
                For D = Dmin To Dmax Step DR

                    For tp = Tmin To Tmax Step DT
                        ' k numbers the candidates in loop order, diameter outer and thickness
                        ' inner, so with two thicknesses per diameter index 3 is the second
                        ' thickness of the second diameter.
                        k += 1

                        MatIndex_view(k) = SteelMatIndex
                        DESIndexArray(k) = k
                        DESArray(k) = k + 1
                        MyBeam_view(k).Type = 1
                        MyBeam_view(k).tP = tp
                        MyBeam_view(k).D = D
                        ' Section properties come from the pipe helpers with the project's
                        ' rounding settings: RoundSX for the section and plastic moduli, RoundA
                        ' for area and RoundIX for the torsion constant and inertia. A pipe is the
                        ' same about both axes, so each y value mirrors its x value.
                        MyBeam_view(k).Sxx = PipeSxx(D, tp, MyI.RoundSX)
                        MyBeam_view(k).Syy = MyBeam_view(k).Sxx
                        MyBeam_view(k).Zxx = PipeZ(D, tp, MyI.RoundSX)
                        MyBeam_view(k).Zyy = MyBeam_view(k).Zxx
                        MyBeam_view(k).A = PipeA(D, tp, MyI.RoundA)
                        MyBeam_view(k).J = PipeJ(D, tp, MyI.RoundIX)
                        MyBeam_view(k).Ixx = PipeI(D, tp, MyI.RoundIX)
                        MyBeam_view(k).Iyy = MyBeam_view(k).Ixx
                        ' Radius of gyration from inertia and area, shared by both axes and rT;
                        ' for example Ixx = 100 and A = 4 give rX = 5.
                        MyBeam_view(k).rX = System.Math.Sqrt(MyBeam_view(k).Ixx / MyBeam_view(k).A)
                        MyBeam_view(k).rY = MyBeam_view(k).rX
                        MyBeam_view(k).rT = MyBeam_view(k).rX
                        ' Weight per length is linear in area, so A = 2 gives W = 2 ×
                        ' ppPerAfactor.
                        MyBeam_view(k).W = MyBeam_view(k).A * ppPerAfactor

                        ' Each candidate is checked under the caller's unchanged load components;
                        ' only the dead-load moments below depend on the candidate.
                        MyL_view(k).Mx = MyL.Mx
                        MyL_view(k).Myy = MyL.Myy
                        MyL_view(k).P = MyL.P
                        MyL_view(k).Vx = MyL.Vx
                        MyL_view(k).Vy = MyL.Vy
                        MyL_view(k).P = MyL.P

                        ' Lengths, effective-length factors, code selection and moment
                        ' coefficients come from the caller's beam check, so every candidate is
                        ' judged under the same member conditions.
                        MyBeamCheck_view(k).Ltotal = MyB.Ltotal
                        MyBeamCheck_view(k).Ly = MyB.Ly
                        MyBeamCheck_view(k).Lx = MyB.Lx
                        MyBeamCheck_view(k).Lb = MyB.Lb
                        MyBeamCheck_view(k).Kx = MyB.Kx
                        MyBeamCheck_view(k).Ky = MyB.Ky
                        MyBeamCheck_view(k).IncludeWeight = MyB.IncludeWeight
                        MyBeamCheck_view(k).SteelCode = MyB.SteelCode
                        MyBeamCheck_view(k).SteelIndex = MyB.SteelIndex
                        MyBeamCheck_view(k).UseAngleA = MyB.UseAngleA
                        MyBeamCheck_view(k).AnA = MyB.AnA
                        MyBeamCheck_view(k).AnB = MyB.AnB
                        MyBeamCheck_view(k).Cb = MyB.Cb
                        MyBeamCheck_view(k).CmX = MyB.CmX
                        MyBeamCheck_view(k).CmY = MyB.CmY

                        ' When self-weight is included, the candidate's W is converted with
                        ' ConvWLtoF and factored by FS_DL, then handed to DL_Moments together with
                        ' this candidate's MxDL and MyDL fields, so thicker or wider pipes carry
                        ' larger dead-load moments.
                        If MyB.IncludeWeight = True Then
                            MOD_SteelBeams.DL_Moments(MyBeamCheck_view(k), MyBeam_view(k).W * MyI.ConvWLtoF * FS_DL, MyL_view(k).MxDL, MyL_view(k).MyDL)
                        End If

                        Try
                            ' DES and Name get the one-based candidate number, and SteelName2 gets
                            ' the readable label used in the pick list and returned on success. D
                            ' = 8 and tp = 0.375 give "PP8x0.375"; for UnitSystem 2 or more both
                            ' values are multiplied by 10 first, so D = 30 and tp = 1.2 give
                            ' "PM300x12". An exception inside this block leaves that candidate's
                            ' label, weight, height and thickness entries at their defaults.
                            MyBeam_view(k).DES = k + 1
                            MyBeam_view(k).Name = k + 1
                            SteelName2(k) = "PP" & Math.Round(D, 3) & "x" & Math.Round(tp, 3)
                            If MyI.UnitSystem >= 2 Then
                                SteelName2(k) = "PM" & Math.Round(D * 10, 3) & "x" & Math.Round(tp * 10, 3)
                            End If
                            Weight(k) = MyBeam_view(k).W
                            Height(k) = MyBeam_view(k).D
                            PlateThickness(k) = MyBeam_view(k).tP
                        Catch ex As Exception
                        End Try

                    Next
                Next
            Else
                k = -1
                ' Only the thickness varies here; the diameter is taken from the section being
                ' optimized.
                D = MyS.D
                For tp = Tmin To Tmax Step DT
                    k += 1
                    MatIndex_view(k) = SteelMatIndex
                    DESIndexArray(k) = k
                    DESArray(k) = k + 1
                    MyBeam_view(k).Type = 1
                    MyBeam_view(k).tP = tp
                    MyBeam_view(k).D = D
                    ' In this branch every property uses RoundDX, the same rounding applied when
                    ' the chosen candidate is rebuilt after selection.
                    MyBeam_view(k).Sxx = PipeSxx(D, tp, MyI.RoundDX)
                    MyBeam_view(k).Syy = MyBeam_view(k).Sxx
                    MyBeam_view(k).Zxx = PipeZ(D, tp, MyI.RoundDX)
                    MyBeam_view(k).Zyy = MyBeam_view(k).Zxx
                    MyBeam_view(k).A = PipeA(D, tp, MyI.RoundDX)
                    MyBeam_view(k).J = PipeJ(D, tp, MyI.RoundDX)
                    MyBeam_view(k).Ixx = PipeI(D, tp, MyI.RoundDX)
                    MyBeam_view(k).Iyy = MyBeam_view(k).Ixx
                    MyBeam_view(k).rX = System.Math.Sqrt(MyBeam_view(k).Ixx / MyBeam_view(k).A)
                    MyBeam_view(k).rY = MyBeam_view(k).rX
                    MyBeam_view(k).rT = MyBeam_view(k).rX
                    MyBeam_view(k).W = MyBeam_view(k).A * ppPerAfactor

                    MyL_view(k).Mx = MyL.Mx
                    MyL_view(k).Myy = MyL.Myy
                    MyL_view(k).P = MyL.P
                    MyL_view(k).Vx = MyL.Vx
                    MyL_view(k).Vy = MyL.Vy
                    MyL_view(k).P = MyL.P

                    MyBeamCheck_view(k).Ltotal = MyB.Ltotal
                    MyBeamCheck_view(k).Ly = MyB.Ly
                    MyBeamCheck_view(k).Lx = MyB.Lx
                    MyBeamCheck_view(k).Lb = MyB.Lb
                    MyBeamCheck_view(k).Kx = MyB.Kx
                    MyBeamCheck_view(k).Ky = MyB.Ky
                    MyBeamCheck_view(k).IncludeWeight = MyB.IncludeWeight
                    MyBeamCheck_view(k).SteelCode = MyB.SteelCode
                    MyBeamCheck_view(k).SteelIndex = MyB.SteelIndex
                    MyBeamCheck_view(k).UseAngleA = MyB.UseAngleA
                    MyBeamCheck_view(k).AnA = MyB.AnA
                    MyBeamCheck_view(k).AnB = MyB.AnB
                    MyBeamCheck_view(k).Cb = MyB.Cb
                    MyBeamCheck_view(k).CmX = MyB.CmX
                    MyBeamCheck_view(k).CmY = MyB.CmY

                    ' Same self-weight treatment as in the grid branch: converted, factored by
                    ' FS_DL and turned into this candidate's dead-load moments.
                    If MyB.IncludeWeight = True Then
                        MOD_SteelBeams.DL_Moments(MyBeamCheck_view(k), MyBeam_view(k).W * MyI.ConvWLtoF * FS_DL, MyL_view(k).MxDL, MyL_view(k).MyDL)
                    End If

                    Try
                        MyBeam_view(k).DES = k + 1
                        MyBeam_view(k).Name = k + 1
                        SteelName2(k) = "PP" & Math.Round(D, 3) & "x" & Math.Round(tp, 3)
                        If MyI.UnitSystem >= 2 Then
                            SteelName2(k) = "PM" & Math.Round(D * 10, 3) & "x" & Math.Round(tp * 10, 3)
                        End If
                        Weight(k) = MyBeam_view(k).W
                        Height(k) = MyBeam_view(k).D
                        PlateThickness(k) = MyBeam_view(k).tP
                    Catch ex As Exception
                    End Try
                Next
            End If

            ' All candidates are checked in one call; the outcome is read afterwards from
            ' StressCheck of each entry in MyBeamCheck_view.
            Analyze_SteelBeamsMultiple(MyBeam_view, MyL_view, MyBeamCheck_view, Length_Yuan, MyC, MyI.UnitSystem, MatIndex_view, False, Yuan, MyXML_results, Steel, MyI)
            ' Starts above any expected weight so the first passing candidate always replaces it.
            Dim POSNmin As Double = 10000000000
            Dim pos2 As Integer = -1
            Dim POSNminCOUNT As Integer = -1
            b = MyBeamCheck_view.GetUpperBound(0)
            For i = 0 To b
                ' A candidate passes when its stress ratio is above 0 and at most 1; a ratio of
                ' exactly 0 is excluded.
                If MyBeamCheck_view(i).StressCheck <= 1 And MyBeamCheck_view(i).StressCheck > 0 Then
                    POSNminCOUNT += 1
                    ' Three parallel lists grow by one per passing candidate: its index into the
                    ' candidate arrays, its area, and a label with the ratio rounded to three
                    ' places, such as "PP8x0.375, Stress check= 0.874".
                    ReDim Preserve MatIndex2(POSNminCOUNT), SteelMatName(POSNminCOUNT), SteelName3(POSNminCOUNT)
                    MatIndex2(POSNminCOUNT) = i
                    SteelMatName(POSNminCOUNT) = MyBeam_view(i).A
                    SteelName3(POSNminCOUNT) = SteelName2(i) & ", Stress check= " & Math.Round(MyBeamCheck_view(i).StressCheck, 3)
                    Try
                        ' With <= a later candidate of equal weight replaces an earlier one. pos2
                        ' only serves as a flag that at least one candidate passed, since it is
                        ' overwritten by the user's choice.
                        If Weight(i) <= POSNmin Then
                            POSNmin = Weight(i)
                            pos2 = i
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next

            If pos2 >= 0 Then
                Dim iSort As Integer = 10
                ' SortListRedesignList receives the area list, the index list and the labels and
                ' fills SteelName4, which is what the selection form displays.
                SortListRedesignList(SteelMatName, MatIndex2, SteelName3, iSort, MyI, SteelName4, False)
                Beep()
                ' MyVAL is read as a position in the displayed list and mapped through MatIndex2
                ' back to an index into the candidate arrays.
                Dim xp As New FRM_OptimizeSlabsSelect(MatIndex2, SteelMatName, SteelName4)
                pos2 = MatIndex2(xp.MyVAL)
                If Not pos2 < 0 Then
                    ' The chosen section is rebuilt from its stored diameter and thickness,
                    ' recomputing every property with RoundDX before it is returned.
                    tp = PlateThickness(pos2)
                    D = Height(pos2)
                    MyBeam_view(pos2).tP = tp
                    MyBeam_view(pos2).D = D
                    MyBeam_view(pos2).DES = SteelName2(pos2)
                    MyBeam_view(pos2).Sxx = PipeSxx(Height(pos2), PlateThickness(pos2), MyI.RoundDX)
                    MyBeam_view(pos2).Syy = MyBeam_view(pos2).Sxx
                    MyBeam_view(pos2).Zxx = PipeZ(Height(pos2), PlateThickness(pos2), MyI.RoundDX)
                    MyBeam_view(pos2).Zyy = MyBeam_view(pos2).Zxx
                    MyBeam_view(pos2).A = PipeA(Height(pos2), PlateThickness(pos2), MyI.RoundDX)
                    MyBeam_view(pos2).J = PipeJ(D, tp, MyI.RoundDX)
                    MyBeam_view(pos2).Ixx = PipeI(D, tp, MyI.RoundDX)
                    MyBeam_view(pos2).Iyy = MyBeam_view(pos2).Ixx
                    MyBeam_view(pos2).rX = System.Math.Sqrt(MyBeam_view(pos2).Ixx / MyBeam_view(pos2).A)
                    MyBeam_view(pos2).rY = MyBeam_view(pos2).rX
                    MyBeam_view(pos2).rT = MyBeam_view(pos2).rX
                    MyBeam_view(pos2).W = MyBeam_view(pos2).A * ppPerAfactor
                    ' The caller's beam check is replaced by the chosen candidate's, carrying its
                    ' check results back.
                    MyB = MyBeamCheck_view(pos2)

                    ' DES holds the candidate's label at this point, so Section, DES and Name of
                    ' the returned section all become that label.
                    NewNumber = MyBeam_view(pos2).DES


                    MyS = MyBeam_view(pos2)
                    MyS.Section = NewNumber
                    MyS.DES = NewNumber
                    MyS.Name = NewNumber
                    OPT_found_check = True
                End If
            End If
            Return OPT_found_check

        End Function


        ''' <summary>
        ''' Scans database sections of the member's kind, checks each under the member's loads and
        ''' picks one that passes. Depth limits narrow the list when KeepWithinLimits or
        ''' KeepSameBeamDepth is set; OptAskToSelectBest decides whether the user picks from the
        ''' sorted list or its first entry is taken. DiagonalSizeLimits and KLR_MAX, when given, are
        ''' passed on to the database list builders.
        ''' </summary>
        Function Optimize_Steel_Beam(ByRef MyS As MOD_SteelBeams.SteelBeam,
                                   ByRef MyL As MOD_Loads.BeamLoad,
                                   ByRef MyB As MOD_SteelBeams.Beam_Check,
                                   ByRef MyResult As String,
                                   ByRef MyC As MOD_SteelCodes.Steel_Code,
                                   KeepSameBeamDepth As Boolean,
                                   KeepWithinLimits As Boolean,
                                   Dplus As Double,
                                   Dminus As Double,
                                   MyU As Integer,
                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                   ByRef MyStandard1 As Integer,
                                   ByRef SteelMatIndex As Integer,
                                   ByRef FS_DL As Double,
                                   ByRef Steel() As MOD_Materials.StructuralMaterial,
                                   ByRef SteelCodeIndex As Integer,
                                   OptAskToSelectBest As Boolean,
                                   Optional DiagonalSizeLimits As List(Of Double) = Nothing,
                                   Optional KLR_MAX As Double = -1) As Boolean

            Dim i As Integer
            Dim NewNumber As String
            Dim OPT_found_check As Boolean = False
            Dim DepthMax, DepthMin As Double
            Dim MyUnit As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(0), UnitConvert(0))
            Dim CDBC As Integer = 1
            Dim b As Double = 1.0
            Dim Ddepth As Double = 12
            Dim Udepth As Double = 1.0
            If Not ReadMetricSteelMemberDatabase Then
                If MyU <> 1 Then
                    MyUnit = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyU - 1))
                End If
            Else
                If MyU <> 2 Then
                    MyUnit = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyU - 1))
                End If
            End If
            ' The database standard passed to the list builder follows MyStandard1, except that
            ' steel code indices up to 4, and 6, 24 and 25, force standard 1; SteelCodeIndex 5
            ' keeps MyStandard1 while 6 uses 1.
            Dim DB0000 As Integer = MyStandard1
            If SteelCodeIndex <= 4 Or
            SteelCodeIndex = 6 Or
            SteelCodeIndex = 24 Or
            SteelCodeIndex = 25 Then
                DB0000 = 1
            End If
            Dim MyType As Integer = 1
            ' The list builder receives -1 instead of 1 when the member being optimized has Type
            ' 3.
            If MyS.Type = 3 Then MyType = -1

            Dim DiagonalSlendernessListMETRIC As List(Of Double) = Nothing
            ' The size limits are scaled by ConvLD into a new list, leaving the caller's list
            ' untouched; when none are given Nothing is passed on.
            If DiagonalSizeLimits IsNot Nothing Then
                DiagonalSlendernessListMETRIC = New List(Of Double)
                For k As Integer = 0 To DiagonalSizeLimits.Count - 1
                    DiagonalSlendernessListMETRIC.Add(DiagonalSizeLimits(k) * MyI.ConvLD)
                Next
            End If

            Dim SteelName(), SteelName2(), SteelName3(), SteelName4() As String
            Dim Height(), Weight(), Area(), PlateThickness(), SteelMatName() As Double
            Dim IsValid() As Boolean
            Dim MatIndex(), MatIndex2(), MatIndex3() As Integer
            Dim MyBeam() As MOD_SteelBeams.SteelBeam
            Dim MyBeamCheck2() As MOD_SteelBeams.Beam_Check
            Dim MyL2() As MOD_Loads.BeamLoad
            Dim Length_Yuan() As String
            Dim Yuan() As Boolean
            ' The default KLR_MAX of -1 selects the plain list builder; any value of 0 or more
            ' selects the variant that also receives MyB and KLR_MAX.
            If KLR_MAX < 0 Then
                UpdateBeamListFromDataBase_ARRAY(SteelName, Height, Weight, Area, MatIndex, DB0000, ReadMetricSteelMemberDatabase, MyType, MyU, ReadCanadianSteelMemberDatabase, DiagonalSlendernessListMETRIC)
            Else
                UpdateBeamListFromDataBase_ARRAY_WithBeamCheckAndKLR(SteelName, Height, Weight, Area, MatIndex, DB0000, ReadMetricSteelMemberDatabase, MyType, MyU, ReadCanadianSteelMemberDatabase, MyB, KLR_MAX, DiagonalSlendernessListMETRIC)
            End If

            Dim Newcount As Integer = SteelName.GetUpperBound(0)
            ' An empty name in slot 0 is replaced by the last entry and the arrays shrink by one.
            ' Example: five entries with SteelName(0) = "" end as four, slot 0 holding what was
            ' entry 4, so the list order changes.
            If SteelName(0) = "" Then
                SteelName(0) = SteelName(Newcount)
                Height(0) = Height(Newcount)
                Weight(0) = Weight(Newcount)
                Area(0) = Area(Newcount)
                MatIndex(0) = MatIndex(Newcount)
                Newcount -= 1
                ReDim Preserve SteelName(Newcount), Height(Newcount), Weight(Newcount), Area(Newcount), MatIndex(Newcount)
            End If

            ' With a bending moment, sections whose area is below 0.5 × Mx divided by the
            ' converted Ft(0) of the chosen material, then divided by ConvDX, are dropped before
            ' analysis. Example: Mx = 1000 with Ft(0) × ConvE × ConvAE = 50 and ConvDX = 1 removes
            ' areas under 10. A negative Mx gives a negative limit, so nothing is removed.
            If Not MyL.Mx = 0 Then
                Dim newProps As Double = 0.5 * MyL.Mx / (Steel(SteelMatIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
                newProps *= 1 / MyI.ConvDX
                ' The loop runs backwards so removing entry i does not shift entries not yet
                ' visited. Only SteelName is pruned here; Height and Weight are refilled from the
                ' database beams below so they follow the pruned order.
                For i = Newcount To 0 Step -1
                    If Area(i) < newProps Then Mod_Math.Array_RemoveItem(SteelName, i)
                Next
            End If

            ' All per-candidate arrays are sized from the pruned name list.
            Newcount = SteelName.GetUpperBound(0)
            ReDim SteelName2(Newcount), MyBeam(Newcount), MyBeamCheck2(Newcount), PlateThickness(Newcount), IsValid(Newcount), MyL2(Newcount)
            ReDim MatIndex3(Newcount)
            Dim DESIndexArray(Newcount) As Integer
            For k As Integer = 0 To Newcount
                DESIndexArray(k) = k
                MatIndex3(k) = SteelMatIndex
                ' Each candidate's full properties are loaded from the database by name.
                MOD_SteelBeams.GetSteelBeamFromDataBaseNew(SteelName(k), MyBeam(k), ReadMetricSteelMemberDatabase, MyU, False)
                ' For sections other than Type 3, the area of two flanges plus the web between
                ' them is computed; when the stored area is under 80% of that sum, the sum
                ' replaces it. Example: tf = 0.5, bf = 8, D = 12, tw = 0.3 give 8 + 11 × 0.3 =
                ' 11.3, so a stored A of 8 becomes 11.3 while 10 stays.
                If MyBeam(k).Type <> 3 Then
                    Dim lip As Double = (2 * MyBeam(k).tf * MyBeam(k).bf + (MyBeam(k).D - 2 * MyBeam(k).tf) * MyBeam(k).tw)
                    If lip * 0.8 > MyBeam(k).A Then
                        MyBeam(k).A = lip
                    End If
                End If
                ' SteelName2 keeps the database name, which labels the pick list and becomes the
                ' returned Section.
                SteelName2(k) = SteelName(k)
                MyL2(k).Mx = MyL.Mx
                MyL2(k).Myy = MyL.Myy
                MyL2(k).P = MyL.P
                MyL2(k).Vx = MyL.Vx
                MyL2(k).Vy = MyL.Vy
                MyL2(k).P = MyL.P
                MyBeamCheck2(k).Ltotal = MyB.Ltotal
                MyBeamCheck2(k).Ly = MyB.Ly
                MyBeamCheck2(k).Lx = MyB.Lx
                MyBeamCheck2(k).Lb = MyB.Lb
                MyBeamCheck2(k).Kx = MyB.Kx
                MyBeamCheck2(k).Ky = MyB.Ky
                MyBeamCheck2(k).IncludeWeight = MyB.IncludeWeight
                MyBeamCheck2(k).SteelCode = MyB.SteelCode
                MyBeamCheck2(k).SteelIndex = MyB.SteelIndex
                MyBeamCheck2(k).UseAngleA = MyB.UseAngleA
                MyBeamCheck2(k).AnA = MyB.AnA
                MyBeamCheck2(k).AnB = MyB.AnB
                MyBeamCheck2(k).Cb = MyB.Cb
                MyBeamCheck2(k).CmX = MyB.CmX
                MyBeamCheck2(k).CmY = MyB.CmY
                ' Rotation and IsFlat come from the member being optimized, so each candidate is
                ' checked in the same orientation.
                MyBeam(k).Rotation = MyS.Rotation

                ' The candidate's own weight, converted with ConvWLtoF and factored by FS_DL, is
                ' passed to DL_Moments with this candidate's MxDL and MyDL.
                If MyB.IncludeWeight = True Then
                    MOD_SteelBeams.DL_Moments(MyBeamCheck2(k), MyBeam(k).W * MyI.ConvWLtoF * FS_DL, MyL2(k).MxDL, MyL2(k).MyDL)
                End If
                ' Refilled from the loaded beam so these entries match the pruned candidate order.
                Weight(k) = MyBeam(k).W
                Height(k) = MyBeam(k).D
                ' A short per-candidate name is built from the index and the first two characters
                ' of the database name, for example index 3 and "AB12" give "3AB"; a name shorter
                ' than two characters makes Substring throw. SteelName(k) is then overwritten with
                ' the one-based number.
                MyBeam(k).Name = k & SteelName2(k).Substring(0, 2)
                SteelName(k) = MyBeam(k).Name
                MyBeam(k).DES = MyBeam(k).Name
                MyBeam(k).IsFlat = MyS.IsFlat

                SteelName(k) = k + 1
            Next
            Dim MyXML_results() As MOD_XmlResults.MyXML_Result
            ' All candidates are checked in one call; results are read afterwards from StressCheck
            ' in MyBeamCheck2.
            Analyze_SteelBeamsMultiple(MyBeam, MyL2, MyBeamCheck2, Length_Yuan, MyC, MyI.UnitSystem, MatIndex3, False, Yuan, MyXML_results, Steel, MyI)
            Dim POSNmin As Double = 10000000000
            Dim POSMIN As Integer = -1
            Dim LastIndex As Integer = MyBeamCheck2.GetUpperBound(0)
            Dim POSNminCOUNT As Integer = -1

            ' Three filters apply. Without either flag a candidate must pass and match the Type of
            ' MyS; with KeepWithinLimits its depth must also lie between MyS.D - Dminus and MyS.D
            ' + Dplus; KeepSameBeamDepth applies the same depth window and sets KeepWithinLimits,
            ' which as a ByVal parameter affects only this call.
            If KeepSameBeamDepth = False Then
                If KeepWithinLimits = False Then
                    For i = 0 To LastIndex
                        If MyBeamCheck2(i).StressCheck <= 1 And MyBeamCheck2(i).StressCheck > 0 Then
                            If MyBeam(i).Type = MyS.Type Then
                                POSNminCOUNT += 1
                                ReDim Preserve MatIndex2(POSNminCOUNT), SteelMatName(POSNminCOUNT), SteelName3(POSNminCOUNT)
                                MatIndex2(POSNminCOUNT) = i
                                SteelMatName(POSNminCOUNT) = MyBeam(i).A
                                SteelName3(POSNminCOUNT) = SteelName2(i) & ", Stress check= " & Math.Round(MyBeamCheck2(i).StressCheck, 3)
                                Try
                                    If Weight(i) <= POSNmin Then
                                        POSNmin = Weight(i)
                                        POSMIN = i
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next
                Else
                    ' Example: MyS.D = 12, Dminus = 2 and Dplus = 1 accept depths from 10 to 13
                    ' inclusive.
                    DepthMin = MyS.D - Dminus
                    DepthMax = MyS.D + Dplus
                    For i = 0 To LastIndex
                        If Height(i) >= DepthMin And Height(i) <= DepthMax Then
                            If MyBeam(i).Type = MyS.Type Then
                                If MyBeamCheck2(i).StressCheck <= 1 And MyBeamCheck2(i).StressCheck > 0 Then
                                    POSNminCOUNT += 1
                                    ReDim Preserve MatIndex2(POSNminCOUNT), SteelMatName(POSNminCOUNT), SteelName3(POSNminCOUNT)
                                    MatIndex2(POSNminCOUNT) = i
                                    SteelMatName(POSNminCOUNT) = MyBeam(i).A
                                    SteelName3(POSNminCOUNT) = SteelName2(i) & ", Stress check= " & Math.Round(MyBeamCheck2(i).StressCheck, 3)

                                    Try
                                        If Weight(i) <= POSNmin Then
                                            POSNmin = Weight(i)
                                            POSMIN = i
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    Next
                End If
            Else
                KeepWithinLimits = True
                DepthMin = MyS.D - Dminus
                DepthMax = MyS.D + Dplus
                For i = 0 To LastIndex
                    If Height(i) >= DepthMin And Height(i) <= DepthMax Then
                        If MyBeam(i).Type = MyS.Type Then
                            If Height(i) >= DepthMin And Height(i) <= DepthMax Then
                                If MyBeamCheck2(i).StressCheck <= 1 And MyBeamCheck2(i).StressCheck > 0 Then
                                    POSNminCOUNT += 1
                                    ReDim Preserve MatIndex2(POSNminCOUNT), SteelMatName(POSNminCOUNT), SteelName3(POSNminCOUNT)
                                    MatIndex2(POSNminCOUNT) = i
                                    SteelMatName(POSNminCOUNT) = MyBeam(i).A
                                    SteelName3(POSNminCOUNT) = SteelName2(i) & ", Stress check= " & Math.Round(MyBeamCheck2(i).StressCheck, 3)

                                    Try
                                        If Weight(i) <= POSNmin Then
                                            POSNmin = Weight(i)
                                            POSMIN = i
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' POSMIN only signals that some candidate passed; the section actually returned comes
            ' from the sorted list.
            If POSMIN >= 0 Then
                Dim iSort As Integer = 10
                SortListRedesignList(SteelMatName, MatIndex2, SteelName3, iSort, MyI, SteelName4, False)
                ' Without asking, the first entry of MatIndex2 as left by SortListRedesignList is
                ' taken.
                If OptAskToSelectBest Then
                    Dim xp As New FRM_OptimizeSlabsSelect(MatIndex2, SteelMatName, SteelName4)
                    POSMIN = MatIndex2(xp.MyVAL)
                Else
                    POSMIN = MatIndex2(0)
                End If

                If Not POSMIN < 0 Then
                    ' The chosen check and section replace the caller's; Type and MyColor are
                    ' carried over from the member being optimized, and the database name becomes
                    ' Section, DES and Name in place of the temporary per-candidate name.
                    MyB = MyBeamCheck2(POSMIN)
                    NewNumber = SteelName2(POSMIN)
                    MyBeam(POSMIN).Type = MyS.Type
                    MyBeam(POSMIN).Section = NewNumber
                    MyBeam(POSMIN).MyColor = MyS.MyColor
                    MyS = MyBeam(POSMIN)
                    MyS.Section = NewNumber
                    MyS.DES = NewNumber
                    MyS.Name = NewNumber
                    OPT_found_check = True
                End If
            Else
                ' When nothing passes, the user is told, MyS and MyB stay unchanged and False is
                ' returned.
                NewNumber = "Optimization failed to find a proper steel section."
                MsgBox(NewNumber, , "Optimization: Routine failed to find proper reinforcement")
            End If
            Return OPT_found_check
        End Function

    End Class
End Module
End Namespace
