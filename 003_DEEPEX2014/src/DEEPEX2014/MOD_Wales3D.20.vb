' Sizes the steel and timber waler sections for groups of wale segments that share one section,
' and sets up a plan-view report for a wale segment. For each group, the segment with the highest
' stress check is chosen to govern. Its critical stage and stress point then give the unbraced
' lengths and factored loads that go to the steel or timber section optimizer. OptimizeWalers
' marks every member of a group once the group's section has been sized, so a shared section is
' optimized only once. Two static helpers search a segment list for entries on a given wall
' segment.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Returns the positions in L of every entry whose WS_Index equals WALLSEGINDEX, scanning
        ''' from n1 to n2 inclusive; an n2 below zero means the end of the list. A null list gives
        ''' Nothing and no match gives an empty list. Example: WS_Index values 3, 5, 3 with
        ''' WALLSEGINDEX 3 give {0, 2}.
        ''' </summary>
        Public Shared Function ReturnWalerIndexListAtWallSegmentList(ByRef L As List(Of WaleSegment), ByRef WALLSEGINDEX As Integer, Optional n1 As Integer = 0, Optional n2 As Integer = -1) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            Dim nend As Integer
            nend = L.Count - 1
            ' n2 is not checked against L.Count, so the caller must keep it within the list.
            If n2 >= 0 Then nend = n2
            Dim J As New List(Of Integer)
            Dim i As Integer
            For i = n1 To nend
                If L(i).WS_Index = WALLSEGINDEX Then
                    J.Add(i)
                End If
            Next i
            Return J
        End Function
        ''' <summary>
        ''' Uses the same scan as the list version but returns the first matching position. It
        ''' returns -1 for a null list or when nothing matches.
        ''' </summary>
        Public Shared Function ReturnWalerIndexListAtWallSegment(ByRef L As List(Of WaleSegment), ByRef WALLSEGINDEX As Integer, Optional n1 As Integer = 0, Optional n2 As Integer = -1) As Integer
            If L Is Nothing Then Return -1
            Dim nend As Integer
            nend = L.Count - 1
            If n2 >= 0 Then nend = n2
            Dim i As Integer
            For i = n1 To nend
                If L(i).WS_Index = WALLSEGINDEX Then
                    Return i
                End If
            Next i
            Return -1
        End Function


        ''' <summary>
        ''' Optimizes the steel walers one shared section at a time. Any exception is shown in a
        ''' message box instead of being passed to the caller, so the caller cannot tell a failed
        ''' run from a finished one.
        ''' </summary>
        Sub OptimizeWalers(ByRef W As List(Of WaleSegment), ByRef WLS As List(Of WaleSection), ByRef MyR As DEEP_Redesign, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

            Try
                If W.Count = 0 Then Return
                Dim nend As Integer = W.Count - 1
                ' One flag per segment. A flag is set for the segment that triggered the
                ' optimization and for every segment sharing its waler section, so later
                ' iterations skip them.
                Dim IsOptimizef(nend) As Boolean
                Dim IsDon(nend, nend) As Boolean

                Dim i, j, k, WI As Integer
                Dim MyIndex() As Integer

                For i = 0 To nend
                    MyIndex = Nothing
                    ' Only WalerSectionType 0 (steel) segments take part here; timber segments are
                    ' neither grouped nor optimized by this routine.
                    If W(i).WalerSectionType = 0 Then
                        W(i).ReturnSameWalerIndexes(W(i).WL_Index, W, MyIndex, 0)
                        For j = 0 To MyIndex.GetUpperBound(0)
                            WI = MyIndex(j)
                            IsDon(i, WI) = True
                        Next j
                    End If
                Next i

                ' Every steel segment is flagged during the first pass of k, so the later passes
                ' make no further optimization calls.
                For k = 0 To nend
                    For i = 0 To nend
                        If Not IsOptimizef(i) Then
                            If W(i).WalerSectionType = 0 Then
                                ' i is only the entry point. OptimizeWaler finds the group itself
                                ' and sizes the section on its most stressed member.
                                W(i).OptimizeWaler(W, WLS, i, MyR, DS, P3)
                                IsOptimizef(i) = True
                                ' ReturnSameWalerIndexes refills MyIndex with the positions of all
                                ' segments whose WL_Index matches, for section type 0.
                                W(i).ReturnSameWalerIndexes(W(i).WL_Index, W, MyIndex, 0)
                                For j = 0 To MyIndex.GetUpperBound(0)
                                    IsOptimizef(MyIndex(j)) = True
                                Next j

                            End If
                        End If
                    Next i
                Next k
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, ModMain.MyProgName & ":  Error in optimization")
            End Try
        End Sub
        ''' <summary>
        ''' Optimizes the section shared by the group that contains W(MyIndex). It collects the
        ''' group, picks the member with the largest StressCheckMax and dispatches by section type.
        ''' Steel returns the steel optimizer's result. A type 1 (timber) segment jumps straight to
        ''' Skip and returns False.
        ''' </summary>
        Function OptimizeWaler(ByRef W As List(Of WaleSegment), ByRef WLS As List(Of WaleSection), ByRef MyIndex As Integer, ByRef MyR As DEEP_Redesign, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
            Dim myRes As Boolean = False
            If W(MyIndex).WalerSectionType = 1 Then GoTo Skip '<------- TIMBER!!!
            Dim IND As Integer = W(MyIndex).WL_Index
            Dim MyIndex1() As Integer
            W(MyIndex).ReturnSameWalerIndexes(IND, W, MyIndex1, W(MyIndex).WalerSectionType)
            If MyIndex1 Is Nothing Then Return False
            Dim scGov() As Double
            ReDim scGov(MyIndex1.GetUpperBound(0))
            Dim i, Maxi As Integer
            ' Maxi starts at the first member, so a group whose stresses are all zero still has a
            ' governing segment. Example: StressCheckMax 0.8, 1.2 and 0.9 at positions 4, 7 and 9
            ' give Maxi = 7.
            Maxi = MyIndex1(0)
            Dim mys As Double = 0

            For i = 0 To MyIndex1.GetUpperBound(0)
                scGov(i) = W(MyIndex1(i)).MyWaler.StressCheckMax
                If scGov(i) > mys Then
                    Maxi = MyIndex1(i)
                    mys = scGov(i)
                End If
            Next i


            Select Case W(MyIndex).WalerSectionType
                Case 0 'STEEL SECTION
                    ' WLS(IND) is the section shared by the whole group, so sizing it on the
                    ' governing segment changes it for every member. STR_KeepSame is passed both
                    ' as keep-same-depth and as keep-within-limits, and the steel code comes from
                    ' the first design section.
                    Return W(Maxi).OptimizeWaler(Maxi, WLS(IND), P3.DesignSections(0).SteelCodeIndex, MyR.STR_KeepSame, MyR.STR_KeepSame, MyR.STR_Dplus, MyR.STR_Dminus, MyR.STR_DPmin, MyR.STR_DPmax, MyR.STR_DPs, MyR.STR_Tpmax, MyR.STR_Tpmin, MyR.STR_TP_DT, DS, P3)
                Case 1 'TIMBER SECTIONS...
                    ' The timber optimizer returns an index into P3.TimberWalerSections; a
                    ' negative value leaves myRes False.
                    Dim IMaxNEW As Integer = W(Maxi).OptimizeWalerTimber(Maxi, P3.TimberWalerSections(W(Maxi).WL_Index), DS.TimberCodeIndex, DS, P3)
                    If IMaxNEW >= 0 Then
                        myRes = True
                        Dim j As Integer
                        For j = 0 To MyIndex1.GetUpperBound(0)
                            W(j).WL_Index = IMaxNEW
                        Next j
                    End If
            End Select

Skip:  ''<------------------------- TIMBER!!!!
            Return myRes
        End Function

        ''' <summary>
        ''' Sizes WLS.BM against this segment's governing stage and stress point. It builds a
        ''' Beam_Check with unit K, Cm and Cb factors and factored loads, then returns the result of
        ''' Optimize_Steel_Beam.
        ''' </summary>
        Function OptimizeWaler(ByRef MyIndex As Integer, ByRef WLS As WaleSection, ByRef STLcodeIndex As Integer, ByVal keepSameDepth As Boolean, ByVal KeepWithinLimits As Boolean, ByRef Dplus As Double, ByRef Dminus As Double, ByRef Dmin As Double, ByRef Dmax As Double, ByRef DR As Double, ByRef Tmin As Double, ByRef Tmax As Double, ByRef DT As Double, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean


            Dim MAXSTAGE As Integer = CriticalStage()
            Dim FSS As Double = GetFS_Structural(MAXSTAGE, DS)
            ' Under a service-level steel code the loads are left unfactored.
            If SteelCodes(DS.MySteelCode).IsService Then FSS = 1

            Dim I_RigidBrac As Integer = -1
            Dim vI1() As Integer
            Dim vNOD() As Integer
            Dim vUNBRACEDLENGTHS() As Double
            Dim Vsectiontype() As Integer
            Dim vI2() As Integer
            Dim vLB() As Double
            Dim vUBtot() As Double
            Dim vInterLength() As Double
            Dim vMYY() As Double
            ' Fills per-point arrays of braced lengths (vLB), total unbraced lengths (vUBtot) and
            ' weak-axis moments (vMYY). These arrays share the point indexing of the waler
            ' results, so ict can index all of them.
            GenerateUnbracedLengthsAndIndexes(vUNBRACEDLENGTHS, Vsectiontype, vNOD, vI1, vI2, I_RigidBrac, MAXSTAGE, MyIndex, vLB, vUBtot, P3, True, vInterLength, vMYY)

            Dim myBEAMCheck As Beam_Check
            ''''STRUCTURAL ANALYSIS DEFINITIONS 
            With myBEAMCheck
                .Kx = 1
                .Ky = 1

                .CmX = 1
                .CmY = 1
                .Cb = 1
                .AnA = 0
                .AnB = 0
                .Cb = 1
                .CmX = 1
                .CmY = 1
                .Kx = 1
                .Ky = 1
                .UseAngleA = True
                ' The angle follows the section inclination. Example: a Beta of 10 gives AnB = 80,
                ' while the timber path fixes it at 90.
                .AnB = 90 - WLS.Beta
                .IncludeWeight = True ' WLS.IncludeWeight

            End With

            Dim mySTL As Integer = P3.DesignSections(0).SizeStandard
            Dim FSSstrut As Double

            Dim MULT As Double = 1
            Dim mult2 As Double = 1

            ' With several beams, mult2 shares the moment and axial load equally among them.
            ' Example: nBeams 2 means each beam carries half.
            If WLS.UseMultipleBeams = True Then
                MULT = WLS.nBeams
                mult2 = 1 / WLS.nBeams
            End If

            ' The section's E and Fy are copied from its steel material before sizing, with Ft(0)
            ' used as Fy.
            WLS.BM.E = P3.Steel(WLS.SteelMatIndex).E
            WLS.BM.Fy = P3.Steel(WLS.SteelMatIndex).Ft(0)

            Dim ict As Integer
            ict = ReturnCriticalStressPoint(MAXSTAGE)

            ' Lateral-torsional and weak-axis lengths use the braced length; strong-axis and total
            ' lengths use the full unbraced length at point ict.
            myBEAMCheck.Lb = vLB(ict)
            myBEAMCheck.Lx = vUBtot(ict)
            myBEAMCheck.Ly = vLB(ict)
            myBEAMCheck.Ltotal = vUBtot(ict)

            Dim MyLoads As BeamLoad
            With MyLoads
                .Mx = Math.Max(Math.Abs(MyWaler.RES(MAXSTAGE).MI(ict)), Math.Abs(MyWaler.RES(MAXSTAGE).MJ(ict))) * mult2 * FSS
                .P = Math.Max(Math.Abs(MyWaler.RES(MAXSTAGE).PI(ict)), Math.Abs(MyWaler.RES(MAXSTAGE).PJ(ict))) * mult2 * FSS
                .Myy = vMYY(ict)
            End With

            Dim cmts As String
            FSSstrut = 1
            ' The label is used in optimizer messages and shows the elevation Z rounded to three
            ' places, followed by the length unit.
            Dim astr As String = "Optimize waler beam " & Name & " at El. " & Math.Round(Z, 3) & P3.GeneralInfo.UnitL
            Return Optimize_Steel_Beam(WLS.BM, MyLoads, myBEAMCheck, cmts, SteelCodes(STLcodeIndex), keepSameDepth, KeepWithinLimits, Dplus, Dminus, P3.GeneralInfo.UnitSystem, P3.GeneralInfo, mySTL, WLS.SteelMatIndex, FSSstrut, MyIndex, astr, P3.Steel, Nothing, -1, False)

        End Function
        ''' <summary>
        ''' Timber counterpart of the steel sizing. It uses the same stage, point, lengths and load
        ''' rules, but mult2 stays 1, so the loads are not shared among several beams. It returns
        ''' the section index chosen by TimberPileSTRdesign.Optimize.
        ''' </summary>
        Function OptimizeWalerTimber(ByRef MyIndex As Integer, ByRef WLS As TimberSection, ByRef TimbCodeIndex As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Integer
            Dim IMax As Integer = -1
            Dim MAXSTAGE As Integer = CriticalStage()
            Dim FSS As Double = GetFS_Structural(MAXSTAGE, DS)
            If TimberCodes(TimbCodeIndex).IsService Then FSS = 1

            Dim I_RigidBrac As Integer = -1
            Dim vI1() As Integer
            Dim vNOD() As Integer
            Dim vUNBRACEDLENGTHS() As Double
            Dim Vsectiontype() As Integer
            Dim vI2() As Integer
            Dim vLB() As Double
            Dim vUBtot() As Double
            Dim vInterLength() As Double
            Dim vMYY() As Double
            GenerateUnbracedLengthsAndIndexes(vUNBRACEDLENGTHS, Vsectiontype, vNOD, vI1, vI2, I_RigidBrac, MAXSTAGE, MyIndex, vLB, vUBtot, P3, True, vInterLength, vMYY)

            Dim myBEAMCheck As Beam_Check
            ''''STRUCTURAL ANALYSIS DEFINITIONS 
            With myBEAMCheck
                .Kx = 1
                .Ky = 1

                .CmX = 1
                .CmY = 1
                .Cb = 1
                .AnA = 0
                .AnB = 0
                .Cb = 1
                .CmX = 1
                .CmY = 1
                .Kx = 1
                .Ky = 1
                .UseAngleA = True
                .AnB = 90
                .IncludeWeight = True ' WLS.IncludeWeight

            End With

            Dim mySTL As Integer = P3.DesignSections(0).SizeStandard
            Dim FSSstrut As Double

            Dim MULT As Double = 1
            Dim mult2 As Double = 1

            Dim ict As Integer
            ict = ReturnCriticalStressPoint(MAXSTAGE)

            myBEAMCheck.Lb = vLB(ict)
            myBEAMCheck.Lx = vUBtot(ict)
            myBEAMCheck.Ly = vLB(ict)
            myBEAMCheck.Ltotal = vUBtot(ict)

            FSSstrut = 1
            Dim MyLoads As BeamLoad
            With MyLoads
                .Mx = Math.Max(Math.Abs(MyWaler.RES(MAXSTAGE).MI(ict)), Math.Abs(MyWaler.RES(MAXSTAGE).MJ(ict))) * mult2 * FSS
                .P = Math.Max(Math.Abs(MyWaler.RES(MAXSTAGE).PI(ict)), Math.Abs(MyWaler.RES(MAXSTAGE).PJ(ict))) * mult2 * FSS
                .Myy = vMYY(ict)
            End With

            Dim astr As String = "Optimize timber waler beam " & Name & " at El. " & Math.Round(Z, 3) & P3.GeneralInfo.UnitL
            Dim oTM As New TimberPileSTRdesign
            ' Candidates come from P3.TimberWalerSections, and FSS is also passed to the optimizer
            ' directly.
            IMax = oTM.Optimize(P3.TimberWalerSections, WLS, MyLoads, myBEAMCheck, P3.GeneralInfo, TimberCodes(TimbCodeIndex), FSS, "Timber strut optimization from existing sections", True, False, True, P3.Timber)

            Return IMax

        End Function

        ''' <summary>
        ''' Returns the stage with the highest StressCheckMax. It loops over the bounds of IsActive,
        ''' so RES must have at least that many stages. If no stage exceeds zero, the result is
        ''' stage 0.
        ''' </summary>
        Public Function CriticalStage() As Integer
            Dim iMax As Integer
            Dim sMax As Double
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                If MyWaler.RES(i).StressCheckMax > sMax Then
                    sMax = MyWaler.RES(i).StressCheckMax
                    iMax = i
                End If
            Next i
            Return iMax
        End Function

        ''' <summary>
        ''' Returns the position of the largest StressCheck value at stage MyN, or 0 if none is
        ''' positive. Example: 0.3, 0.9, 0.5 gives 1.
        ''' </summary>
        Public Function ReturnCriticalStressPoint(ByRef MyN As Integer) As Integer
            Dim iMax As Integer
            Dim sMax As Double
            Dim i As Integer
            For i = 0 To MyWaler.RES(MyN).StressCheck.GetUpperBound(0)
                If MyWaler.RES(MyN).StressCheck(i) > sMax Then
                    sMax = MyWaler.RES(MyN).StressCheck(i)
                    iMax = i
                End If
            Next i
            Return iMax
        End Function

        ''' <summary>
        ''' Works out the drawing window and a single scale for the stacked report, then passes them
        ''' to the overload that does the drawing.
        ''' </summary>
        Public Sub DrawHorizontalStackReport(ByRef g As Graphics, ByRef MyN As Integer, ByRef WSG As List(Of WaleSection), ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef OptDrawBlackWhite As Boolean, ByRef MyDrawResults() As Boolean, ByRef MyIndex As Integer, ByRef HWSG As List(Of MOD_HydraulicWales.HydraulicWale), ByRef NN As List(Of MOD_NodeClass.NODE), ByRef NV As List(Of MOD_Draw2DPlan.NODE_VAR), ByRef WP As List(Of MOD_WallPerimeters.WallPerimeter), ByRef P3 As Project3D_Deep)
            Dim GS As GraphSetting
            Dim PInfo As ProjectInformation
            Dim DX, SC As Double
            Dim L As Double = ReturnLength(NN, NV, WP, P3.WaleSegments, True)
            PInfo.UnitSystem = P3.GeneralInfo.UnitSystem
            Dim H As Double
            Dim dY1 As Double = -15
            Dim dY2 As Double = -15
            ' Unit systems above 1 use a row height of 4 instead of 15.
            If PInfo.UnitSystem > 1 Then
                dY1 = -4
                dY2 = -4
            End If
            Dim Ybot As Double = dY1
            Dim nRows As Integer
            ' Each enabled result flag among 3, 8, 9, 28 and 10 adds one result row under the base
            ' row.
            If MyDrawResults(3) Then nRows = nRows + 1
            If MyDrawResults(8) Then nRows = nRows + 1
            If MyDrawResults(9) Then nRows = nRows + 1
            If MyDrawResults(28) Then nRows = nRows + 1
            If MyDrawResults(10) Then nRows = nRows + 1
            ' Example: three rows at a height of 15 give H = 15 + 3 × 15 = 60.
            H = Math.Abs(dY1) + nRows * Math.Abs(dY2)
            PInfo.Left = -Math.Round(Math.Abs(Ybot / 2), 0)
            PInfo.Right = Math.Round(L + Math.Abs(Ybot / 2), 0)
            PInfo.Top = Math.Round(H + Math.Abs(Ybot / 2), 0)
            PInfo.Bottom = Ybot
            ' The scale fits the horizontal extent into MyWidth. Example: L = 100 and Ybot = -15
            ' give Left -8 and Right 108 (banker's rounding of 7.5 and 107.5), so a MyWidth of 580
            ' gives Scale 5.
            Dim Scale As Double = MyWidth / (PInfo.Right - PInfo.Left)
            PInfo.Top = PInfo.Bottom + MyHeight / Scale
            MODprojectInfo.ResetProjectInfo(PInfo, P3.GeneralInfo.UnitSystem)
            ' Right and Top are recomputed after ResetProjectInfo so the window matches MyWidth
            ' and MyHeight at the same scale on both axes.
            PInfo.Right = PInfo.Left + MyWidth / Scale
            PInfo.Top = PInfo.Bottom + MyHeight / Scale
            GS.Xmin = PInfo.Left
            GS.Xmax = PInfo.Right
            GS.Ymax = PInfo.Top
            GS.Ymin = PInfo.Bottom
            GS.ScaleX = Scale
            GS.ScaleY = Scale
            GS.SameScales = True
            Dim Angle As Double = 90
            SC = GS.ScaleX
            ' DX is the project's ConvDX converted to drawing units by the scale.
            DX = P3.GeneralInfo.ConvDX * SC
            DrawHorizontalStackReport(g, MyN, WSG, GS, PInfo, MyHeight, MyWidth, Xo, Yo, SC, DX, OptDrawBlackWhite, MyDrawResults, Angle, 0, False, MyIndex, HWSG, NN, NV, WP, P3)
        End Sub

    End Class

End Module
End Namespace
