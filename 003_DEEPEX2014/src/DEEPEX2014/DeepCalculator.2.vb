' Builds the per-wall result envelopes and capacity checks after a staged analysis, and collects
' the wave-analysis surcharges of every wall. Calculate_Menvelope makes several passes over the
' element-by-stage result arrays held in MyW.RES. The first pass gathers moment, shear,
' displacement, pressure, hoop and service-stress extremes per stage and over all stages. Later
' passes form moment and shear ratios of demand to capacity and record where each peaks. It then
' runs the arching checks for some wall types, fills the 3D per-stage envelopes and folds the
' moment ratio into the section-wide DS.STRmax. GenerateListOfLoadsForWaveAnalysisFEM joins the
' surcharges built for each wall and rounds their coordinates.
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_EPressureClasses
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StripAnchors
Imports DEEPEX2014.MOD_CorrelationAuth
Imports DEEPEX2014.MOD_StripWalings
Imports DEEPEX2014.MOD_StripStrut
Imports DEEPEX2014.MOD_MeshPoints
Imports DEEPEX2014.MOD_GradientlessFE
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_StripHingeFEM
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StrateWallAttach
Imports DEEPEX2014.MOD_DeepAndCantileverDisplacementAdder
Imports DeepExLinkCsharp
Imports YieldPointLink
Imports DEEPEX2014.MOD_GeneralFunctions
Imports DEEPEX2014.RuntimeProfiler
Imports DEEPEX2014.MOD_TopoMark
Imports DEEPEX2014.MOD_AnchorSet
Imports DEEPEX2014.MOD_StagingWall
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_MScenario
Imports DEEPEX2014.MOD_ProjectInfo
Imports DEEPEX2014.MOD_SoilParameters
Imports DEEPEX2014.MOD_Staginguserdefinedsoils
Imports DEEPEX2014.MOD_EarthQuake
Imports DEEPEX2014.Namefixer
Imports DEEPEX2014.MOD_PropertyMap
Imports DEEPEX2014.MOD_SectionGeometry
Imports My.Resources.Resources
Imports DEEPEX2014.MOD_StripLineloads
Imports DEEPEX2014.MOD_PostStrutClass
Imports DEEPEX2014.MOD_Arching
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Fills MyW.RES and MyW with envelopes, per-stage extremes and stress-check ratios from
        ''' result arrays indexed (element, stage). Every maximum and minimum is reset or
        ''' re-dimensioned first, so results from an earlier call never carry over. The exception is
        ''' DS.STRmax, which only grows here, so it gathers the worst moment ratio over all walls
        ''' processed for the section. The moment pass must run before the shear pass and before the
        ''' arching checks, because the cross-check can raise StressCheck and the arching routines
        ''' get MyW after both passes.
        ''' </summary>
        Public Shared Sub Calculate_Menvelope(ByRef MyW As WallResults, ByRef DS As DesignSection, ByRef OptRecordXML As Boolean, ByVal OptCrossCheckMomentWithCombined As Boolean, ByRef ST As List(Of Stage), ByRef Wsec As Wall, ByRef MyScratch As ScratchWriter, ByRef Windex As Integer, ByRef P3 As Project3D_Deep)


            Dim s As Integer
            Dim st2 As Integer
            Dim Nd As Integer
            Dim Ns As Integer
            Dim Mcap As Double
            Dim Mult As Double
            Dim iMCap As Integer
            Dim RAT As Double
            Dim jMCap As Integer
            Dim MCapR As Double
            Dim MultR As Double
            Dim RATR As Double
            Dim RATmax As Double
            Dim RATRmax As Double
            Dim iMCapR As Integer
            Dim jMCapR As Integer
            Dim Mact As Double
            Dim MactR As Double
            Dim Vcap1 As Double
            Dim Vcap2 As Double
            Dim RAT1 As Double
            Dim RAT2 As Double
            Dim RAT1max As Double
            Dim RAT2max As Double
            Dim VcapL As Double
            Dim VcapR As Double
            Dim iVCap As Integer
            Dim iVCapR As Integer
            Dim jVCap As Integer
            Dim jVCapR As Integer
            Dim ShowMsg As Boolean = True
            Nd = MyW.Nd
            Ns = DS.GetNumberOfStages

            ' Extremes start at zero, so each envelope includes zero. A wall whose moments are all
            ' positive still reports MmaxP = 0 and leaves MenvN at 0 everywhere.
            MyW.RES.iMaxN = 0
            MyW.RES.iMaxP = 0
            MyW.RES.MmaxP = 0
            MyW.RES.MmaxN = 0
            MyW.RES.iST_MMaxN = 0
            MyW.RES.iST_MMaxP = 0

            MyW.RES.McapCritL = 0
            MyW.RES.McapCritR = 0
            MyW.RES.VcapCritL = 0
            MyW.RES.VcapCritR = 0

            MyW.RES.VmaxN = 0
            MyW.RES.VmaxP = 0
            MyW.RES.STRmax = 0
            MyW.RES.STRmaxM = 0
            MyW.RES.STRmaxV = 0
            MyW.RES.iST_STRmax = 0
            MyW.RES.iST_STRmaxM = 0
            MyW.RES.iST_STRmaxV = 0
            MyW.RES.i_STRmax = 0
            MyW.RES.i_STRmaxM = 0
            MyW.RES.i_STRmaxV = 0
            MyW.DXmax = 0
            MyW.DXmin = 0
            MyW.iST_DXmax = 0
            MyW.iST_DXmin = 0
            MyW.RES.Pmin = 0
            MyW.RES.Pmax = 0
            MyW.RES.FICmaxENV = 0
            MyW.RES.FISmaxENV = 0


            Nd = MyW.RES.M.GetUpperBound(0)
            ' ReDim fills these arrays with zeros. With that start value, each positive envelope
            ' is at least 0 and each negative envelope is at most 0.
            ReDim MyW.RES.MenvP(Nd)
            ReDim MyW.RES.MenvN(Nd)
            ReDim MyW.RES.VIenvP(Nd)
            ReDim MyW.RES.VJenvP(Nd)
            ReDim MyW.RES.VIenvN(Nd)
            ReDim MyW.RES.VJenvN(Nd)
            ReDim MyW.DXenvP(Nd)
            ReDim MyW.DXenvN(Nd)

            ' Per-stage arrays run from 0 to Ns inclusive, matching the For st2 = 0 To Ns loops
            ' below.
            ReDim MyW.RES.MmaxST(Ns)
            ReDim MyW.RES.MminST(Ns)
            ReDim MyW.RES.VmaxST(Ns)
            ReDim MyW.RES.VminST(Ns)
            ReDim MyW.RES.PmaxST(Ns)
            ReDim MyW.RES.PminST(Ns)
            ReDim MyW.RES.HoopMin(Ns)
            ReDim MyW.RES.HoopMax(Ns)
            ReDim MyW.RES.HoopMinSigma(Ns)
            ReDim MyW.RES.HoopMaxSigma(Ns)
            ReDim MyW.RES.FICmaxST(Ns)
            ReDim MyW.RES.FISmaxST(Ns)
            ReDim MyW.RES.STRmaxST(Ns)
            ReDim MyW.RES.STRmaxMST(Ns)
            ReDim MyW.RES.STRmaxVST(Ns)
            ReDim MyW.RES.HoopMax(Ns)
            ReDim MyW.RES.HoopMin(Ns)
            ReDim MyW.RES.MmaxST_YY(Ns)
            ReDim MyW.RES.MminST_YY(Ns)
            ReDim MyW.RES.VmaxST_YY(Ns)
            ReDim MyW.RES.VminST_YY(Ns)
            ' First pass. For each stage that has not failed, it merges every element's results
            ' into the running envelopes. A skipped stage still adds its zeroed PmaxST and PminST
            ' to Pmax and Pmin and is still written to the scratch log.
            For st2 = 0 To Ns
                Dim StageFailed As Boolean = False
                ' A stage is dropped only when statistics are in use, springs are in use, and the
                ' first staging's stage record reports failure.
                If DS.STAT_Use Then
                    StageFailed = DS.UseSprings And DS.Staging(0).S(st2).HasFailed
                End If

                If Not StageFailed Then
                    ' Both bounds are equal, because MenvP was just dimensioned from M's upper
                    ' bound.
                    For s = 0 To Math.Min(MyW.RES.M.GetUpperBound(0), MyW.RES.MenvP.GetUpperBound(0))
                        If MyW.RES.DoNotUseBaseWall(s, st2) Then
                            ' do not use stage (required as surcharges from pile caps may affect bending moments etc...)
                        Else
                            Try
                                ' MmaxN keeps the largest positive envelope moment, stored with a
                                ' negated sign. MmaxP keeps the largest negative one, also
                                ' negated. For example, M values of 120 and -90 give MmaxN = -120
                                ' and MmaxP = 90, with the element and stage where each was
                                ' reached.
                                MyW.RES.MenvP(s) = Math.Max(MyW.RES.MenvP(s), MyW.RES.M(s, st2))
                                If MyW.RES.MenvP(s) > Math.Abs(MyW.RES.MmaxN) Then
                                    MyW.RES.iMaxN = s
                                    MyW.RES.MmaxN = -(MyW.RES.MenvP(s))
                                    MyW.RES.iST_MMaxN = st2
                                End If
                                MyW.RES.MenvN(s) = Math.Min(MyW.RES.MenvN(s), MyW.RES.M(s, st2))
                                If MyW.RES.MenvN(s) < -MyW.RES.MmaxP Then
                                    MyW.RES.MmaxP = -(MyW.RES.MenvN(s))
                                    MyW.RES.iMaxP = s
                                    MyW.RES.iST_MMaxP = st2
                                End If

                                MyW.DXenvP(s) = Math.Max(MyW.DXenvP(s), MyW.dx(s, st2))
                                MyW.DXenvN(s) = Math.Min(MyW.DXenvN(s), MyW.dx(s, st2))

                                ' Per-stage moment extremes use the negated moment, the same sign
                                ' flip as MmaxN and MmaxP. A stage with M = 50 and M = -30 gives
                                ' MmaxST = 30 and MminST = -50.
                                If MyW.RES.MmaxST(st2) < -MyW.RES.M(s, st2) Then MyW.RES.MmaxST(st2) = -MyW.RES.M(s, st2)
                                If MyW.RES.MminST(st2) > -MyW.RES.M(s, st2) Then MyW.RES.MminST(st2) = -MyW.RES.M(s, st2)

                                MyW.RES.VIenvP(s) = Math.Max(MyW.RES.VIenvP(s), MyW.RES.VI(s, st2))
                                MyW.RES.VJenvP(s) = Math.Max(MyW.RES.VJenvP(s), MyW.RES.VJ(s, st2))
                                ' VmaxP is only ever raised to the larger of the two end
                                ' envelopes. Taking Max against both leaves the same result
                                ' whichever end triggered the test.
                                If MyW.RES.VmaxP < MyW.RES.VIenvP(s) Or MyW.RES.VmaxP < MyW.RES.VJenvP(s) Then
                                    MyW.RES.VmaxP = Math.Max(MyW.RES.VmaxP, MyW.RES.VJenvP(s))
                                    MyW.RES.VmaxP = Math.Max(MyW.RES.VmaxP, MyW.RES.VIenvP(s))
                                End If
                                MyW.RES.VIenvN(s) = Math.Min(MyW.RES.VIenvN(s), MyW.RES.VI(s, st2))
                                MyW.RES.VJenvN(s) = Math.Min(MyW.RES.VJenvN(s), MyW.RES.VJ(s, st2))
                                If MyW.RES.VmaxN > MyW.RES.VIenvN(s) Or MyW.RES.VmaxN > MyW.RES.VJenvN(s) Then
                                    MyW.RES.VmaxN = Math.Min(MyW.RES.VmaxN, MyW.RES.VJenvN(s))
                                    MyW.RES.VmaxN = Math.Min(MyW.RES.VmaxN, MyW.RES.VIenvN(s))
                                End If

                                MyW.RES.VmaxST(st2) = Math.Max(MyW.RES.VI(s, st2), MyW.RES.VmaxST(st2))
                                MyW.RES.VmaxST(st2) = Math.Max(MyW.RES.VJ(s, st2), MyW.RES.VmaxST(st2))
                                MyW.RES.VminST(st2) = Math.Min(MyW.RES.VI(s, st2), MyW.RES.VminST(st2))
                                MyW.RES.VminST(st2) = Math.Min(MyW.RES.VJ(s, st2), MyW.RES.VminST(st2))

                            Catch ex As Exception
                                ' A failure on one element is reported as a message box unless
                                ' calculation messages are suppressed. The loop then goes on to
                                ' the next element, so the remaining envelopes are still built.
                                If IgnoreCalcMessages = False Then
                                    If ShowMsg = True Then MsgBox(ex.ToString, 0, Reports.lstr(5279))
                                End If
                            End Try
                        End If

                        ' Displacement, pressure, hoop and service-stress extremes are gathered
                        ' even for elements excluded by DoNotUseBaseWall. The exclusion above only
                        ' affects moment, shear and the displacement envelopes.
                        Try
                            ' With >= and <=, a tie with an earlier value moves the recorded stage
                            ' to the later one.
                            If MyW.dx(s, st2) >= MyW.DXmax Then
                                MyW.DXmax = MyW.dx(s, st2)
                                MyW.iST_DXmax = st2
                            End If
                            If MyW.dx(s, st2) <= MyW.DXmin Then
                                MyW.DXmin = MyW.dx(s, st2)
                                MyW.iST_DXmin = st2
                            End If

                            MyW.RES.PmaxST(st2) = Math.Max(MyW.RES.P(s, st2), MyW.RES.PmaxST(st2))
                            MyW.RES.PminST(st2) = Math.Min(MyW.RES.P(s, st2), MyW.RES.PminST(st2))

                            MyW.RES.HoopMax(st2) = Math.Max(MyW.RES.HoopI(s, st2), MyW.RES.HoopMax(st2))
                            MyW.RES.HoopMin(st2) = Math.Min(MyW.RES.HoopI(s, st2), MyW.RES.HoopMin(st2))
                            MyW.RES.HoopMax(st2) = Math.Max(MyW.RES.HoopJ(s, st2), MyW.RES.HoopMax(st2))
                            MyW.RES.HoopMin(st2) = Math.Min(MyW.RES.HoopJ(s, st2), MyW.RES.HoopMin(st2))

                            ' Service-stress maxima are gathered only when service stresses exist
                            ' and the base wall is active in this stage. Otherwise FICmaxST and
                            ' FISmaxST stay at zero.
                            If MyW.RES.ServiceStressesExistB And ST(st2).BaseWallIsActive Then
                                MyW.RES.FICmaxST(st2) = Math.Max(MyW.RES.FICmaxST(st2), MyW.RES.FIC(s, st2))
                                MyW.RES.FISmaxST(st2) = Math.Max(MyW.RES.FISmaxST(st2), MyW.RES.FIS(s, st2))

                            End If

                        Catch ex As Exception
                            If IgnoreCalcMessages = False Then
                                If ShowMsg = True Then MsgBox(ex.ToString, 0, Reports.lstr(5279))
                            End If
                        End Try
                    Next
                End If

                MyW.RES.Pmax = Math.Max(MyW.RES.Pmax, MyW.RES.PmaxST(st2))
                MyW.RES.Pmin = Math.Min(MyW.RES.Pmin, MyW.RES.PminST(st2))
                ' Pmax and Pmin here are the running totals over stages so far, not values for
                ' this stage alone.
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Pmax = " & MyW.RES.Pmax)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Pmin = " & MyW.RES.Pmin)

                If MyW.RES.ServiceStressesExistB And ST(st2).BaseWallIsActive Then
                    MyW.RES.FICmaxENV = Math.Max(MyW.RES.FICmaxST(st2), MyW.RES.FICmaxENV)
                    MyW.RES.FISmaxENV = Math.Max(MyW.RES.FISmaxST(st2), MyW.RES.FISmaxENV)
                End If
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Mmax = " & MyW.RES.MmaxST(st2))
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Mmin = " & MyW.RES.MminST(st2))
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Vmax = " & MyW.RES.VmaxST(st2))
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stage " & st2 & " : Vmin = " & MyW.RES.VminST(st2) & vbNewLine)
            Next

            ' Second pass, the moment check. It is skipped only for a wall using an RT wall of the
            ' EVR type that has no rebar sets. In that case all ratio maxima stay at zero.
            If DS.MyWall(Windex).UseRT_Wall AndAlso (DS.Staging(Windex).RT_Wal.Type = RT_WallTypes.RT_EVR_WALL_TYPE AndAlso DS.Staging(Windex).RT_Wal.RebarSets Is Nothing) Then
                'do nothing
            Else
                For st2 = 0 To Ns
                    ' Stages where the base wall is inactive, and excluded elements, contribute no
                    ' moment ratio. Their StressCheckM entries keep whatever value they already
                    ' had.
                    If ST(st2).BaseWallIsActive = False Then Continue For
                    For s = 0 To MyW.RES.M.GetUpperBound(0)
                        If MyW.RES.DoNotUseBaseWall(s, st2) Then
                            Continue For
                        End If

                        ' The moment is split by sign. A positive moment is checked against MultL
                        ' and a negative one, as a magnitude, against MultR. For example, M = 150
                        ' with MultL = 300 gives RAT = 0.5 and RATR = 0.
                        Mact = Math.Max(MyW.RES.M(s, st2), 0)
                        MactR = Math.Max(-MyW.RES.M(s, st2), 0)
                        Mult = MyW.RES.MultL(s, st2)
                        MultR = MyW.RES.MultR(s, st2)

                        'moment check left
                        RAT = 0
                        If Mact <> 0 Then
                            ' A non-zero demand against a capacity of zero or less is given the
                            ' ratio 100, so that element becomes the critical one.
                            If Mult > 0 Then
                                RAT = Mact / Mult

                                If OptRecordXML Then
                                    With MyW.RES.MyXML(s, st2)
                                        .Add_TwoParameterFraction("Left side moment stress check RAT", "ML", Math.Round(Mact, 3) & DS.ProjectInfo.UnitM, "", Math.Round(Mult, 3) & P3.GeneralInfo.UnitM, "", CStr(Math.Round(RAT, 3)), " ")
                                    End With
                                End If
                            Else
                                RAT = 100
                            End If
                        End If

                        ' A strict > keeps the first element and stage reaching the largest left
                        ' ratio. Mcap then holds the capacity used at that point.
                        If RAT > RATmax Then
                            Mcap = Mult
                            RATmax = RAT
                            iMCap = s
                            jMCap = st2
                        End If
                        'moment check right
                        RATR = 0
                        If MactR <> 0 Then
                            If MultR > 0 Then
                                RATR = MactR / MultR
                                If OptRecordXML Then
                                    With MyW.RES.MyXML(s, st2)
                                        .Add_TwoParameterFraction("Right side moment stress check RAT", "MR", Math.Round(MactR, 3) & DS.ProjectInfo.UnitM, "", Math.Round(MultR, 3) & P3.GeneralInfo.UnitM, "", CStr(Math.Round(RATR, 3)), " ")
                                    End With
                                End If
                            Else
                                RATR = 100
                            End If
                        End If

                        If RATR > RATRmax Then
                            MCapR = MultR
                            RATRmax = RATR
                            iMCapR = s
                            jMCapR = st2
                        End If

                        Try
                            ' The element's moment ratio is the worse of the two sides. For
                            ' example, RAT = 0.5 and RATR = 0.4 give 0.5.
                            MyW.RES.StressCheckM(s, st2) = Math.Max(Math.Abs(RAT), Math.Abs(RATR))

                            ' When the option is set, the combined check StressCheck is raised to
                            ' the moment-only ratio if that ratio is larger. It is never lowered.
                            ' The raised value then feeds STRmaxST and STRmax below.
                            If OptCrossCheckMomentWithCombined Then
                                If MyW.RES.StressCheckM(s, st2) > MyW.RES.StressCheck(s, st2) Then
                                    If OptRecordXML Then
                                        With MyW.RES.MyXML(s, st2)
                                            .Add_SimpleEqual("Combined stress check RAT", "MN", CStr(Math.Round(MyW.RES.StressCheck(s, st2), 3)), " is smaller than moment check alone.")
                                            .Add_SimpleEqual("Set RAT", "MN", CStr(Math.Round(MyW.RES.StressCheckM(s, st2), 3)), " ")
                                        End With
                                    End If
                                    MyW.RES.StressCheck(s, st2) = MyW.RES.StressCheckM(s, st2)

                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        Try
                            ' check maximum moment
                            MyW.RES.STRmaxMST(st2) = Math.Max(MyW.RES.STRmaxMST(st2), MyW.RES.StressCheckM(s, st2))

                        Catch ex As Exception
                        End Try

                        Try
                            MyW.RES.STRmaxST(st2) = Math.Max(MyW.RES.STRmaxST(st2), MyW.RES.StressCheck(s, st2))

                        Catch ex As Exception
                        End Try

                        Try
                            ' STRmax and iST_STRmax track the largest combined ratio over all
                            ' stages. Only the stage is recorded here, not the element.
                            If MyW.RES.StressCheck(s, st2) > MyW.RES.STRmax Then
                                MyW.RES.STRmax = Math.Max(MyW.RES.StressCheck(s, st2), MyW.RES.STRmax)
                                MyW.RES.iST_STRmax = st2
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                Next
            End If

            ' moment setup
            MyW.RES.STRmaxM = Math.Max(Math.Abs((RATRmax)), Math.Abs((RATmax)))

            If Math.Abs((RATRmax)) < Math.Abs((RATmax)) Then
                MyW.RES.iST_STRmaxM = jMCap
                MyW.RES.i_STRmaxM = iMCap
            Else
                MyW.RES.iST_STRmaxM = jMCapR
                MyW.RES.i_STRmaxM = iMCapR
            End If

            'These two lines are to deal the special case when the capacity moments are zero (typically extensible deep supports).
            If RATRmax = 0 Then MCapR = MultR
            If RATmax = 0 Then Mcap = Mult


            '' set capacity moments to debug graphic strip to plot
            MyW.RES.McapCritL = Mcap
            ' The critical capacities are the ones used at the governing ratio. For example, if
            ' the worst left ratio 0.8 came from MultL = 250, then McapCritL = 250.
            MyW.RES.McapCritR = MCapR

            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Wall Moment Capacity Left: McritL= " & MyW.RES.McapCritL)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Wall Moment Capacity Right: McritR= " & MyW.RES.McapCritR)
            '' shear

            If DS.MyWall(Windex).UseRT_Wall AndAlso DS.Staging(Windex).RT_Wal.Type = RT_WallTypes.RT_EVR_WALL_TYPE Then
                'do nothing
            Else
                ' Third pass, the shear check. It is skipped for any RT wall of the EVR type,
                ' whether or not it has rebar sets, so the shear ratio maxima stay at zero.
                For st2 = 0 To Ns
                    If ST(st2).BaseWallIsActive = False Then Continue For
                    For s = 0 To MyW.RES.M.GetUpperBound(0)
                        If MyW.RES.DoNotUseBaseWall(s, st2) Then
                            Continue For
                        End If
                        ' VG1 is the more negative end shear clipped to <= 0, and VG2 the larger
                        ' one clipped to >= 0. For example, VI = -20, VJ = 15 gives VG1 = -20, VG2
                        ' = 15, while VI = 10, VJ = 15 gives VG1 = 0, VG2 = 15.
                        ' Math.Min and Math.Max return NaN when either argument is NaN, so a NaN
                        ' end shear is set to 0 first and the other end keeps its value.
                        If Double.IsNaN(MyW.RES.VI(s, st2)) Then MyW.RES.VI(s, st2) = 0
                        If Double.IsNaN(MyW.RES.VJ(s, st2)) Then MyW.RES.VJ(s, st2) = 0
                        Dim VG1 As Double = Math.Min(MyW.RES.VI(s, st2), MyW.RES.VJ(s, st2))
                        Dim VG2 As Double = Math.Max(MyW.RES.VI(s, st2), MyW.RES.VJ(s, st2))

                        VG1 = Math.Min(0, VG1)
                        VG2 = Math.Max(0, VG2)

                        ' The negative shear demand is checked against VultL and the positive
                        ' demand against VultR. For example, VG1 = -20 with VultL = 80 gives RAT1
                        ' = 0.25.
                        Vcap1 = MyW.RES.VultL(s, st2)
                        Vcap2 = MyW.RES.VultR(s, st2)

                        RAT1 = 0
                        If VG1 <> 0 Then
                            ' Unlike the moment check, any non-zero capacity is used, with the
                            ' absolute value of the quotient. A zero capacity with non-zero demand
                            ' gives 100.
                            If Vcap1 <> 0 Then
                                RAT1 = Math.Abs(VG1 / Vcap1)
                            Else
                                RAT1 = 100
                            End If
                        End If
                        ' As with moments, a strict > keeps the first element and stage reaching
                        ' the largest ratio on each side.
                        If RAT1 > RAT1max Then
                            VcapL = Vcap1 : RAT1max = RAT1 : iVCap = s : jVCap = st2
                        End If

                        RAT2 = 0
                        If VG2 <> 0 Then
                            If Vcap2 <> 0 Then
                                RAT2 = Math.Abs(VG2 / Vcap2)
                            Else
                                RAT2 = 100
                            End If
                        End If
                        If RAT2 > RAT2max Then
                            VcapR = Vcap2 : RAT2max = RAT2 : iVCapR = s : jVCapR = st2
                        End If

                        Try
                            ' If storing the ratio throws, the element is marked with 100 rather
                            ' than left unset.
                            MyW.RES.StressCheckV(s, st2) = Math.Max(RAT1, RAT2)
                        Catch ex As Exception
                            MyW.RES.StressCheckV(s, st2) = 100
                        End Try


                        Try
                            MyW.RES.STRmaxVST(st2) = Math.Max(MyW.RES.STRmaxVST(st2), MyW.RES.StressCheckV(s, st2))

                        Catch ex As Exception
                        End Try


                        'it is possible the value is greater than one
                    Next
                Next
            End If

            ' For an EVR-type RT wall, every stress-check ratio and maximum is set to zero over
            ' all elements and stages. This overrides anything the passes above produced. The
            ' staging's own Wres.RES.STRmaxV is cleared as well.
            If DS.Staging(Windex).MyWall.UseRT_Wall Then
                If DS.Staging(Windex).RT_Wal.Type = RT_WallTypes.RT_EVR_WALL_TYPE Then
                    For st2 = 0 To Ns
                        For s = 0 To MyW.RES.EL.GetUpperBound(0)
                            MyW.RES.StressCheck(s, st2) = 0
                            MyW.RES.StressCheckM(s, st2) = 0
                            MyW.RES.StressCheckV(s, st2) = 0
                        Next
                        MyW.RES.STRmaxVST(st2) = 0
                        MyW.RES.STRmaxMST(st2) = 0
                        MyW.RES.STRmaxST(st2) = 0
                    Next
                    MyW.RES.STRmax = 0
                    MyW.RES.STRmaxM = 0
                    MyW.RES.STRmaxV = 0
                    DS.Staging(Windex).Wres.RES.STRmaxV = 0

                End If


            Else
                ' For other walls, unreinforced secant-pile walls and SPTC walls get their own
                ' arching checks, which receive MyW after the moment and shear ratios are filled.
                ' Other wall types get no extra check.
                Select Case Wsec.WallType
                    Case MOD_Walls.WallTypes.WALL_TYPE_SECANT_PILE
                        If Not Wsec.UseReinforcement Then
                            SecantPile_Wall_CheckArching(Wsec, DS, MyW, MyScratch, P3, Windex)
                        End If
                    Case MOD_Walls.WallTypes.WALL_TYPE_SPTC
                        SPTC_Wall_CheckArching(Wsec, DS, MyW, MyScratch, P3, Windex)
                End Select
            End If

            ' end shear


            If MyW.RES.Is3D Then
                For st2 = 0 To Ns
                    ' For 3D results, the per-stage range of the MYY moment is kept with its sign
                    ' unchanged, unlike MmaxST. The shear range uses the same VI and VJ end shears
                    ' as the planar envelopes. This loop runs to RES.Nd and does not apply the
                    ' DoNotUseBaseWall exclusion.
                    For s = 0 To MyW.RES.Nd
                        If MyW.RES.MmaxST_YY(st2) < MyW.RES.MYY(s, st2) Then MyW.RES.MmaxST_YY(st2) = MyW.RES.MYY(s, st2)
                        If MyW.RES.MminST_YY(st2) > MyW.RES.MYY(s, st2) Then MyW.RES.MminST_YY(st2) = MyW.RES.MYY(s, st2)
                        MyW.RES.VmaxST_YY(st2) = Math.Max(MyW.RES.VI(s, st2), MyW.RES.VmaxST_YY(st2))
                        MyW.RES.VmaxST_YY(st2) = Math.Max(MyW.RES.VJ(s, st2), MyW.RES.VmaxST_YY(st2))
                        MyW.RES.VminST_YY(st2) = Math.Min(MyW.RES.VI(s, st2), MyW.RES.VminST_YY(st2))
                        MyW.RES.VminST_YY(st2) = Math.Min(MyW.RES.VJ(s, st2), MyW.RES.VminST_YY(st2))
                    Next
                Next
            End If


            '' shear
            MyW.RES.STRmaxV = Math.Max(Math.Abs((RAT1max)), Math.Abs((RAT2max)))

            If Math.Abs((RAT2max)) < Math.Abs((RAT1max)) Then
                MyW.RES.iST_STRmaxV = jVCap
                MyW.RES.i_STRmaxV = iVCap
            Else
                MyW.RES.iST_STRmaxV = jVCapR
                MyW.RES.i_STRmaxV = iVCapR
            End If

            'These two lines are to deal the special case when the capacity shear are zero (typically extensible deep supports).
            If RAT2 = 0 Then VcapR = Vcap2
            If RAT1 = 0 Then VcapL = Vcap1

            '' set capacity moments to debug graphic strip to plot
            MyW.RES.VcapCritL = VcapL
            MyW.RES.VcapCritR = VcapR
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Wall Shear Capacity Left: VcritL= " & MyW.RES.VcapCritL)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Wall Shear Capacity Right: VcritR= " & MyW.RES.VcapCritR)

            '' stress check
            DS.STRmax = Math.Max(DS.STRmax, MyW.RES.STRmaxM)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Stress Check: STRmax= " & DS.STRmax & vbNewLine)

        End Sub

        ''' <summary>
        ''' Concatenates the wave-analysis surcharges produced for each wall, then rounds their
        ''' coordinates to seven decimals. The loop runs from wall 0 to GetNumberOfWalls inclusive,
        ''' using each wall's staged results. Walls that return Nothing add no loads.
        ''' </summary>
        Public Shared Function GenerateListOfLoadsForWaveAnalysisFEM(ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As List(Of Surcharge)
            Dim ListofsurCharge As New List(Of Surcharge)
            Dim i As Integer
            Dim c As Integer
            Dim w As Integer = DS.GetNumberOfWalls
            For i = 0 To w
                Dim temp = GenerateListOfLoadsWaveAnalysisFEM_Base(DS.Staging(i).Wres, DS, i, tempUserCode, P3)
                If temp IsNot Nothing Then ListofsurCharge.AddRange(temp)
            Next
            ' Seven decimals, so, for example, 3.123456789 becomes 3.1234568. This lets loads from
            ' different walls that meet at nearly the same point share identical coordinates.
            c = 7
            If ListofsurCharge IsNot Nothing Then
                For Each item In ListofsurCharge
                    ' X1 and X2 are taken from the rounded X(0) and X(1), overwriting any earlier
                    ' values.
                    item.X1 = Math.Round(item.X(0), c)
                    item.X2 = Math.Round(item.X(1), c)
                    ' Depths are set per stage, for every index of IsActive. This assumes Q and Z
                    ' have at least as many stage entries as IsActive.
                    For st = 0 To item.IsActive.GetUpperBound(0)
                        item.Q(st).Z1 = Math.Round(item.Z(0, st), c)
                        item.Q(st).Z2 = Math.Round(item.Z(1, st), c)
                    Next
                Next
            End If
            Return ListofsurCharge
        End Function


    End Class
End Module
End Namespace
