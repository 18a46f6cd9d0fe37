' Keeps a wale beam's per-stage arrays in step when construction stages are deleted or inserted,
' and computes the beam's factored loads for each stage. SolveWaleBeams resets every beam, then
' walks the stages. For each stage it builds a temporary soil code and a waler safety factor, and
' copies each beam's active flag from its support. Active beams go through SolveWaleBeam to
' CalculateWalebeamLoads. That method resolves the support force into components normal and
' parallel to the waler and passes each to SolveUniformLoads or SolvePointLoads. It then adds
' self-weight and stores the factored results at the stage index. Capacity and envelope stages are
' computed last.
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_ConcreteCode
Namespace DEEPEX2014
Partial Module MOD_WaleBeams

    Partial Public Class WaleBeam

        ''' <summary>
        ''' Removes stage n by shifting every later entry down one slot and then shrinking IsActive
        ''' and P by one. For example, with UB = 3 and n = 1, entries 2 and 3 move to 1 and 2, and
        ''' the arrays end as 0 To 2. When only one stage exists (UB = 0) nothing is removed, so a
        ''' beam always keeps at least one stage.
        ''' </summary>
        Public Sub DeleteStage(ByRef n As Integer, ByVal optionDeleteResults As Boolean)
            Dim UB As Integer
            Dim i As Integer
            Dim j As Integer

            ' IsActive sets the stage count; the result loop below indexes up to UB too, so the
            ' result arrays must be at least this long.
            UB = IsActive.GetUpperBound(0)
            If UB = 0 Then Exit Sub
            For i = n To UB - 1
                IsActive(i) = IsActive(i + 1)
                P(i) = P(i + 1)
            Next i
            ReDim Preserve IsActive(0 To UB - 1)
            ReDim Preserve P(0 To UB - 1)
            If optionDeleteResults Then
                ' An exception in the result shift stops it partway and skips ResetResults, with
                ' no error reported to the caller.
                Try
                    For i = n To UB - 1
                        j = i + 1
                        Mxx(i) = Mxx(j)
                        Myy(i) = Myy(j)
                        MxDL(i) = MxDL(j)
                        MyDL(i) = MyDL(j)
                        MxLLspan(i) = MxLLspan(j)
                        MyLLspan(i) = MyLLspan(j)
                        MxLLsup(i) = MxLLsup(j)
                        MyLLsup(i) = MyLLsup(j)
                        PDL(i) = PDL(j)
                        PLL(i) = PLL(j)
                        MxULT(i) = MxULT(j)
                        MxALL(i) = MxALL(j)
                        MyULT(i) = MyULT(j)
                        MyALL(i) = MyALL(j)
                        PULT(i) = PULT(j)
                        PALL(i) = PALL(j)
                        StressCheck(i) = StressCheck(j)
                        StressCheckM(i) = StressCheckM(j)
                        StressCheckV(i) = StressCheckV(j)
                        Vxx(i) = Vxx(j)
                        Vyy(i) = Vyy(j)
                    Next i
                    ' Called with the new upper bound UB - 1, the same size IsActive and P were
                    ' just given.
                    Call ResetResults(UB - 1)

                Catch ex As Exception

                End Try

            End If

        End Sub
        ''' <summary>
        ''' Applies the same stage deletion to every beam in WE with the same n; this instance is
        ''' changed only if it is in the list.
        ''' </summary>
        Public Sub DeleteStage(ByRef n As Integer, ByVal optionDeleteResults As Boolean, ByRef WE As List(Of WaleBeam))
            Dim i As Integer

            If WE.Count = 0 Then Exit Sub
            For i = 0 To WE.Count - 1
                WE(i).DeleteStage(n, optionDeleteResults)
            Next i
        End Sub
        ''' <summary>
        ''' Opens a slot at stage n. AddStage runs first and UB is read after it, so UB is the new
        ''' last index. Entries are then copied upward from the top down, so each is moved before
        ''' its source is overwritten. For example, with new UB = 4 and n = 1, the copies go 3→4,
        ''' 2→3, 1→2. Slot n keeps its old value, a copy of what is now at n + 1.
        ''' </summary>
        Public Sub InsertStage(ByRef n As Integer, ByVal optionInsertResults As Boolean)
            Dim UB As Integer
            Dim i As Integer
            Dim j As Integer

            Call AddStage(optionInsertResults)
            UB = IsActive.GetUpperBound(0)
            For i = UB To n + 1 Step -1
                IsActive(i) = IsActive(i - 1)
                P(i) = P(i - 1)
            Next i
            If optionInsertResults Then
                Try
                    ' Same downward shift for the result arrays, which must already reach index UB
                    ' for the copy to succeed.
                    For i = UB To n + 1 Step -1
                        j = i - 1
                        Mxx(i) = Mxx(j)
                        Myy(i) = Myy(j)
                        MxDL(i) = MxDL(j)
                        MyDL(i) = MyDL(j)
                        MxLLspan(i) = MxLLspan(j)
                        MyLLspan(i) = MyLLspan(j)
                        MxLLsup(i) = MxLLsup(j)
                        MyLLsup(i) = MyLLsup(j)
                        PDL(i) = PDL(j)
                        PLL(i) = PLL(j)
                        MxULT(i) = MxULT(j)
                        MxALL(i) = MxALL(j)
                        MyULT(i) = MyULT(j)
                        MyALL(i) = MyALL(j)
                        PULT(i) = PULT(j)
                        PALL(i) = PALL(j)
                        StressCheck(i) = StressCheck(j)
                        StressCheckM(i) = StressCheckM(j)
                        StressCheckV(i) = StressCheckV(j)
                        Vxx(i) = Vxx(j)
                        Vyy(i) = Vyy(j)
                    Next i
                Catch ex As Exception

                End Try

            End If

        End Sub
        ''' <summary>
        ''' Inserts stage n into every beam of WE, using each beam's own InsertStage.
        ''' </summary>
        Public Sub InsertStage(ByRef n As Integer,
                               ByVal optionInsertResults As Boolean,
                               ByRef WE As List(Of WaleBeam))
            Dim i As Integer

            If WE.Count = 0 Then Exit Sub
            For i = 0 To WE.Count - 1
                WE(i).InsertStage(n, optionInsertResults)
            Next i
        End Sub
        Public Sub SolveWaleBeams(ByRef WB As List(Of WaleBeam),
                                  ByRef DS As DesignSection,
                                  ByRef WLS As List(Of WaleSection),
                                  ByRef SoilCodeIndex1 As Integer,
                                  ByRef nDES As Integer,
                                  ByRef MyS As Steel_Code,
                                  ByRef MyC As ConcreteCode,
                                  ByRef MyScratch As ScratchWriter,
                                  ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim nx As Integer
            Dim tempUserCode As New General_SoilCode
            Dim WalerFS() As Double
            Dim IsWalerFS() As Boolean

            ' nx is -1 for an empty list, in which case the per-beam loops do not run.
            nx = WB.Count - 1
            k = DS.GetNumberOfStages()
            ' The arrays are sized 0 To k and the stage loop runs to k inclusive, so k is used as
            ' the last stage index.
            ReDim WalerFS(0 To k)
            ReDim IsWalerFS(0 To k)

            For i = 0 To nx
                ' Results and stage inputs are reset before solving, so stages skipped below keep
                ' reset values.
                WB(i).ResetResults(k, True)
                WB(i).ResetInputStages(k)
            Next i

            ' One exception anywhere in this loop ends all remaining stages for all beams.
            Try
                For j = 0 To k
                    Call DS.Return_TempUserCode(j, SoilCodeIndex1, tempUserCode)
                    If Not (MyScratch Is Nothing) Then MyScratch.WriteSoilCodeCaseTable(tempUserCode, 0)
                    ' The factor defaults to 1 with no flag. The stage's wall setting is applied
                    ' first and the soil code's second, so the soil code's F_Wall wins when both
                    ' are set.
                    WalerFS(j) = 1
                    IsWalerFS(j) = False
                    If DS.Staging(0).S(j).UseWallFS Then
                        IsWalerFS(j) = True
                        WalerFS(j) = DS.Staging(0).S(j).FS_STR_Wall
                    End If
                    If tempUserCode.S(0).UseWallFS Then
                        IsWalerFS(j) = True
                        WalerFS(j) = tempUserCode.S(0).F_Wall
                    End If
                    For i = 0 To nx
                        ' The active flag is refreshed from the beam's support on every stage, and
                        ' only active beams are solved.
                        WB(i).IsActive(j) = DS.Supports(WB(i).Supportindex).IsActive(j)
                        If WB(i).IsActive(j) Then
                            Call WB(i).SolveWaleBeam(j, DS, WLS, tempUserCode, MyScratch, P3)
                        End If
                    Next
                Next j
            Catch ex As Exception

            End Try

            Try
                For i = 0 To nx
                    ' The inner Try lets the remaining beams still get their capacity when one
                    ' beam throws.
                    Try
                        ' WalerFS carries one factor per stage, so capacity can use a different
                        ' factor for each stage.
                        WB(i).CalculateCapacity(nDES, i, MyS, MyC, P3.Concrete, P3.Steel, P3.RebarSteel, DS.ProjectInfo, DS, WalerFS, WLS, P3)
                    Catch ex As Exception

                    End Try

                Next i
            Catch ex As Exception

            End Try

            ' Envelope stages are set through the first beam, with the whole list passed in.
            WB(0).SetEnvelopeStages(WB)
        End Sub
        ''' <summary>
        ''' Sets the load factors for one stage: the live-load factor comes from the soil code's
        ''' F_LP and the dead-load factor is fixed at 1. Both are passed on to
        ''' CalculateWalebeamLoads.
        ''' </summary>
        Public Sub SolveWaleBeam(ByRef MyN As Integer,
                                 ByRef DS As DesignSection,
                                 ByRef WLS As List(Of WaleSection),
                                 ByRef tempUserCode As General_SoilCode,
                                 ByRef MyScratch As ScratchWriter,
                                 ByRef P3 As Project3D_Deep)

            Dim nDES As Integer
            Dim FS_LL As Double
            Dim FS_DL As Double

            nDES = DS.GetNumberOfStages()
            FS_LL = tempUserCode.S(0).F_LP
            FS_DL = 1
            Call CalculateWalebeamLoads(MyN, DS, WLS, FS_LL, FS_DL, MyScratch, P3)

        End Sub
        Public Sub CalculateWalebeamLoads(ByRef MyN As Integer,
                                          ByRef DS As DesignSection,
                                          ByRef WLS As List(Of WaleSection),
                                          ByRef FS_LL As Double,
                                          ByRef FS_DL As Double,
                                          ByRef MyScratch As ScratchWriter,
                                          ByRef P3 As Project3D_Deep)
            Dim Sbeam As Double
            Dim pL As Double
            Dim WDL As Double
            Dim Ly As Double
            Dim Lx As Double
            Dim w As Double

            Dim pLx As Double
            Dim pLy As Double

            Dim wx As Double
            Dim wy As Double
            Dim VVy As Double
            Dim VVx As Double
            Dim VxDL As Double
            Dim VyDL As Double
            Dim Wavg As Double
            Dim MZDL As Double
            Dim MXDL As Double
            Dim angleD As Double

            Dim MLLspan As Double
            Dim MLLsup As Double
            Dim MLLspan_y As Double
            Dim MLLsup_y As Double

            Dim myString As String

            ' Inactive stages return at once, leaving that stage's results as they were reset.
            If Not (IsActive(MyN)) Then Exit Sub
            ' The support force is divided by the support spacing to give a load per unit length,
            ' and the absolute value drops its sign. For example, Fx = -120 with S = 4 gives pL =
            ' 30.
            Sbeam = DS.Supports(Supportindex).S
            Wavg = DS.Staging(Wallindex).MyWall.S()
            If DS.UseRightWall = False Then
                pL = Math.Abs(DS.Supports(Supportindex).Fx(MyN) / Sbeam)
            Else
                ' With a right wall, the force from one end of the support is used when the
                ' waler's wall is the support's own wall, and the force from the other end
                ' otherwise.
                If Wallindex = DS.Supports(Supportindex).WallIndex Then
                    pL = Math.Abs(DS.Supports(Supportindex).FxST(MyN) / Sbeam)
                Else
                    pL = Math.Abs(DS.Supports(Supportindex).FxEND(MyN) / Sbeam)
                End If
            End If

            ' Relative angle between support and waler, in radians. For example, a support at 30°
            ' and a waler at 0° gives 0.5236, so cos = 0.866 and sin = 0.5.
            angleD = (DS.Supports(Supportindex).Angle - Angle) * Math.PI / 180

            '  The X-axis is normal to the waler and the y-axis is parallel to the wales

            Dim NbeamNumber As Integer = 1
            ' A beam count above 1 is used only for section type 0, WLS type 1, a BM type other
            ' than 3, and UseMultipleBeams set.
            If WalerSectionType = 0 Then
                If WLS(Index).Type = 1 Then
                    Select Case WLS(Index).BM.Type
                        Case 3

                        Case Else
                            If WLS(Index).UseMultipleBeams Then
                                NbeamNumber = WLS(Index).nBeams
                            End If
                    End Select
                End If
            End If
            nBeams = NbeamNumber

            '  Set up normal Load in the x-direction
            If Not (MyScratch Is Nothing) Then myString = "            Number of walers used: " & CStr(nBeams) : MyScratch.WriteMSG(myString)
            If Not (MyScratch Is Nothing) Then myString = "            Waler's Angle: A= " & CStr(Angle) : MyScratch.WriteMSG(myString)

            If Not (MyScratch Is Nothing) Then myString = "            Support Angle: B= " & CStr(DS.Supports(Supportindex).Angle) : MyScratch.WriteMSG(myString)
            If IsPointLoad Then
                ' For a point load, the distributed load is turned into one reaction over the wall
                ' spacing. For example, pL = 30 and Wavg = 2 give R = 60; at 30° this splits into
                ' Rx = 51.96 and Ry = 30.
                Lx = Wavg
                w = pL * Wavg
                If Not (MyScratch Is Nothing) Then myString = "            Point Load Magnitude: R= " & CStr(w) : MyScratch.WriteMSG(myString)

                pLx = w * Math.Abs(Math.Cos(angleD))
                pLy = w * Math.Abs(Math.Sin(angleD))
                If Not (MyScratch Is Nothing) Then myString = "            Horizontal Point Load Magnitude: Rx= R * cos(B-A)= " & CStr(pLx) : MyScratch.WriteMSG(myString)
                If Not (MyScratch Is Nothing) Then myString = "            Horizontal Point Load Magnitude: Ry= R * sin(B-A)= " & CStr(pLy) : MyScratch.WriteMSG(myString)

            Else
                ' For a uniform load, the span is the support spacing, and the per-length load is
                ' split into components normal and parallel to the waler.
                Lx = Sbeam
                wx = pL * Math.Abs(Math.Cos(angleD))
                wy = pL * Math.Abs(Math.Sin(angleD))
                If Not (MyScratch Is Nothing) Then myString = "            Uniform Load Magnitude: w= " & CStr(pL) : MyScratch.WriteMSG(myString)
                If Not (MyScratch Is Nothing) Then myString = "            Horizontal Uniform Load Magnitude: Wx= w * cos(B-A)= " & CStr(wx) : MyScratch.WriteMSG(myString)
                If Not (MyScratch Is Nothing) Then myString = "            Horizontal Uniform Load Magnitude: Wy= w * sin(B-A)= " & CStr(wy) : MyScratch.WriteMSG(myString)
            End If
            If Not (MyScratch Is Nothing) Then myString = "            Safety Factors for Live and Dead Loads: FS_LL= " & CStr(FS_LL) & " , FS_DL= " & CStr(FS_DL) : MyScratch.WriteMSG(myString)

            ' The local Lx hides the member of the same name, so Me is needed to store the span on
            ' the instance.
            Me.Lx = Lx
            If Not (MyScratch Is Nothing) Then myString = "            Horizontal Spacing: Lx= " & CStr(Lx) : MyScratch.WriteMSG(myString)

            If IsPointLoad Then
                ' The normal component gives the x-direction span moment, support moment and
                ' shear, using the beam's BaseType.
                Call SolvePointLoads(pLx, Lx, BaseType, MLLspan, MLLsup, VVx, MyScratch)
            Else
                Call SolveUniformLoads(wx, Lx, BaseType, MLLspan, MLLsup, VVx, MyScratch)
            End If

            ' total Load in the Y - Direction
            Ly = SetMyUnbracedLy(DS)
            LunbracedY = Ly
            Ltotal = Math.Max(Ly, Lx)
            WDL = SetDeadLoad(DS.ProjectInfo, WLS, P3)
            If Not (MyScratch Is Nothing) Then myString = "            Dead Load: wDL= " & CStr(WDL) : MyScratch.WriteMSG(myString)
            If Not (MyScratch Is Nothing) Then myString = "            Vertical Spacing: Ly= " & CStr(Ly) : MyScratch.WriteMSG(myString)

            If IsPointLoad Then
                Call SolvePointLoads(pLy, Ly, BaseType, MLLspan_y, MLLsup_y, VVy, MyScratch)
            Else
                Call SolveUniformLoads(wy, Ly, BaseType, MLLspan_y, MLLsup_y, VVy, MyScratch)
            End If
            ' Self-weight always uses simple-span formulas over Ly (wL²/8 and wL/2), whatever the
            ' BaseType. The load is split by the waler angle: the sine part goes to x and the
            ' cosine part to y. For example, WDL = 0.5, Ly = 4 and Angle = 0 give MXDL = 0 and
            ' MZDL = 1.
            MXDL = WDL * Math.Sin(Angle * Math.PI / 180) * Ly ^ 2 / 8
            MZDL = WDL * Math.Cos(Angle * Math.PI / 180) * Ly ^ 2 / 8
            VxDL = WDL * Math.Sin(Angle * Math.PI / 180) * Ly / 2
            VyDL = WDL * Math.Cos(Angle * Math.PI / 180) * Ly / 2

            ' Dead-load moments are multiplied by the number of beams; the live-load moments
            ' stored below are not.
            Me.MxDL(MyN) = MXDL * NbeamNumber
            MyDL(MyN) = MZDL * NbeamNumber

            MxLLspan(MyN) = MLLspan
            MyLLspan(MyN) = MLLspan_y

            MxLLsup(MyN) = MLLsup
            MyLLsup(MyN) = MLLsup_y

            ' P takes the unfactored axial live load directly, with no FS_LL applied.
            PLL(MyN) = SetAxialLoad(DS, MyN)

            ' Design moments are the span live-load moment times FS_LL plus the dead-load moment
            ' times FS_DL. The support moments enter only the stored MxLLsup and MyLLsup.
            Mxx(MyN) = MxLLspan(MyN) * FS_LL + Me.MxDL(MyN) * FS_DL
            Myy(MyN) = MyLLspan(MyN) * FS_LL + MyDL(MyN) * FS_DL
            P(MyN) = PLL(MyN) ' the axial loads are only due to lateral pressure (and enter frames etc...

            ' Shears use the same factors, but the dead-load shear is not multiplied by the beam
            ' count.
            Vxx(MyN) = VVx * FS_LL + VxDL * FS_DL
            Vyy(MyN) = VVy * FS_LL + VyDL * FS_DL
        End Sub
        ''' <summary>
        ''' Picks moment and shear coefficients by Type1 and returns the support moment as negative.
        ''' For example, Case 1 with w = 10 and L = 4 gives Mspan = 11.2, Msup = -20 and V = 25. A
        ''' Type1 outside 0 to 8 leaves the ByRef outputs at their incoming values, with Msup still
        ''' negated.
        ''' </summary>
        Public Sub SolveUniformLoads(ByVal w As Double,
                                     ByVal L As Double,
                                     ByVal Type1 As Integer,
                                     ByRef Mspan As Double,
                                     ByRef Msup As Double,
                                     ByRef V As Double,
                                     ByRef MyScratch As ScratchWriter)
            Dim myString As String

            Select Case Type1
                Case 0  'Cantilevered beam, fixed at support and free at end
                    Mspan = w * L * L / 8
                    Msup = 0
                    V = w * L / 2
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = w * L * L / 8 = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    ' The logged support moment is negated here so it matches the sign returned
                    ' after the final flip.
                    If Not (MyScratch Is Nothing) Then myString = "            Msup= " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V= w * L / 2 = " & CStr(V) : MyScratch.WriteMSG(myString)

                Case 1   'beam with ends fixed
                    Mspan = 0.07 * w * L * L
                    Msup = 0.125 * w * L * L
                    V = 5 * w * L / 8
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.07 * w * L * L   = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.125 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 5 * w * L / 8 = " & CStr(V) : MyScratch.WriteMSG(myString)
                Case 2  'propped beam, one end ixed and one end pinned
                    Mspan = 0.08 * w * L * L
                    Msup = 0.1 * w * L * L
                    V = 6 * w * L / 10
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.08 * w * L * L  = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.1 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 6 * w * L / 10 = " & CStr(V) : MyScratch.WriteMSG(myString)
                Case 3 ' 2 span beam with fixed end connection
                    Mspan = 0.077 * w * L * L
                    Msup = 0.107 * w * L * L
                    V = 17 * w * L / 28
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.077 * w * L * L  = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.107 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 17 * w * L / 28 = " & CStr(V) : MyScratch.WriteMSG(myString)
                Case 4 '3 ods span beam with fixed end connections
                    Mspan = 0.078 * w * L * L
                    Msup = 0.105 * w * L * L
                    V = 23 * w * L / 38
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.078 * w * L * L  = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.105 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 23 * w * L / 38 = " & CStr(V) : MyScratch.WriteMSG(myString)
                Case 5 ' Fixed End Cantiilevered beam
                    Mspan = 0
                    Msup = 0.125 * w * L * L
                    V = 0.5 * w * L
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.125 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 0.5 * w * L = " & CStr(V) : MyScratch.WriteMSG(myString)

                Case 6   'simple span beam with fixed end that is supported by a spring
                    Mspan = 0.033 * w * L * L
                    Msup = 0.125 * w * L * L
                    V = 0.562 * w * L
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.033 * w * L * L  = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.125 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 0.562 * w * L = " & CStr(V) : MyScratch.WriteMSG(myString)

                Case 7   'simple span beam with pin end that is supported by a spring
                    Mspan = 0.05 * w * L * L
                    Msup = 0.125 * w * L * L
                    V = 0.55 * w * L
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.05 * w * L * L = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.125 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 0.55 * w * L = " & CStr(V) : MyScratch.WriteMSG(myString)

                Case 8   ' Simple span beam with pinned   end that is supported by a spring
                    Mspan = 0.045 * w * L * L
                    Msup = 0.125 * w * L * L
                    V = 0.554 * w * L
                    If Not (MyScratch Is Nothing) Then myString = "            Mspan = 0.045 * w * L * L = " & CStr(Mspan) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            Msup = 0.125 * w * L * L = " & CStr(Msup * (-1)) : MyScratch.WriteMSG(myString)
                    If Not (MyScratch Is Nothing) Then myString = "            V = 0.554 * w * L = " & CStr(V) : MyScratch.WriteMSG(myString)
            End Select
            ' Applied after every case, so the returned Msup is negative or zero for any
            ' non-negative w.
            Msup = Msup * (-1)
        End Sub

    End Class
End Module
End Namespace
