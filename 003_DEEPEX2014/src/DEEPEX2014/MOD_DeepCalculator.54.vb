' Solves one construction stage for one wall as a chain of simple spans between its active
' supports. The chain ends at a computed fixity node below the excavation, or at the wall toe when
' no fixity node is found. Supports on the wall are collected, merged when they share a node and
' ordered down the wall. Pressures and line loads are then built, and a moment-distribution loop
' plus per-span statics give the support reactions. Those reactions feed the shear, moment and
' deflection routines, and optional Caltrans settings reshape the moments and displacements. Toe
' safety factors come last, and results for stage MyN are written into the WallResults arrays, the
' Stage fields and each Support.
Imports System.Text.RegularExpressions
Imports DEEPEX2014.EnumsNET
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODusefulMath
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_ToeBaseResistance
Imports MathNet.Numerics
Imports DEEPEX2014.DEEPEX_Enums
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_BoringClass

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


#Region "Shoring"

    ''' <summary>
    ''' Works in place on its ByRef inputs: MyST receives the toe factors, the required toe and the
    ''' failure flag, MyW.RES receives shears, moments and displacements per node, and supports
    ''' receive reactions through Place_SupportReaction. NEC_I holds the wall node indices of the
    ''' span ends and EmbedCount is the upper index of real supports in it. l is the fixity node and
    ''' j is the upper index of span ends, one past EmbedCount when a fixity node is appended below
    ''' the lowest support.
    ''' </summary>
    Public Sub FEM_Solution_Fixed_SimpleSpanCT_ShoringManual(ByVal MyN As Integer,
ByRef MyW As WallResults,
ByRef MyST As Stage,
ByRef MySP As List(Of Support),
ByRef MyGWT As GroundWaterStageData,
ByRef MyB As Boring,
ByVal DR_Side As Integer,
ByVal RS_Side As Integer,
ByRef MyU As Integer,
ByVal Windex As Integer,
ByRef DS As DesignSection,
ByRef TempUserCode As General_SoilCode,
ByRef SoilCase1 As Integer,
ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
ByRef EchoString As String,
ByRef MySpaceS As String,
ByRef OptRecordXML As Boolean,
ByRef MyXML As MyXML_Result, ByRef NegativeMomentPercent As Double,
ByVal FSeffectActions As Double,
ByRef MySoils As List(Of Soil),
ByRef MyWinst As WallInstance,
ByRef P3 As Project3D_Deep)

        Try

            Dim e, f, g, h, i, j, k, l As Integer
            Dim TempString As String = ""
            ' Upper index of the collected supports; -1 means none have been found yet.
            Dim EmbedCount As Integer = -1
            Dim SurfaceEL As Double
            ' NEC_I and NEC_ISupport are parallel: entry n gives a wall node index and the MySP
            ' index of the support attached there.
            Dim NEC_I() As Integer
            Dim NEC_ISupport() As Integer
            Dim TempEpass() As Integer
            Dim ToeDist As Double
            Dim PointsNearEL() As Integer
            Dim Max_Support_ConnectionsPerWellPoint As Integer
            ' One row per unique node, listing the MySP indices of every support at that node;
            ' stored as Double but used as an index later.
            Dim Support_Connections_Per_WellPoint(,) As Double
            Dim TempDX() As Double
            Dim TempD As Double
            Dim ToeBaseRes As Double

            Dim UseNetWaterMethod As Boolean = MOD_Stages.UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))

            ' 1000 is a large starting factor, so a check that is switched off never lowers ToeFS
            ' below 1 or marks the stage failed.
            MyST.ToeFSpas = 1000
            MyST.ToeFSrot = 1000
            MyST.ToeFSembed = 1000
            MyST.ToeFS = 1000

            For f = 0 To MySP.Count - 1
                ' Supports with Angle from 80 to 100 inclusive are left out of the span model
                ' entirely.
                If MySP(f).Angle >= 80 And MySP(f).Angle <= 100 Then Continue For
                If MySP(f).IsActive(MyN) = True Then
                    ' A support counts if either its start or its end is attached to this wall.
                    If MySP(f).WallIndex = Windex Or MySP(f).WallIndexEnd = Windex Then
                        EmbedCount = EmbedCount + 1
                        ReDim Preserve NEC_I(EmbedCount)
                        ReDim Preserve NEC_ISupport(EmbedCount)
                        NEC_I(EmbedCount) = Find_iAtEL(MyW, MySP(f).Z)
                        ToeDist = MyW.RES.EL(NEC_I(EmbedCount))
                        NEC_ISupport(EmbedCount) = f
                        TempString = TempString & CStr(f) & " ," & CStr(NEC_I(EmbedCount)) & vbCrLf
                    End If
                End If
            Next f

            ' Records how many supports were found before those sharing a node are merged.
            MyST.ToeFS_CALC_TYPE = EmbedCount + 1

            ReDim PointsNearEL(EmbedCount)
            For f = 0 To EmbedCount
                PointsNearEL(f) = NEC_I(f)
            Next f
