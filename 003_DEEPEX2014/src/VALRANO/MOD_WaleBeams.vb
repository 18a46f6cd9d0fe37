' Checks and sizes waler beams that span between the supports of a sheet-pile wall, working on one
' Support and its WaleSection at a time. CalculateConcreteCap builds nine load combinations for
' one stage from the support's moments, hoop force and beam self-weight. It hands them to a slab
' routine that fills in capacities, then divides those by FS_DL and writes the governing ratios
' and capacities back into the Support for that stage. OptimizeWalerSupport first uses
' IdentifyCriticalWalerSupport to find, across all calculated design sections, the BraceUnique
' support on the same waler with the highest stress ratio. OptimizeSupport then resizes the
' WaleSection at that support's critical stage, chosen by ReturnCriticalStage, with the steel
' optimizer or RCsolver. ModifyUnits rescales the class's length fields.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_WaleBeams
    'This module defines properties and functions that define walers on many sheetpiles
    '-----------------------------------------------------------------------------------------
    Partial Class WaleSupport
        '-------------------------------------------------    

        Public Sub CalculateConcreteCap(ByRef MySP As Support, ByRef MyN As Integer, ByRef WS As WaleSection, ByRef MyResult As String, ByRef MyC As ConcreteCode, ByRef MC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef FS_DL As Double, ByRef DS As DesignSection, ByVal tempDir As String, ByVal JobName As String)
            'calculates concrete rectangular capacity for the waler
            Dim L1, L2 As Boolean
            Dim I As Integer
            ' mFact and MyFact multiply every combination moment Mx in the scaling loop further
            ' down.
            Dim mFact As Double = 1.0#
            ' The factor starts from DR_Side of staging 0 for this stage, or of staging 1 when the
            ' support is on wall index 1.
            Dim MyFact As Double = DS.Staging(0).S(MyN).DR_Side
            If MySP.WallIndex = 1 Then MyFact = DS.Staging(1).S(MyN).DR_Side

            MyFact = 1
            ' Both factors are 1 on every path past this point, so the later scaling leaves Mx as
            ' built.
            If DS.ShapeType = 2 Then
                If DS.UseSprings = True Then
                    mFact = 1
                    MyFact = 1
                End If
            End If
            Dim CC As Concrete_Check

            Dim MyLimit1 As Double
            Dim MyLimit2 As Double
            ' nMax = 8 gives nine combinations: 0-2 left border, 3-5 interior and 6-8 border cast
            ' against the wall, each group with three axial variants.
            Dim nMax As Integer = 8
            Dim MyBeam(nMax) As SteelBeam
            Dim MyCheck(nMax) As Concrete_Check
            Dim MyL(nMax) As BeamLoad
            Dim MySupp(nMax) As String
            Dim dLw As Double
            Dim Str_Check As Double
            Dim iC As Integer
            ' Every combination uses the same lengths (total and x length L, y length Lv from this
            ' class) with effective length factors 1, no self-weight and no angles.
            For iC = 0 To nMax
                MySupp(iC) = "SPAN" & I
                MyCheck(iC).Ltotal = L
                MyCheck(iC).Ly = Lv
                MyCheck(iC).Lx = L
                MyCheck(iC).Kx = 1.0#
                MyCheck(iC).Ky = 1.0#
                MyCheck(iC).IncludeWeight = False
                MyCheck(iC).UseAngleA = False
                MyCheck(iC).AnA = 0
                MyCheck(iC).AnB = 0
            Next
            ' Midspan moment wL²/8 of a simply supported span Lv under the section's self-weight.
            ' For example, A·ConvDX²·G = 2 and Lv = 4 give 2·16/8 = 4; it is applied as the
            ' weak-axis moment Myy, times FS_DL, in all nine combinations.
            dLw = WS.SL.A * (MyI.ConvDX) ^ 2 * MC(WS.ConcMatIndex).G * (Lv) ^ 2 / 8 'direct beam self-weight
            '------------------------------------
            'STRINGS         taken as support spacing to assume 2 points hoop
            '------------------------------------
            I = 0
            ' Border groups take the support's ML moment; the left group takes VLfactored as
            ' shear, while the wall group further down takes the absolute value of VRfactored.
            For I = 0 To 2 'BORDER strings
                MyL(I).Mx = FS_DL * MySP.ML(MyN)
                MyL(I).Myy = FS_DL * dLw
                MyL(I).Vx = MySP.VLfactored(MyN)
            Next
            I = 0

            ' Within each group P runs 0, the unfactored hoop force, then the hoop force times
            ' FS_DL. For example, Rnormal = 50 and FS_DL = 1.5 give 0, 50 and 75 after the later
            ' Abs.
            MyL(I).P = 0 'LATERAL support has bending already and no axial load
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) 'weight load at middle
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) * FS_DL 'weight load at middle

            ' The interior group uses the span moment M instead of ML, and its shear Vx is left
            ' unset.
            For I = 3 To 5 'interior string
                MyL(I).Mx = FS_DL * MySP.M(MyN)
                MyL(I).Myy = FS_DL * dLw
            Next
            I = 3

            MyL(I).P = 0 'LATERAL support has bending already and no axial load
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) 'weight load at middle
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) * FS_DL 'weight load at middle

            For I = 6 To 8 'border cast against wall 
                MyL(I).Mx = FS_DL * MySP.ML(MyN)
                MyL(I).Myy = FS_DL * dLw
                MyL(I).Vx = System.Math.Abs(MySP.VRfactored(MyN))
            Next
            I = 6
            MyL(I).P = 0 'LATERAL support has bending already and no axial load
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) 'weight load at middle
            I = I + 1
            MyL(I).P = -MySP.Rnormal(MyN) * FS_DL 'weight load at middle

            '--------------------------------------------------------------------------------------------------
            With MySP.MyXML(MyN)
                ' All report text is appended to this stage's XML result, which is also passed to
                ' the slab routine.
                .Add_SimpleText("Waler beam at El. " & Math.Round(MySP.Z, 3) & " combinations for stage " & MyN)
            End With

            With MySP.MyXML(MyN)
                .Add_SimpleEqual("Unfactored moment M", "c", Math.Round(MySP.M(MyN), 3), MyI.UnitM)
            End With
            With MySP.MyXML(MyN)
                .Add_SimpleEqual("Unfactored hoop force P", "hoop", Math.Round(MySP.Rnormal(MyN), 3), MyI.UnitF)
            End With
            ' Scales Mx and turns every P into a positive magnitude, so the minus signs above only
            ' mark direction.
            For I = 0 To MyL.GetUpperBound(0)
                MyL(I).Mx *= (mFact * MyFact)
                MyL(I).P = Math.Abs(MyL(I).P)
                With MySP.MyXML(MyN)
                    .Add_SimpleText("Combination " & I & ": M= " & Math.Round(MyL(I).Mx, 3) & MyI.UnitM & " axial P=" & Math.Round(MyL(I).P, 3) & MyI.UnitF)
                End With
            Next
            Dim CheckSupport As New Support_New

            ' The capacities and StressCheck values read back from MyCheck below are whatever this
            ' call leaves in the array elements.
            CheckSupport.GenerateFiles_OneSlabGeneral(WS.SL, False, False, MyL, CC, MyCheck, L1, L2, 1, MyLimit1, MyLimit2, MC, MREB, MyC, MyI, tempDir, JobName, -1, DS.ConcCodeIndex, MySP.MyXML(MyN))
            'check the capacity 
            Dim iCrit As Integer = 0
            ' The comparison is >= starting from 0, so ties go to the later combination; if every
            ' ratio is 0, iCrit ends at 8.
            Str_Check = 0
            For iC = 0 To nMax
                ' Axial and moment capacities are divided by FS_DL to give allowable values, while
                ' shear capacities stay as returned.
                MyCheck(iC).Pcap = MyCheck(iC).Pcap / FS_DL
                MyCheck(iC).McapXbot = MyCheck(iC).McapXbot / FS_DL
                MyCheck(iC).McapXtop = MyCheck(iC).McapXtop / FS_DL
                MyCheck(iC).VcapX = MyCheck(iC).VcapX ' more accurateely should be iterated
                MyCheck(iC).VcapY = MyCheck(iC).VcapY ' more accurateely should be iterated
                If MyCheck(iC).StressCheck >= Str_Check Then
                    Str_Check = MyCheck(iC).StressCheck
                    iCrit = iC
                End If
                With MySP.MyXML(MyN)
                    .Add_SimpleText("Comb. " & iC & " capacities: Pcap= " & Math.Round(MyCheck(iC).Pcap, 3) & MyI.UnitF & " McapXbot= " & Math.Round(MyCheck(iC).McapXbot, 3) & MyI.UnitM & " McapXTop= " & Math.Round(MyCheck(iC).McapXtop, 3) & MyI.UnitM & " RAT= " & Math.Round(MyCheck(iC).StressCheck, 3))
                End With
            Next
            ' The stage ratio starts at the governing combined ratio and can only rise in the next
            ' loop through the shear ratios.
            MySP.StressCheck(MyN) = MyCheck(iCrit).StressCheck
            For iC = 0 To nMax
                ' When combination 0 has no positive VcapX, every combination gets a shear ratio
                ' of 100.
                If MyCheck(0).VcapX > 0 Then
                    MyCheck(iC).StressCheckVX = System.Math.Abs(MyL(iC).Vx / MyCheck(iC).VcapX)
                Else
                    MyCheck(iC).StressCheckVX = 100
                End If

                MySP.StressCheck(MyN) = System.Math.Max(MySP.StressCheck(MyN), MyCheck(iC).StressCheckV)
            Next
            MySP.StressCheckSTR(MyN) = MySP.StressCheck(MyN)
            ' Pall is the allowable axial capacity, and Pult multiplies it back by FS_DL to
            ' restore the capacity from before the division.
            MySP.Pall(MyN) = MyCheck(iCrit).Pcap
            MySP.Pult(MyN) = MyCheck(iCrit).Pcap * FS_DL
            MySP.PallSTR(MyN) = MySP.Pall(MyN)
            MySP.PultSTR(MyN) = MyCheck(iCrit).Pcap * FS_DL
            ' The sign of the governing moment picks the face. If it is non-negative, the
            ' allowable comes from the bottom capacity of interior combination 3 and the top
            ' ultimate from combination 0's top; if it is negative, the faces swap.
            If MyL(iCrit).Mx >= 0 Then
                MySP.MxALL(MyN) = MyCheck(3).McapXbot
                MySP.MxULT(MyN) = MyCheck(3).McapXbot * FS_DL
                MySP.MxALL(MyN) = MyCheck(3).McapXbot
                MySP.MxULTtop(MyN) = MyCheck(0).McapXtop * FS_DL
            Else
                MySP.MxALL(MyN) = MyCheck(3).McapXtop
                MySP.MxULT(MyN) = MyCheck(3).McapXtop * FS_DL
                MySP.MxULTtop(MyN) = MyCheck(0).McapXbot * FS_DL
            End If

            ' Shear capacities come from the first combination of each border group, 0 on the left
            ' and 6 on the right.
            MySP.VultL(MyN) = MyCheck(0).VcapX
            MySP.VultR(MyN) = MyCheck(6).VcapX

        End Sub
        ''' <summary>
        ''' P = 3EI/(R²·FS), with E scaled by ConvFY and R by ConvLD. For example, E·ConvFY·Ixx =
        ''' 1000, R·ConvLD = 10 and FS = 2 give 3000/(100·2) = 15.
        ''' </summary>
        Public Function CircularRingBuckingCapacity(ByRef Ixx As Double, ByRef E As Double, ByRef MyR As Double, ByRef FS As Double, ByRef MyI As ProjectInformation, ByVal MyXML As MyXML_Result) As Double
            'returns Timoshenko - Gere buckling of a circular ring under uniform force
            CircularRingBuckingCapacity = (3 * E * MyI.ConvFY * Ixx / ((MyR ^ 2 * MyI.ConvLD ^ 2) * FS))
            ' The report line is written only when a result object is given; the capacity is
            ' returned either way.
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionOneByTwo("P", "ring.buckling", "3 E I", "xx", "", "R", "", "2", "FS", "", "",
                                           Math.Round(CircularRingBuckingCapacity, MyI.RoundF), " Timoshenko-Gere 1961")
            End If
        End Function
        ''' <summary>
        ''' nCrit and iCrit change only when a larger ratio is found, so the caller's starting
        ''' values stand otherwise.
        ''' </summary>
        Public Sub IdentifyCriticalWalerSupport(ByRef DS() As DesignSection, ByVal nDES As Integer, ByVal iSP As Integer, ByRef nCrit As Integer, ByRef iCrit As Integer)
            'looks into other groupds for the same waler and finds out the most critical 
            Dim MyFS As Double
            ' MyU is the waler index; matching supports are searched in every design section,
            ' including nDES itself.
            Dim MyU As Integer = DS(nDES).Supports(iSP).Index
            For I = 0 To DS.GetUpperBound(0)
                ' Sections with no supports, or not yet calculated, have no stress ratios to
                ' compare.
                If DS(I).Supports.Count = 0 Then Continue For
                If DS(I).IsCalculated = False Then Continue For
                For J = 0 To DS(I).Supports.Count - 1
                    If DS(I).Supports(J).Type = MOD_Supports.SupportType.BraceUnique And DS(I).Supports(J).Index = MyU Then
                        'perform comparison
                        For K = 0 To DS(I).Supports(J).IsActive.GetUpperBound(0)
                            If DS(I).Supports(J).StressCheck(K) > MyFS Then
                                MyFS = DS(I).Supports(J).StressCheck(K)
                                nCrit = I
                                iCrit = J
                            End If
                        Next
                    End If
                Next
            Next

        End Sub
        ''' <summary>
        ''' The global envelope overrides the stage envelope, which overrides the single stage MyN.
        ''' </summary>
        Public Function ReturnMaxSTR(ByRef MyN As Integer, ByRef MySP As Support, ByRef Show_ENV As Boolean, ByRef Show_GlobalB As Boolean) As Double
            'reuturns the max stress ratio after checking the support for envelope 
            If Show_GlobalB = True Then
                Return System.Math.Max(MySP.StressCheckMax, MySP.StressCheckMaxGlobal)
            Else
                If Show_ENV = True Then
                    Return MySP.StressCheckMax
                Else
                    Return MySP.StressCheck(MyN)
                End If
            End If
        End Function
        Public Function OptimizeWalerSupport(ByRef DS() As DesignSection, ByRef nDES As Integer, ByRef iSP As Integer, ByRef P3 As Project3D_Deep) As Boolean
            'performs check of waler beams 
            On Error GoTo WalerFailed
            ' Any runtime error below jumps to WalerFailed and returns False; a normal run returns
            ' True before the label.
            Dim MyS As Integer
            Dim nCrit As Integer = nDES, iCrit As Integer = iSP   ' find most critical stage 
            ' WaleSupports(0) only serves as the instance for the call, since the search reads
            ' nothing from it.
            WaleSupports(0).IdentifyCriticalWalerSupport(DS, nDES, iSP, nCrit, iCrit)
            ' The section to resize is found through the waler of support iSP in nDES, while the
            ' loads come from the critical support found above.
            MyS = WaleSupports(DS(nDES).Supports(iSP).Index).SectionIndex
            ' iSP is passed only for message text, and False suppresses all message boxes during
            ' this automatic pass.
            WaleSupports(0).OptimizeSupport(DS(nCrit).Supports(iCrit), iSP, P3.WaleSections(MyS), DS(nCrit), False, nCrit, SteelCodes(DS(nDES).SteelCodeIndex), P3)
            Return True
WalerFailed:
            OptimizeWalerSupport = False
        End Function
        Public Sub OptimizeSupport(ByRef SP As Support, ByRef n As Integer, ByRef WS As WaleSection, ByRef DS As DesignSection, ByRef OptAskToContinueB As Boolean, ByRef nDES As Integer, ByRef MyC As Steel_Code, ByRef P3 As Project3D_Deep)
            'optimize the selcted support 
            Dim str As String
            Dim iCrit As Integer  'critical stage
            Dim FScrit As Double
            ' Picks the active stage with the highest ratio, together with its ultimate factor
            ' FScrit.
            iCrit = ReturnCriticalStage(SP, FScrit) 'ensure that moment is created according to the FS   
            ' MyCheck starts from the unfactored moment and hoop force at that stage.
            Dim MyCheck As BeamLoad
            MyCheck.Mx = SP.M(iCrit)
            MyCheck.P = SP.Rnormal(iCrit)


            Select Case WS.Type
                Case 0 'steel beam
                    Dim MyB As SteelBeam = WS.BM
                    Dim MyC3 As Beam_Check
                    ' Lengths are floored at 0.5, so a waler with L = 0.3 is checked over 0.5.
                    MyC3.Lb = Math.Max(WaleSupports(SP.Index).L, 0.5)
                    MyC3.Ly = Math.Max(WaleSupports(SP.Index).Lv, 0.5)
                    MyC3.Lx = Math.Max(WaleSupports(SP.Index).L, 0.5) 'note: please adjust in case of more then a single beam otherwise you will have redundant capacity
                    MyC3.Kx = 1.0#
                    MyC3.Ky = 1.0#
                    MyC3.Ltotal = Math.Max(WaleSupports(SP.Index).L, 0.5)
                    MyC3.Cb = 1
                    MyC3.IncludeWeight = True
                    MyC3.AnA = 90
                    MyC3.SteelCode = DS.SteelCodeIndex.ToString
                    MyC3.SteelIndex = WS.SteelMatIndex
                    Dim MyN As String
                    ' Loads are shared evenly among the beams: with nBeams = 3, M = 90 becomes 30
                    ' per beam.
                    If WS.UseMultipleBeams And WS.nBeams > 1 Then
                        MyCheck.Mx *= (1.0# / CDbl(WS.nBeams))
                        MyCheck.P *= (1.0# / CDbl(WS.nBeams))
                    End If
                    ' Only beams of type 0 are optimized; other types leave WS unchanged.
                    If MyB.Type = 0 Then
                        MyN = "Optimize waler beam at El. " & Math.Round(SP.Z, 3) & DS.ProjectInfo.UnitL
                        ' Only the axial force is factored by FScrit here; the moment stays
                        ' unfactored.
                        MyCheck.P *= FScrit
                        If Optimize_Steel_Beam(MyB, MyCheck, MyC3, str, MyC, DS.DEEP_RED.STR_KeepSame, DS.DEEP_RED.STR_KeepSame, DS.DEEP_RED.STR_Dplus, DS.DEEP_RED.STR_Dminus, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS.SizeStandard, WS.SteelMatIndex, 1.0#, 0, MyN, P3.Steel, Nothing, -1, False) = True Then
                            ' The section and its name are replaced only when the optimizer
                            ' reports success.
                            WS.BM = MyB
                            WS.Name = MyB.DES
                        End If

                    End If
                Case 1 'concrete
                    Try
                        Dim CSR As New RCsolver

                        CSR.PassConcreteCodeSettings(ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex)
                        Dim ccI As Integer = DS.ConcCodeIndex
                        ' Five combinations: ML and M unfactored, ML factored, P factored, then
                        ' both factored. For example, M = 40, Rnormal = 20 and FScrit = 1.5 give
                        ' combination 4 as Mx = 60 and P = 30.
                        Dim MyL(4) As BeamLoad
                        ' XF holds one factor of 1 for each combination.
                        Dim XF(MyL.GetUpperBound(0)) As Double

                        For I As Integer = 0 To XF.GetUpperBound(0)
                            XF(I) = 1
                        Next
                        MyL(0).Mx = SP.ML(iCrit) : MyL(0).P = SP.Rnormal(iCrit)
                        MyL(1).Mx = SP.M(iCrit) : MyL(1).P = SP.Rnormal(iCrit)
                        MyL(2).Mx = SP.ML(iCrit) * FScrit : MyL(2).P = SP.Rnormal(iCrit)
                        MyL(3).Mx = SP.M(iCrit) : MyL(3).P = SP.Rnormal(iCrit) * FScrit
                        MyL(4).Mx = SP.M(iCrit) * FScrit : MyL(4).P = SP.Rnormal(iCrit) * FScrit
                        ' Stirrup legs are at least 2, otherwise width over spacing truncated; Bf
                        ' = 1.2 and Sv = 0.3 give 4 legs.
                        WS.SL.N_stirrup_legs = 2
                        WS.SL.N_stirrup_legs = Math.Max(WS.SL.N_stirrup_legs, Int(WS.SL.Bf / WS.SL.Sv))
                        ' On success the solver's text in str is appended after the headline; on
                        ' failure str is replaced.
                        If CSR.OptimizeConcreteSection(WS.SL, False, ConcreteCodes(DS.ConcCodeIndex), DS.ConcCodeIndex, False, DS.ProjectInfo, WaleSupports(SP.Index).L, False, XF, MyL, DS.DEEP_RED.SLB_MinBar.D, DS.DEEP_RED.SLB_MaxBar.D, P3.RebarSteel, P3.Concrete, str, DS.SizeStandard, True, True, WS.SL.N_stirrup_legs, -1, -1, False) = False Then
                            str = "Solver failed to optimize concrete waler section for support " & n & vbNewLine
                            str = str & "Try changing support data manually" & vbNewLine
                            If OptAskToContinueB Then MsgBox(str, vbOKOnly, MyProgName & ": WARNING")
                        Else
                            str = "Solver optimized concrete waler section for support " & n & vbNewLine & str
                            If OptAskToContinueB Then MsgBox(str, vbOKOnly, MyProgName & ": Slab Section Optimization")
                        End If
                        CSR = Nothing

                    Catch ex As Exception
                        If OptAskToContinueB Then MsgBox(ex.ToString, vbOKOnly, MyProgName & ": CONCRETE REDESIGN ERROR")

                    End Try

            End Select


        End Sub

        ''' <summary>
        ''' maxSTR starts at 0 and inactive stages are skipped, so with no positive ratio the result
        ''' is stage 0 with FScrit = 1.
        ''' </summary>
        Public Function ReturnCriticalStage(ByRef SP As Support, ByRef FScrit As Double) As Integer
            'returns the active stage with the highest stress ratio
            Dim maxSTR As Double

            FScrit = 1.0#
            ReturnCriticalStage = 0
            For iStage = 0 To SP.IsActive.GetUpperBound(0)
                If Not SP.IsActive(iStage) Then Continue For

                If SP.StressCheck(iStage) > maxSTR Then
                    ReturnCriticalStage = iStage
                    maxSTR = SP.StressCheck(iStage)
                    FScrit = SP.FS_ULT(iStage)
                End If
            Next

        End Function
        ''' <summary>
        ''' eccMin scales by U.D and the lengths L, B and Lv by U.L; results are rounded to U.rD and
        ''' U.rL only when DoRound is set.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            'converts all values from 'feet' to 
            Me.eccMin *= U.D
            Me.L *= U.L : Me.B *= U.L : Me.Lv *= U.L
            If Not DoRound Then Exit Sub
            Me.eccMin = Math.Round(Me.eccMin, U.rD)
            Me.L = Math.Round(Me.L, U.rL) : Me.B = Math.Round(Me.B, U.rL) : Me.Lv = Math.Round(Me.Lv, U.rL)
        End Sub

    End Class

End Module
End Namespace