' Removes duplicate node indices: each removal shifts the tail left, shrinks the array and
' restarts the scan. Supports at nodes 12, 5, 12 leave 12, 5, which then sorts to 5, 12.
Startover:
            h = PointsNearEL.GetUpperBound(0)
            For f = 0 To h - 1

                For g = f + 1 To h
                    If PointsNearEL(f) = PointsNearEL(g) Then
                        For i = g To h - 1
                            PointsNearEL(i) = PointsNearEL(i + 1)
                        Next i
                        ReDim Preserve PointsNearEL(h - 1)
                        GoTo Startover
                    End If
                Next g
            Next f
            Array.Sort(PointsNearEL)
            h = PointsNearEL.GetUpperBound(0)

            ReDim TempEpass(h)
            For f = 0 To h
                ' Starts at -1, so after counting each entry holds the number of extra supports
                ' sharing that node; 0 means a single support.
                TempEpass(f) = -1
            Next f

            ' Runs only when some node carries more than one support. With s0, s1, s2 at nodes 12,
            ' 5, 12, TempEpass becomes 0 and 1, the row for node 12 lists s0 then s2, and NEC_I
            ' becomes 5, 12 with supports s1, s0.
            If h < EmbedCount Then

                'get the number of grouped supports and a variable for them
                For f = 0 To h
                    For g = 0 To EmbedCount
                        If PointsNearEL(f) = NEC_I(g) Then TempEpass(f) += 1
                    Next g
                Next f

                Max_Support_ConnectionsPerWellPoint = 0
                For f = 0 To h
                    If TempEpass(f) > Max_Support_ConnectionsPerWellPoint Then Max_Support_ConnectionsPerWellPoint = TempEpass(f)
                Next f

                ReDim Support_Connections_Per_WellPoint(h, Max_Support_ConnectionsPerWellPoint)

                For f = 0 To h
                    i = 0
                    For g = 0 To EmbedCount
                        If PointsNearEL(f) = NEC_I(g) Then
                            Support_Connections_Per_WellPoint(f, i) = NEC_ISupport(g)
                            i += 1
                        End If
                    Next g
                Next f

                ReDim NEC_I(h)
                ReDim NEC_ISupport(h)
                For f = 0 To h
                    NEC_I(f) = PointsNearEL(f)
                    ' Each merged node is represented by its first listed support until the
                    ' reaction is split at the end of the method.
                    NEC_ISupport(f) = Support_Connections_Per_WellPoint(f, 0)
                Next f

                EmbedCount = h
                'get the number of grouped supports and a variable for them
            End If

            ' Exchange sort on node index that carries each support index with its node, so entry
            ' 0 is the topmost support. After merging, the list is already in order.
            For f = 0 To EmbedCount 'Sort by order of index
                For g = f To EmbedCount
                    If NEC_I(f) > NEC_I(g) Then
                        h = NEC_I(f)
                        i = NEC_ISupport(f)
                        NEC_I(f) = NEC_I(g)
                        NEC_ISupport(f) = NEC_ISupport(g)
                        NEC_I(g) = h
                        NEC_ISupport(g) = i
                    End If
                Next g
            Next f

            f = MyST.SurfaceL.GetUpperBound(0)
            ' Takes the lower of the last left-surface point and the first right-surface point,
            ' capped further by ELpass when the wall instance uses it.
            SurfaceEL = Math.Min(MyST.SurfaceL(f).Y, MyST.SurfaceR(0).Y)
            If MyWinst.UseElPass = True Then SurfaceEL = Math.Min(SurfaceEL, MyWinst.ELpass)
            Dim M_i_extra As Integer = 0
            Dim N As Integer = MyW.Nd

            ' Per-node arrays indexed 0 to Nd.
            Dim VI(N) As Double
            Dim VJ(N) As Double
            Dim VI_FULL(N) As Double
            Dim VJ_FULL(N) As Double
            Dim QL(N) As Double
            Dim M1(N) As Double
            Dim a(N) As Double
            Dim Ax(N) As Double
            Dim sdx(N) As Double
            Dim dx(N) As Double


            Dim DebugWarn As Boolean = False

            Dim Lock As Integer
            ' ToeReq, ToeDist and Ld are reused as scratch values; their meaning changes from
            ' block to block.
            Dim ToeReq As Double
            Dim Ld, ProjectedShoringForce As Double

            Place_LineLoadQ(MyN, QL, MyW, MyST, MyGWT, MyB, SurfaceEL, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
            ' Copies the line loads into the wall's record for stage MyN.
            Array_TransferSingleRowToDoubleArray(QL, MyW.QL, MyN)

            If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                ' DebugWarn is switched on only for undrained stages and is passed on to the
                ' pressure and toe routines.
                DebugWarn = True
            End If

            Dim WF As Double = 1
            Dim WaveFactor As Double = 1
            Dim WaveUnfavorable, FloodF As Double

            WaveUnfavorable = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal)
            FloodF = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)
            ' WaveFactor starts at 1, so it takes the unfavorable wave factor only when that
            ' factor is below 1.
            WaveFactor = Math.Min(WaveUnfavorable, WaveFactor)
            WF = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal, MyST.Water.WaterFlowAreFloodLoads)

            Dim FHWAignore As Integer = -1
            FHWAignore = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)

            Place_TotalPres(MyN, MyW, VI, VJ, SurfaceEL, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, DebugWarn, WaveUnfavorable, WaveFactor, FloodF, WF, FHWAignore)


            Pass_WL_ToWall(MyW, MyN, VI, VJ)

            ' Pressures are rounded to six decimals before any later use.
            For i = 0 To MyW.Nd
                VI(i) = Math.Round(VI(i), 6)
                VJ(i) = Math.Round(VJ(i), 6)
            Next i

            Lock = MyW.RES.iExc(MyN)
            ' Looks for the fixity node below the lowest support, using the excavation node Lock.
            ' A negative result means none was found, and the lowest span then runs to the wall
            ' toe.
            l = i_MBot(NEC_I(EmbedCount), Lock, MyW, QL, VI, VJ, 0, DR_Side)
            Dim SpanToToe As Boolean = False
            If l < 0 Then
                SpanToToe = True
            Else
                ToeReq = Math.Round(MyW.RES.EL(l), 3)
                ' Drops every support whose node lies below the fixity node l; because NEC_I is
                ' ascending, the first such entry cuts off all the rest.
                For f = 0 To EmbedCount
                    If NEC_I(f) > l Then
                        EmbedCount = f - 1 'remove this one
                        ReDim Preserve NEC_I(EmbedCount)
                        ReDim Preserve NEC_ISupport(EmbedCount)
                        Exit For
                    End If
                Next f
            End If
            ' With no support above the fixity node, the method leaves before writing any results,
            ' so the stage keeps its 1000 factors.
            If EmbedCount < 0 Then
                Exit Sub
            Else

                ' Sets j, the last span-end index. j is the lowest support itself when it sits on
                ' l above the toe node or when the span runs to the toe; otherwise l is appended
                ' as an extra end one past the supports.
                If NEC_I(EmbedCount) = l Then
                    If SpanToToe = False Then
                        If l < MyW.Nd Then
                            j = EmbedCount
                            ' M_i_extra = 1 shortens the later span loops by one, because no span
                            ' lies below the lowest support.
                            M_i_extra = 1

                        End If
                    Else
                        j = EmbedCount
                    End If
                ElseIf NEC_I(EmbedCount) < l And SpanToToe = False Then
                    j = EmbedCount + 1

                    ReDim Preserve NEC_I(EmbedCount + 1)
                    ReDim Preserve NEC_ISupport(EmbedCount + 1)
                    NEC_I(EmbedCount + 1) = l
                    ' Support index -1 marks the appended fixity node; later support loops stop at
                    ' EmbedCount, so it never indexes MySP.
                    NEC_ISupport(EmbedCount + 1) = -1
                End If
                If SpanToToe = True Then j = EmbedCount

                ' temp_span holds one length per span; the arrays sized by j hold one value per
                ' span end, 0 to j.
                Dim temp_span(EmbedCount) As Double
                Dim temp_rav(j) As Double
                Dim temp_lav(j) As Double
                Dim CS(j) As Double
                Dim T(j) As Double
                Dim W_loc(j) As Double
                Dim CSL(j) As Double
                Dim AxL(j), TX(j) As Double
                Dim WorkX(j), WorkY(j) As Double
                Dim ShoreX(j), ShoreY(j) As Double
                Dim C_stars(j) As Double
                Dim Ld_star(j) As Double
                Dim powi As Double


                For f = 0 To j
                    W_loc(f) = MyW.RES.EL(NEC_I(f))
                Next f
                For f = 1 To j
                    ' NEC_I ascends down the wall, so top elevation minus bottom elevation gives a
                    ' positive span length.
                    temp_span(f - 1) = (W_loc(f - 1) - W_loc(f))
                Next f

                powi = 1
                If MyWinst.WallIsInclined Then
                    ' On an inclined wall each span is divided by the value from
                    ' ReturnWallInclinedCosSine; powi also scales the load integrals below.
                    powi = 1 / ReturnWallInclinedCosSine(MyWinst)
                    For f = 1 To j
                        temp_span(f - 1) *= powi
                    Next f
                End If

                ' Distribution factors for the balancing loop. At node 0 all unbalanced moment
                ' goes to the span below, and when the span runs to the toe all of it at the last
                ' support goes to the span above. Every other end has factor 0 and is held fixed.
                CSL(0) = 1
                AxL(0) = 0
                For f = 1 To EmbedCount
                    CSL(f) = 0
                    AxL(f) = 0
                Next f
                If SpanToToe = True Then
                    CSL(EmbedCount) = 0
                    AxL(EmbedCount) = 1
                Else
                    CSL(j) = 0
                    AxL(j) = 0
                End If

                Try
                    ' The moment of the cantilever above the first support acts on the top node;
                    ' if it cannot be computed it is taken as 0.
                    temp_rav(0) = Mtop_about_i(NEC_I(0), 0, MyW, QL, VI, VJ, 0, DR_Side, MyWinst)
                Catch ex As Exception
                    temp_rav(0) = 0
                End Try


                If SpanToToe = False Then
                    Try
                        ' Fixed-end moments at the top end of each span come from FX_M1, which
                        ' replaces the FX_M1N result at once. If the loop fails, only the spans
                        ' between real supports are recomputed.
                        For f = 0 To EmbedCount - M_i_extra 'find right reactions
                            temp_lav(f) = FX_M1N(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW)
                            ToeReq = FX_M1(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW, MyWinst)
                            temp_lav(f) = ToeReq
                        Next f
                    Catch ex As Exception
                        For f = 0 To EmbedCount - 1 'find right reactions
                            temp_lav(f) = FX_M1N(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW)
                            ToeReq = FX_M1(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW, MyWinst)
                            temp_lav(f) = ToeReq
                        Next f

                    End Try
                Else
                    For f = 0 To EmbedCount - 1 'find right reactions
                        temp_lav(f) = FX_M1N(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW)
                        ToeReq = FX_M1(MyN, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyW, MyWinst)
                        temp_lav(f) = ToeReq
                    Next f
                End If



                If SpanToToe = False Then
                    temp_lav(j) = 0
                Else
                    Try
                        ' Moment of the load from the lowest support down to the toe node Nd,
                        ' acting as a cantilever below that support.
                        temp_lav(j) = Mbot_about_i(NEC_I(j), MyW.Nd, MyW, QL, VI, VJ, 0, DR_Side, MyWinst)
                        ToeReq = Mbot_about_i(NEC_I(j), MyW.Nd, MyW, QL, VI, VJ, 0, DR_Side, MyWinst)
                    Catch ex As Exception
                    End Try
                End If


                For f = 1 To j
                    ' Fixed-end moments at the bottom end of each span come from FX_M2.
                    temp_rav(f) = FX_M2N(MyN, VI, VJ, QL, NEC_I(f - 1), NEC_I(f), MyW) 'find right reactions
                    ToeReq = FX_M2(MyN, VI, VJ, QL, NEC_I(f - 1), NEC_I(f), MyW)
                    temp_rav(f) = ToeReq
                Next f
                ' The bottom-end moment of the first span is cleared before balancing.
                If j > 0 Then temp_rav(1) = 0
                ' First balance: each span end receives minus its factor times the unbalanced sum
                ' at its node.
                For f = 0 To j
                    Ld = temp_rav(f) + temp_lav(f)  'check direct force for driving moment
                    T(f) = -AxL(f) * Ld
                    C_stars(f) = -CSL(f) * Ld

                    temp_rav(f) += T(f)
                    temp_lav(f) += C_stars(f)
                Next f
                If SpanToToe = False Then
                    ' Moment distribution with a carry-over of 1/2. Half of each balancing moment
                    ' at a span's top end passes to its bottom end and the reverse, then the new
                    ' unbalance is balanced again. The 150 rounds run without a convergence test.
                    For g = 1 To 150
                        For f = 0 To EmbedCount - M_i_extra
                            WorkY(f + 1) = C_stars(f) / 2
                            WorkX(f) = T(f + 1) / 2
                            temp_rav(f + 1) += WorkY(f + 1)
                            temp_lav(f) += WorkX(f)
                        Next f
                        For f = 0 To j
                            Ld = WorkY(f) + WorkX(f)  'check direct force for driving moment
                            T(f) = -AxL(f) * Ld
                            C_stars(f) = -CSL(f) * Ld
                            temp_rav(f) += T(f)
                            temp_lav(f) += C_stars(f)
                        Next f
                    Next g
                End If

                If SpanToToe = True Then
                    ' Same iteration over the supports only, 50 rounds, for a lowest span that
                    ' reaches the toe.
                    For g = 1 To 50
                        For f = 0 To EmbedCount - 1
                            WorkY(f + 1) = C_stars(f) / 2
                            WorkX(f) = T(f + 1) / 2
                            temp_rav(f + 1) += WorkY(f + 1)
                            temp_lav(f) += WorkX(f)
                        Next f
                        For f = 0 To EmbedCount 'check direct force for driving moment
                            Ld = WorkY(f) + WorkX(f)
                            T(f) = -AxL(f) * Ld
                            C_stars(f) = -CSL(f) * Ld
                            temp_rav(f) += T(f)
                            temp_lav(f) += C_stars(f)
                        Next f
                    Next g
                End If
                Try
                    For f = 0 To NEC_I(0) - 1
                        ' Trapezoid rule per element, plus line loads. TX(0) is the load from the
                        ' wall top to the first support, including QL at that node when no span lies below.
                        TX(0) += ((VJ(f) + VI(f + 1)) * powi * (MyW.RES.EL(f) - MyW.RES.EL(f + 1))) / 2 + QL(f)
                    Next f
                    If j = 0 AndAlso Not SpanToToe Then TX(0) += QL(NEC_I(0))
                Catch ex As Exception
                    TX(0) = 0
                End Try

                If SpanToToe = True Then
                    Try
                        For f = NEC_I(EmbedCount) To MyW.Nd - 1
                            ' Total load below the lowest support, carried entirely by that
                            ' support as its reaction share.
                            Ld_star(EmbedCount) += ((VJ(f) + VI(f + 1)) * powi * (MyW.RES.EL(f) - MyW.RES.EL(f + 1))) / 2 + QL(f) 'this is the ld hold
                        Next f
                    Catch ex As Exception
                    End Try
                End If

                For i = 1 To j
                    ToeReq = 0
                    ToeDist = 0
                    ' Simple-span statics: ToeDist is the span's total load, and the moment from
                    ' Mtop_about_i divided by the span gives the top support's share Ld_star(i-1).
                    ' The remainder goes to the bottom support. A total of 10 with a moment of 20
                    ' over a span of 4 gives 5 at each end.
                    For f = NEC_I(i - 1) To NEC_I(i) - 1
                        ToeDist += ((VJ(f) + VI(f + 1)) * powi * (MyW.RES.EL(f) - MyW.RES.EL(f + 1))) / 2 + QL(f) 'this is the ld hold
                    Next f

                    ToeReq = Mtop_about_i(NEC_I(i), NEC_I(i - 1), MyW, QL, VI, VJ, 0, DR_Side, MyWinst) 'this is the d hold
                    Ld_star(i - 1) = ToeReq / temp_span(i - 1)
                    TX(i) = ToeDist - Ld_star(i - 1)
                Next i


                Dim lastP As Integer
                If SpanToToe = False Then
                    ' Only the moment left at node 0 survives this clearing, so the end-moment
                    ' correction below applies to the first span alone.
                    For i = 1 To j
                        temp_rav(i) = 0
                        temp_lav(i) = 0
                    Next i
                    Try
                        lastP = EmbedCount
                        ' End-moment couple per span: a moment M at the top end adds -M/L to the
                        ' top support and +M/L to the bottom one. For example, 12 over a span of 4
                        ' gives -3 and +3. The fallback loop covers spans between real supports
                        ' only.
                        For f = 0 To lastP
                            ToeReq = (temp_lav(f) + temp_rav(f + 1)) 'note that 1 should be our shoring load, so just divide
                            ShoreX(f) = -ToeReq / temp_span(f)
                            ShoreY(f + 1) = ToeReq / temp_span(f)
                        Next f
                    Catch ex As Exception
                        For f = 0 To EmbedCount - 1
                            ToeReq = (temp_lav(f) + temp_rav(f + 1)) 'note that 1 should be our shoring load, so just divide
                            ShoreX(f) = -ToeReq / temp_span(f)
                            ShoreY(f + 1) = ToeReq / temp_span(f)
                        Next f
                    End Try
                Else
                    For i = 1 To EmbedCount - 1
                        temp_rav(i) = 0
                        temp_lav(i) = 0
                    Next i

                    For f = 0 To EmbedCount - 1
                        ToeReq = (temp_lav(f) + temp_rav(f + 1)) 'note that 1 should be our shoring load, so just divide
                        ShoreX(f) = -ToeReq / temp_span(f)
                        ShoreY(f + 1) = ToeReq / temp_span(f)
                    Next f
                End If
                ' Reaction at each span end is the bottom share of the span above plus the top
                ' share of the span below, plus both moment corrections. Node 0 takes TX(0), the
                ' cantilever load above it, in place of a span share.
                For i = 0 To j
                    C_stars(i) = TX(i) + Ld_star(i) + ShoreX(i) + ShoreY(i)
                Next i
                i = 0
                C_stars(i) = TX(i) + Ld_star(i) + ShoreX(i)

                For i = 0 To j
                    ' Reactions enter the shear calculation as point loads of opposite sign at
                    ' their nodes.
                    a(NEC_I(i)) = -C_stars(i)
                Next i

                ' Applies only with two or more support nodes. Because a is already filled, shear
                ' and moment use the unscaled force; only the reaction passed to the supports is
                ' scaled.
                If EmbedCount > 0 Then 'SPECIAL LATERAL BRACING MODULES
                    If MyST.CALTRANS_Settings.MultiplyTopStrutForce Then
                        MyXML.Add_SimpleText("Top brace-support reaction multiplied by " & Math.Round(MyST.CALTRANS_Settings.mTopStrut, 3) & " per DM7.2-pg 103 suggestions.")
                        MyXML.Add_SimpleEqual("Original support force F", "x", Math.Round(Math.Abs(C_stars(0)), 3), P3.GeneralInfo.UnitF)
                        C_stars(0) *= MyST.CALTRANS_Settings.mTopStrut
                        MyXML.Add_SimpleEqual("Adjusted support force F", "x.adjusted", Math.Round(Math.Abs(C_stars(0)), 3), P3.GeneralInfo.UnitF)
                    End If


                End If
                RedistributeSharedReactions(NEC_ISupport, MySP, C_stars)
                For f = 0 To EmbedCount
                    ' The loop stops at EmbedCount, so an appended fixity node gets no support
                    ' reaction.
                    Place_SupportReaction(MyN, MySP(NEC_ISupport(f)), MyW.S, C_stars(f), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWinst, DS.ProjectInfo)
                Next f
                Place_Shear(MyN, MyW, VI_FULL, VJ_FULL, VI, VJ, QL, a, MyWinst)


                For i = 0 To j
                    ToeReq = temp_rav(i)
                    Ld = temp_lav(i)
                Next i
                ' Moments are built span by span: first the cantilever down to the first support,
                ' then each span from its top support, with the moment at its bottom support reset
                ' to 0. The first support's moment is saved in ToeReq and restored after the next
                ' span's call.
                Place_MomentFromNodeToNode(MyN, MyW, M1, VI_FULL, VJ_FULL, VI, VJ, QL, 0, NEC_I(0), MyWinst)
                ToeReq = M1(NEC_I(0))
                If NEC_I.GetUpperBound(0) > 0 Then
                    Place_MomentFromNodeToNode(MyN, MyW, M1, VI_FULL, VJ_FULL, VI, VJ, QL, NEC_I(0), NEC_I(1), MyWinst)
                    M1(NEC_I(1)) = 0
                    M1(NEC_I(0)) = ToeReq
                End If
                If NEC_I.GetUpperBound(0) > 1 Then
                    For f = 1 To NEC_I.GetUpperBound(0) - 1
                        Place_MomentFromNodeToNode(MyN, MyW, M1, VI_FULL, VJ_FULL, VI, VJ, QL, NEC_I(f), NEC_I(f + 1), MyWinst)
                        M1(NEC_I(f + 1)) = 0
                    Next f
                End If
                'Flip sign
                For f = 0 To MyW.RES.EL.GetUpperBound(0)
                    M1(f) *= -1
                Next f
                ' Wall stiffness setup receives the sign-flipped moments before slopes and
                ' deflections are found.
                SetUpWallEI(MyW, MyN, M1, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)
                If SpanToToe = False Then
                    Ld = M1(l)
                    If l < MyW.Nd Then Ld = M1(l + 1)
                End If

                If SpanToToe = False Then
                    ' Pressures, loads and moments below the fixity node are cleared, so the slope
                    ' and deflection integration only sees the wall above it.
                    If l + 1 < MyW.Nd Then
                        VJ(l) = 0
                        VJ_FULL(l) = 0
                        For f = l + 1 To MyW.Nd
                            VI(f) = 0
                            VJ(f) = 0
                            VI_FULL(f) = 0
                            VJ_FULL(f) = 0
                            QL(f) = 0
                            M1(f) = 0
                        Next f
                    End If
                    Place_CantSlope(MyN, MyW, Ax, M1, VI_FULL, VJ_FULL, VI, VJ, QL, DS.ProjectInfo, MyWinst)
                    Place_CantDeflections(MyN, MyW, dx, sdx, Ax, M1, VI_FULL, VJ_FULL, VI, VJ, QL, DS.ProjectInfo, MyWinst)

                    Array_Copy(dx, TempDX, -1)

                    ' Deflections come out of the integration as one cantilever. Each Reallign_DX
                    ' call is passed zero end values for a node pair: first fixity to top support,
                    ' then fixity to lowest support, then each span upward.
                    Reallign_DX(MyN, MyW, l, NEC_I(0), dx, 0, 0, False, True, False)
                    Reallign_DX(MyN, MyW, l, NEC_I(EmbedCount), dx, 0, 0, False, True, False)
                    For f = EmbedCount To 1 Step -1
                        Reallign_DX(MyN, MyW, NEC_I(f), NEC_I(f - 1), dx, 0, 0, False, True, False)
                    Next f


                    If MyST.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = True Then
                        ' Runs only with a nonzero percentage.
                        If Not MyST.CALTRANS_Settings.NegPercentDX = 0 Then
                            'we need to place the negative displacement provided at the base to the fix point, the negative point is expected to be conservative
                            'the negative DX is the MayDX * Percent (-1,-.25)
                            For i = NEC_I(EmbedCount) To l
                                ' ProjectedShoringForce starts at 0, so only dx toward DR_Side counts.
                                ' Displacements wholly the other way give 0. The variable holds a
                                ' displacement here.
                                ProjectedShoringForce = Math.Max(ProjectedShoringForce, dx(i) * DR_Side)
                            Next i
                            ' Turns the largest dx toward DR_Side into a signed value. A maximum
                            ' of 0.5 with DR_Side 1 and NegPercentDX -25 gives
                            ' ProjectedShoringForce -0.5 and TempD -0.125, which is passed as
                            ' TempD and -TempD for the bottom span.
                            ProjectedShoringForce = -ProjectedShoringForce * DR_Side
                            MyXML.Add_SimpleText("Displacements at bottom span to fixity point realligned to match Caltrans practice")
                            MyXML.Add_SimpleEqual("Original simple max simple span displacement d", "span.simple", Math.Round(Math.Abs(ProjectedShoringForce), 3), P3.GeneralInfo.UnitD)
                            i = l
                            TempD = -ProjectedShoringForce * MyST.CALTRANS_Settings.NegPercentDX / 100
                            MyXML.Add_TwoParameterMultiply("Negative displacement at fixity point d", "neg", "d", "span.simple", Math.Round(MyST.CALTRANS_Settings.NegPercentDX, 2) & "%", "", Math.Round(Math.Abs(TempD), 3), P3.GeneralInfo.UnitD)
                            Reallign_DX(MyN, MyW, l, NEC_I(EmbedCount), dx, TempD, -TempD, False, False, False)
                        End If
                    End If
                    VI_FULL(l) = 0
                    If MyST.CALTRANS_Settings.OptModifyWL2 = False Then
                        Dim Lmar_span() As Double
                        Dim Mmod_span() As Double
                        Dim TempM1() As Double
                        ' The spans reach NEC_I(j), the fixity node appended at 255 or the lowest
                        ' support sitting on it.
                        ReDim Lmar_span(EmbedCount)
                        ReDim Mmod_span(EmbedCount + 1)
                        ' Mmod_span(i) is the target moment at the top of span i: minus
                        ' WallBeam_NegativeMomentPercent of the span's peak moment toward DR_Side.
                        ' A peak of 40 with 10 percent gives -4, and a span whose moments all
                        ' point the other way gives 0.
                        For i = j - 1 To 0 Step -1
                            For k = NEC_I(i + 1) To NEC_I(i) Step -1
                                Lmar_span(i) = Math.Max(M1(k) * DR_Side, Lmar_span(i))
                            Next k
                            Lmar_span(i) *= DR_Side
                            Mmod_span(i) = -MyST.WallBeam_NegativeMomentPercent * Lmar_span(i) / 100
                        Next i
                        ' The top support keeps its cantilever moment instead of the percentage
                        ' value. Mmod_span(j) stays 0 at the fixity node.
                        Mmod_span(0) = M1(NEC_I(0))

                        ' Works on a copy, so each span is realigned from the unmodified moments;
                        ' the realigned values are copied back span by span from the bottom up.
                        Array_Copy(M1, TempM1, -1)
                        For i = j - 1 To 0 Step -1
                            Reallign_M(MyN, MyW, NEC_I(i + 1), NEC_I(i), TempM1, Mmod_span(i + 1), Mmod_span(i))
                            For k = NEC_I(i + 1) To NEC_I(i) Step -1
                                M1(k) = TempM1(k)
                            Next k
                            ' The shared node at the top of this span is zeroed in the copy before
                            ' the span above is processed.
                            If i > 0 Then TempM1(NEC_I(i)) = 0
                        Next i

                    Else
                        Dim Val As Double
                        'So the equivalent simple span solution is based on 1/8 val.
                        Val = 1 / 8
                        ' Val becomes 8 / WLbyVAL, e.g. 0.8 for WLbyVAL 10, turning wL²/8 span
                        ' moments into wL²/WLbyVAL.
                        If MyST.CALTRANS_Settings.WLbyVAL > 0 Then Val = (1 / MyST.CALTRANS_Settings.WLbyVAL) / Val
                        MyXML.Add_SimpleEqual("Simple span moments adjusted by val", "m", Math.Round(Val, 4), " ")
                        MyXML.Add_FractionTwoByOne("CALTRANS advanced options M", "span", "w", "", "", "L", "", "2", Math.Round(MyST.CALTRANS_Settings.WLbyVAL, 3), "", "", " adjusted simple span bending", "")
                        ' Scales only the spans from the second support down; the cantilever and
                        ' the first span keep their moments.
                        For i = j - 1 To 1 Step -1
                            For k = NEC_I(i + 1) To NEC_I(i) Step -1
                                M1(k) *= Val
                            Next k
                        Next i
                    End If
                Else
                    ' Lowest span runs to the toe: the moment below the lowest support is built
                    ' from the toe up, then the whole wall is integrated and realigned span by
                    ' span with zero end values. A span that fails shows its error and the
                    ' remaining spans continue.
                    Place_MomentFromNodeToNode(MyN, MyW, M1, VI_FULL, VJ_FULL, VI, VJ, QL, MyW.Nd, NEC_I(EmbedCount), MyWinst)
                    Place_CantSlope(MyN, MyW, Ax, M1, VI_FULL, VJ_FULL, VI, VJ, QL, DS.ProjectInfo, MyWinst)
                    Place_CantDeflections(MyN, MyW, dx, sdx, Ax, M1, VI_FULL, VJ_FULL, VI, VJ, QL, DS.ProjectInfo, MyWinst)
                    'For/j the shoring condition dx should be 0 at bottom and max at top of sheet pile
                    If EmbedCount > 0 Then Reallign_DX(MyN, MyW, NEC_I(j), NEC_I(EmbedCount - 1), dx, 0, 0, False, True, True)
                    'Full System
                    If EmbedCount - 1 >= 1 Then
                        For f = EmbedCount - 1 To 1 Step -1
                            Try
                                Reallign_DX(MyN, MyW, NEC_I(f), NEC_I(f - 1), dx, 0, 0, False, True, False)
                            Catch ex As Exception
                                MsgBox(ex.ToString)
                            End Try
                        Next f
                    End If
                End If


                ' Optional toe base resistance, later passed to the passive check.
                If MyST.UseBaseResistanceInToeFS = True Then
                    Dim calc_BR As New ToeBaseResistanceCalculator
                    ToeBaseRes = calc_BR.BaseResistance(MyN, MyST, MyW, DS, MyB, Windex, MySoils, TempUserCode, MyXML, True, MyWinst, P3)
                End If

                Try

                    If MyST.Use_FS_ROT Then
                        ' Rotation check; ToeFSrot and its driving and resisting moments are
                        ' written back into MyST.
                        MyST.ToeFSrot = FS_Toe_MULTI(MyN, MyW, MyST, DR_Side, NEC_I(EmbedCount), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), ToeDist, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres, 0, EchoString, MySpaceS, OptRecordXML, MyXML, DebugWarn, MyWinst, DS.ProjectInfo, 0)

                    End If
                    If SpanToToe = False Then
                        ' The passive check uses the reaction at the last span end j; a zero
                        ' reaction skips it and leaves ToeFSpas at 1000.
                        If MyST.Use_FS_PAS And Not C_stars(j) = 0 Then
                            MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, NEC_I(EmbedCount), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), C_stars(j), NEC_I(j), ToeReq, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, DebugWarn, ToeBaseRes, MyWinst, DS.ProjectInfo, 0)
                        End If
                    Else
                        If MyST.Use_FS_PAS Then
                            ' Node halfway between the lowest support and the excavation node. The
                            ' division yields a Double that VB rounds to even on assignment, so
                            ' nodes 15 and 20 give 18.
                            i = Int(NEC_I(EmbedCount) + MyW.RES.iExc(MyN)) / 2
                            MyST.ToeFSpas = FS_Toe_MULTI_PAS_TOTAL(MyN, MyW, MyST, DR_Side, NEC_I(EmbedCount), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), i, ToeReq, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, UseNetWaterMethod, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, DebugWarn, ToeBaseRes, MyWinst, DS.ProjectInfo)
                        End If
                    End If
                    ' ToeFS is the lower factor when both checks run. With neither check on, it
                    ' stays 1000 and ReqToe keeps its earlier value.
                    If MyST.Use_FS_PAS And MyST.Use_FS_ROT Then
                        MyST.ToeFS = Math.Min(MyST.ToeFSpas, MyST.ToeFSrot)
                        MyST.ReqToe = Math.Max(ToeReq, ToeDist)
                    End If
                    If MyST.Use_FS_PAS And MyST.Use_FS_ROT = False Then
                        MyST.ToeFS = MyST.ToeFSpas
                        MyST.ReqToe = ToeReq
                    End If
                    If MyST.Use_FS_PAS = False And MyST.Use_FS_ROT Then
                        MyST.ToeFS = MyST.ToeFSrot
                        MyST.ReqToe = ToeDist
                    End If

                    If MyST.ToeFS < 1 Then MyST.HasFailed = True Else MyST.HasFailed = False
                Catch ex As Exception
                    ' Any failure in the checks marks the stage as failed with factor 1.
                    MyST.ToeFS = 1
                    MyST.HasFailed = True
                End Try

                If SpanToToe = False Then
                    ' When a fixity node exists, Set_Value is given 0 over nodes NEC_I(j) to Nd
                    ' for moments and end shears, and from the next node for start shears.
                    Set_Value(0, NEC_I(j), MyW.Nd, M1)
                    Set_Value(0, NEC_I(j), MyW.Nd, VJ_FULL)
                    Try
                        Set_Value(0, NEC_I(j) + 1, MyW.Nd, VI_FULL)
                    Catch ex As Exception
                    End Try
                End If


                For i = 0 To MyW.Nd
                    ' Copies the node results into column MyN of the wall result arrays.
                    MyW.RES.VI(i, MyN) = VI_FULL(i)
                    MyW.RES.VJ(i, MyN) = VJ_FULL(i)
                    MyW.RES.M(i, MyN) = M1(i)
                    MyW.dx(i, MyN) = dx(i)
                Next i

                ' Reuses EmbedCount as the upper index of unique support nodes, and M_i_extra as
                ' the count of every active support less one, on any wall and at any angle.
                EmbedCount = PointsNearEL.GetUpperBound(0)
                M_i_extra = -1
                For i = 0 To MySP.Count - 1
                    If MySP(i).IsActive(MyN) = True Then M_i_extra = M_i_extra + 1
                Next i
                ' More active supports than unique nodes triggers the split. When no node was
                ' shared, TempEpass stays -1 and the inner loop runs zero times.
                If M_i_extra > EmbedCount Then 'we have groups of supports

                    For i = 0 To EmbedCount
                        ' Nodes cut off below the fixity node are skipped. The rest keep the same
                        ' position in NEC_I and PointsNearEL, since both ascend and NEC_I starts
                        ' with the same entries.
                        If Array.IndexOf(NEC_I, PointsNearEL(i)) < 0 Then Continue For
                        ToeDist = MyW.RES.EL(NEC_I(i))
                        For l = 0 To TempEpass(i)
                            ' The node's reaction is split equally among its TempEpass(i)+1
                            ' supports, so 30 over three supports gives 10 each. This loop reuses
                            ' l, the fixity index that is no longer needed.
                            ToeReq = C_stars(i) / (TempEpass(i) + 1)
                            Place_SupportReaction(MyN, MySP(Support_Connections_Per_WellPoint(i, l)), MyW.S, ToeReq, DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWinst, DS.ProjectInfo)
                        Next l
                    Next i
                End If
            End If

        Catch ex As Exception
            ' Any unhandled error is shown in a message box, and whatever was written before it is
            ' left in place.
            Dim S As String = ex.ToString
            MsgBox(S, 0, lstr(5280))
        End Try

    End Sub
#End Region

End Module
End Namespace
