' Works out factored load multipliers for point loads and vehicle loads in a slope check, and
' computes the vertical forces that act on the two end faces of a sliding surface. Each
' load-factor function starts from soil-code factors. A design-section load combination can then
' force a fixed outcome, or the load's position against an excavation line picks the unfavorable
' or favorable factor. An optional standard divisor follows, and a trace is appended to the
' caller's echo text. For the end forces, MomentForces_VerticalEndSoilForces calls
' Calc_Tvertical_EndSlice. That routine chooses an earth-pressure type per end and integrates
' along each end face with Tvertical_EndSlice. The results are stored on the first and last slice,
' and their moment is summed. The instance's DR_Side field and the module-level LoadCombinations
' array are shared state that these methods read.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        '''计算指定点载荷 (PointLoad) 对应的载荷系数 (Load Factor)。
        ''' </summary>
        ''' <param name="MyN1">当前分析阶段索引</param>
        ''' <param name="MyL">点载荷对象</param>
        ''' <param name="MyIndex">点载荷索引</param>
        ''' <param name="DS">设计区段对象</param>
        ''' <param name="UseSoilCode">是否使用规范载荷系数</param>
        ''' <param name="tempUserCode">规范对象</param>
        ''' <param name="SoilCase1">规范工况索引</param>
        ''' <param name="EchoString">echo 输出字符串</param>
        ''' <param name="DR_Side">开挖侧指示器</param>
        ''' <param name="UseStandardFactorB">是否使用标准系数 B</param>
        ''' <param name="StandardFactor">标准系数 B 值</param>
        ''' <param name="Xcheck">检查 x 坐标值</param>
        ''' <returns>点载荷的系数</returns>
        Public Function LoadFactorSlope_PointLoad(ByRef MyN1 As Integer,
              ByRef MyL As PointLoad,
              ByRef MyIndex As Integer,
              ByRef DS As DesignSection,
              ByRef UseSoilCode As Boolean,
              ByRef tempUserCode As General_SoilCode,
              ByRef SoilCase1 As Integer,
              ByRef EchoString As String,
              ByRef DR_Side As Integer,
              ByRef UseStandardFactorB As Boolean,
              ByRef StandardFactor As Double, ByRef Xcheck As Double) As Double

            ' The result comes from up to three steps in order: soil-code factors, an optional
            ' load-combination override, and an automatic side rule. Standardization by
            ' StandardFactor comes last. Every path builds its trace in tempstring, which is added
            ' to EchoString only once, at the end.
            Dim tempstring As String = ""
            Dim LoadFactorPointLoad As Double = 1.0
            Dim ComboIndex As Integer = -1
            Dim tempfactor As Double = 1.0 'temp load factor
            Dim UserCodeON As Boolean = False
            Dim LoadFNew As Double = 1.0

            Dim Xsoil As Double
            Dim LoadType As String
            Dim KK As Integer

            ' Clamps the stage index to the last entry of the load's per-stage arrays, so stages
            ' beyond that entry reuse the final Z and Pz. For example, MyN1 = 5 with IsActive
            ' bounded at 3 reads index 3.
            KK = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))

            ' LoadType only changes the echo wording. The choice of factors below reads IsPerm
            ' directly.
            If MyL.IsPerm Then

                LoadType = " permanent load"

            Else

                LoadType = " variable load"

            End If

            tempstring += vbNewLine
            tempstring += "* Stage: " & MyN1 & _
                ",Examine Point load " & MyIndex & " at Elev. " & Math.Round(MyL.Z(KK), 3) & _
                ", x = " & Math.Round(MyL.X, 3) & _
                ", y = " & Math.Round(MyL.Y, 3) & _
                ", Pz= " & Math.Round(MyL.Pz(KK), 3) & vbNewLine

            'soil code
            If UseSoilCode Then
                UserCodeON = True
                If MyL.IsPerm = False Then

                    ' A variable load takes the code's variable factor as its unfavorable value
                    ' and the variable favorable factor as its alternative. The permanent branch
                    ' below does the same with the permanent pair.
                    LoadFactorPointLoad = tempUserCode.S(SoilCase1).F_LV
                    tempfactor = tempUserCode.S(SoilCase1).F_LVfavor

                Else

                    LoadFactorPointLoad = tempUserCode.S(SoilCase1).F_LP
                    tempfactor = tempUserCode.S(SoilCase1).F_LPfavor

                End If
            Else
                ' Without a soil code, the unfavorable factor is 1 and tempfactor keeps its
                ' initial 1. Every outcome except an ignored load therefore yields 1 before
                ' standardization.
                LoadFactorPointLoad = 1
            End If

            ' LoadFNew defaults to the unfavorable factor. Every path below overwrites it, either
            ' with a combination result or with the automatic side rule.
            LoadFNew = LoadFactorPointLoad

            'load combinations
            Dim LastComboIndex As Integer

            ' A combination is consulted only when it is enabled and its index is non-negative.
            ' Otherwise control drops straight to the automatic side rule.
            If DS.UseLoadCombination And DS.LoadCombinationIndex >= 0 Then

                Try

                    ' If LoadCombinations is not allocated, this call throws. The Catch then logs
                    ' the message and falls through to the automatic rule.
                    LastComboIndex = LoadCombinations.GetUpperBound(0)
                    ComboIndex = DS.LoadCombinationIndex

                    ' An index past the last combination is reported, and the automatic rule is
                    ' used instead of throwing.
                    If ComboIndex > LastComboIndex Then

                        tempstring += "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " & LastComboIndex & vbNewLine
                        tempstring += "* Normal load factors used, with automatic selection." & vbNewLine

                        GoTo skipcombo

                    End If

                    ' Each combination holds one behaviour per point load, selected by MyIndex. An
                    ' index outside that array throws and is handled like a missing combination.
                    Select Case LoadCombinations(ComboIndex).PointLoads(MyIndex).Behave

                        Case eLoadFactorCode.Ignore_load
                            LoadFNew = 0.0
                            tempstring += "* Point Load is ignored in load combination " & ComboIndex & ". LF= 0" & vbNewLine
                            ' Ignore, Unfavorable and Favorable jump to skipauto, so the side rule
                            ' cannot overwrite the value chosen by the combination.
                            GoTo skipauto
                        Case eLoadFactorCode.Unfavorable
                            LoadFNew = LoadFactorPointLoad
                            tempstring += "* Point Load is treated as unfavorable" & LoadType & " in load combination " & ComboIndex & ". LF= " & LoadFNew & vbNewLine
                            GoTo skipauto
                        Case eLoadFactorCode.Favorable
                            LoadFNew = tempfactor
                            tempstring += "* Point Load is treated as favorable " & LoadType & " in load combination " & ComboIndex & ". LF= " & LoadFNew & vbNewLine
                            GoTo skipauto
                        Case eLoadFactorCode.Auto
                            tempstring += "* Point Load is treated automatically in load combination " & ComboIndex & "." & vbNewLine
                            ' Auto continues to the side rule. A Behave value that matches no case
                            ' also leaves the Try normally and reaches skipcombo.
                            GoTo skipcombo

                    End Select

                Catch ex As Exception
                    ' Any exception in the lookup lands here. Execution then continues past End If
                    ' into the automatic side rule.
                    tempstring += "* Load combination " & DS.LoadCombinationIndex & " does not exist." & vbNewLine
                    tempstring += "* Normal load factors used, with automatic selection." & vbNewLine
                End Try


            End If

skipcombo:

            Xsoil = Xcheck

            ' A DR_Side of zero or less is treated as excavation on the right. A load at or left
            ' of Xcheck then gets the unfavorable factor, and one right of it gets the favorable
            ' factor. For example, with Xcheck = 10, a load at X = 10 is unfavorable and one at X
            ' = 10.5 is favorable.
            If DR_Side <= 0 Then

                If MyL.X <= Xsoil Then 'soil left of excavation - unfavorable

                    LoadFNew = LoadFactorPointLoad 'unfavorable, left
                    tempstring += "* Auto Procedure: Excavation on the right, point load is on left side. Load is treated as unfavorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                Else 'soil right of excavation - favorable

                    LoadFNew = tempfactor 'favorable
                    tempstring += "* Auto Procedure: Excavation on the right, point load is on right. Load is treated as favorable" & LoadType & " LF=" & LoadFNew & vbNewLine
                End If

            Else

                ' A positive DR_Side reverses the sides: a load at or left of Xcheck is favorable,
                ' and one to its right is unfavorable.
                If MyL.X <= Xsoil Then 'soil left of excavation - favorable on this side

                    LoadFNew = tempfactor 'favorable
                    tempstring += "* Auto Procedure: Excavation on the left, point load is on left side. Load is treated as favorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                Else 'soil right of excavation - unfavorable on this side

                    LoadFNew = LoadFactorPointLoad  'unfavorable
                    tempstring += "* Auto Procedure: Excavation on the left, point load is on right side. Load is treated as unfavorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                End If

            End If

skipauto:

            Dim Ftemppp As Double

            ' Divides the chosen factor by StandardFactor. For example, 1.35 / 1.35 gives 1.0, and
            ' an ignored load stays 0. A StandardFactor of 0 gives Infinity or NaN, because Double
            ' division does not throw.
            If UseStandardFactorB Then

                'calculate load factor B
                Ftemppp = LoadFNew
                LoadFNew = LoadFNew / StandardFactor
                tempstring += "* Load factors standardized by LF= LFbase / LFstandard = " & Math.Round(Ftemppp, 3) & "/" & Math.Round(StandardFactor, 3) & "= " & Math.Round(LoadFNew, 3) & vbNewLine

            End If

            tempstring += "***** END determination of load factors for line load " & MyIndex & vbNewLine & vbNewLine

            ' EchoString is ByRef, so the caller's log grows by this load's full trace.
            EchoString += tempstring

            Return LoadFNew

        End Function

        ''' <summary>
        ''' 计算指定车辆载荷 (Vehicle) 对应的载荷系数 (Load Factor)。
        ''' </summary>
        ''' <param name="MyN1">当前分析阶段索引</param>
        ''' <param name="MyL">车辆载荷对象</param>
        ''' <param name="MyIndex">车辆载荷索引</param>
        ''' <param name="DS">设计区段对象</param>
        ''' <param name="UseSoilCode">是否使用规范载荷系数</param>
        ''' <param name="tempUserCode">规范对象</param>
        ''' <param name="SoilCase1">规范工况索引</param>
        ''' <param name="EchoString">echo 输出字符串</param>
        ''' <param name="DR_Side">开挖侧指示器</param>
        ''' <param name="UseStandardFactorB">是否使用标准系数 B</param>
        ''' <param name="StandardFactor">标准系数 B 值</param>
        ''' <param name="Xcheck">检查坐标值</param>
        ''' <returns>车辆载荷的系数</returns>
        Public Function LoadFactorSlope_Vehicle(ByRef MyN1 As Integer,
                                             ByRef MyL As Vehicle,
                                             ByRef MyIndex As Integer,
                                             ByRef DS As DesignSection,
                                             ByRef UseSoilCode As Boolean,
                                             ByRef tempUserCode As General_SoilCode,
                                             ByRef SoilCase1 As Integer,
                                             ByRef EchoString As String,
                                             ByRef DR_Side As Integer,
                                             ByRef UseStandardFactorB As Boolean,
                                             ByRef StandardFactor As Double, ByRef Xcheck As Double) As Double

            ' Works the same way as the point-load version, with three differences. The factors
            ' are always the variable pair. The combination behaviour comes from VehicleFactors.
            ' The vehicle's X position is read per stage.
            Dim tempstring As String = ""
            Dim LoadFactorLiveLoad As Double = 1.0
            Dim ComboIndex As Integer = -1
            Dim tempfactor As Double = 1.0 'temp load factor
            Dim UserCodeON As Boolean = False
            Dim LoadFNew As Double = 1.0

            Dim Xsoil As Double
            Dim LoadType As String
            Dim KK As Integer

            ' Uses the same clamping as for point loads, so stages past the vehicle's arrays reuse
            ' the last entry of Z and X.
            KK = Math.Min(MyN1, MyL.IsActive.GetUpperBound(0))

            'always variable load

            LoadType = " variable load"

            tempstring += vbNewLine
            tempstring += "* Stage: " & MyN1 &
              ", Examine vehicle load " & MyIndex &
            ", name: " & MyL.name &
            ", at Elev. " & Math.Round(MyL.Z(KK), 3) & vbNewLine

            'soil code
            If UseSoilCode Then
                UserCodeON = True

                ' Vehicles are never permanent, so only F_LV and F_LVfavor are read from the code
                ' case.
                LoadFactorLiveLoad = tempUserCode.S(SoilCase1).F_LV
                tempfactor = tempUserCode.S(SoilCase1).F_LVfavor

            Else
                LoadFactorLiveLoad = 1
            End If

            ' Starts at the unfavorable variable factor, or at 1 without a soil code. The
            ' combination or side rule below replaces it.
            LoadFNew = LoadFactorLiveLoad

            'load combinations
            Dim LastComboIndex As Integer
            ' Uses the same gate as for point loads. A disabled combination or a negative index
            ' goes directly to the side rule.
            If DS.UseLoadCombination And DS.LoadCombinationIndex >= 0 Then

                Try

                    LastComboIndex = LoadCombinations.GetUpperBound(0)
                    ComboIndex = DS.LoadCombinationIndex

                    ' An out-of-range combination index is logged and sends the vehicle to the
                    ' automatic side rule.
                    If ComboIndex > LastComboIndex Then

                        tempstring += "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " & LastComboIndex & vbNewLine
                        tempstring += "* Normal load factors used, with automatic selection." & vbNewLine

                        GoTo skipcombo

                    End If

                    ' The per-vehicle behaviour is indexed by MyIndex. An index outside that array
                    ' throws, is caught, and falls back to the side rule.
                    Select Case LoadCombinations(ComboIndex).VehicleFactors(MyIndex).Behave

                        Case eLoadFactorCode.Ignore_load
                            LoadFNew = 0.0
                            tempstring += "* Vehicle load is ignored in load combination " & ComboIndex & ". LF= 0" & vbNewLine
                            ' The fixed combination outcomes skip the side rule, so the
                            ' combination's choice stands.
                            GoTo skipauto
                        Case eLoadFactorCode.Unfavorable
                            LoadFNew = LoadFactorLiveLoad
                            tempstring += "* Vehicle load is treated as unfavorable" & LoadType & " in load combination " & ComboIndex & ". LF= " & LoadFNew & vbNewLine
                            GoTo skipauto
                        Case eLoadFactorCode.Favorable
                            LoadFNew = tempfactor
                            tempstring += "* Vehicle load is treated as favorable " & LoadType & " in load combination " & ComboIndex & ". LF= " & LoadFNew & vbNewLine
                            GoTo skipauto
                        Case eLoadFactorCode.Auto
                            tempstring += "* Vehicle load is treated automatically in load combination " & ComboIndex & "." & vbNewLine
                            GoTo skipcombo

                    End Select

                Catch ex As Exception
                    ' When the lookup fails, the message is logged and control falls through to
                    ' the automatic side rule.
                    tempstring += "* Load combination " & DS.LoadCombinationIndex & " does not exist." & vbNewLine
                    tempstring += "* Normal load factors used, with automatic selection." & vbNewLine
                End Try


            End If

skipcombo:

            Xsoil = Xcheck

            If DR_Side <= 0 Then

                ' The vehicle position is stage-dependent, so the side test uses X at the clamped
                ' stage KK. The point load instead uses a single X.
                If MyL.X(KK) <= Xsoil Then 'soil left of excavation - unfavorable

                    LoadFNew = LoadFactorLiveLoad 'unfavorable, left
                    tempstring += "* Auto Procedure: Excavation on the right, load is on left side. Load is treated as unfavorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                Else 'soil right of excavation - favorable

                    LoadFNew = tempfactor 'favorable
                    tempstring += "* Auto Procedure: Excavation on the right, load is on right. Load is treated as favorable" & LoadType & " LF=" & LoadFNew & vbNewLine
                End If

            Else

                ' With excavation on the left (DR_Side > 0), a vehicle at or left of Xcheck is
                ' favorable.
                If MyL.X(KK) <= Xsoil Then 'soil left of excavation - favorable on this side

                    LoadFNew = tempfactor 'favorable
                    tempstring += "* Auto Procedure: Excavation on the left, load is on left side. Load is treated as favorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                Else 'soil right of excavation - unfavorable on this side

                    LoadFNew = LoadFactorLiveLoad  'unfavorable
                    tempstring += "* Auto Procedure: Excavation on the left, load is on right side. Load is treated as unfavorable" & LoadType & " LF=" & LoadFNew & vbNewLine

                End If

            End If

skipauto:

            Dim Ftemppp As Double

            ' Uses the same standardization as for point loads: the final factor is divided by
            ' StandardFactor, and a zero divisor gives Infinity or NaN.
            If UseStandardFactorB Then

                'calculate load factor B
                Ftemppp = LoadFNew
                LoadFNew = LoadFNew / StandardFactor
                tempstring += "* Load factors standardized by LF= LFbase / LFstandard = " & Math.Round(Ftemppp, 3) & "/" & Math.Round(StandardFactor, 3) & "= " & Math.Round(LoadFNew, 3) & vbNewLine

            End If

            tempstring += "***** END determination of load factors for line load " & MyIndex & vbNewLine & vbNewLine

            ' Appends the vehicle's trace to the shared ByRef echo log.
            EchoString += tempstring

            Return LoadFNew

        End Function

        Public Sub MomentForces_VerticalEndSoilForces(ByRef SL As SlopeSearch,
          ByRef ST As Stage,
          ByVal MyN As Integer,
          ByRef S As SlidingSurface,
          ByRef GWT As GroundWaterStageData,
          ByRef MyB As Boring,
          ByRef MyW As WallInstance,
          ByRef MySoils As List(Of Soil),
          ByRef tempUserCode As General_SoilCode,
          ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean,
          ByRef SLP As SlopePoint, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep)

            ' i becomes the index of the last slice. The right-end results are written there, and
            ' the left-end results go to slice 0.
            Dim i As Integer

            i = S.Slices.GetUpperBound(0)

            'calculate tension forces
            'and projected friction angles
            Dim TL As Double = 0.0
            Dim TR As Double = 0.0
            Dim FL As Double = 0.0
            Dim FR As Double

            ' The instance's DR_Side field is passed ByRef, so the callee's DR_Side parameter and
            ' its Me.DR_Side reads refer to the same value in this call. The project unit system
            ' is passed as MyU.
            Calc_Tvertical_EndSlice(SL, ST, MyN, DR_Side,
                                S, GWT, MyB, MyW, TL, TR, FL, FR, DS.ProjectInfo.UnitSystem, MySoils,
                                  tempUserCode,
                                  DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

            ' The end slice is updated only when a force is non-zero. Otherwise its existing EiL,
            ' TL and ZeiL are left unchanged.
            If (TL <> 0) Or (FL <> 0) Then
                S.Slices(0).EiL = FL
                S.Slices(0).TL = TL
                ' The force acts one third of the way up the end face from its base. For example,
                ' Zs1 = 10 and ZT1 = 16 give ZeiL = 10 + 6 / 3 = 12.
                S.Slices(0).ZeiL = S.Slices(0).Zs1 + (S.Slices(0).ZT1 - S.Slices(0).Zs1) / 3.0
            End If

            ' Does the same for the right end, using the right-edge coordinates Xs2, Zs2 and ZT2
            ' of the last slice.
            If (TR <> 0) Or (FR <> 0) Then
                S.Slices(i).EiR = FR
                S.Slices(i).TR = TR
                S.Slices(i).ZeiR = S.Slices(i).Zs2 + (S.Slices(i).ZT2 - S.Slices(i).Zs2) / 3.0

            End If

            ' Only the vertical forces TL and TR enter this moment. Each is multiplied by its
            ' horizontal lever arm from SLP.X to the end face, and the absolute values are added.
            ' For example, TL = 5 at a distance of 4 and TR = 2 at a distance of 3 give 20 + 6 =
            ' 26.
            S.MexternalVerticalEndsRES = Math.Abs(TL * (SLP.X - S.Slices(0).Xs1)) + Math.Abs(TR * (SLP.X - S.Slices(i).Xs2))

        End Sub

        Public Sub Calc_Tvertical_EndSlice(ByRef SL As SlopeSearch, ByRef ST As Stage,
                                  ByVal MyN As Integer,
                                  ByRef DR_Side As Integer,
                                  ByRef S As SlidingSurface,
                                  ByRef GWT As GroundWaterStageData,
                                  ByRef MyB As Boring,
                                  ByRef MyW As WallInstance,
                                  ByRef TL As Double,
                                  ByRef TR As Double,
                                  ByRef FL As Double,
                                  ByRef FR As Double,
                                  ByRef MyU As Integer,
                                  ByRef MySoils As List(Of Soil),
                                  ByRef tempUserCode As General_SoilCode,
                                  ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep)
            Dim j As Integer

            ' All four outputs are reset first, so any branch that skips a calculation returns
            ' zeros.
            TL = 0.0
            TR = 0.0
            FL = 0.0
            FR = 0.0

            ' Deep slices give zeros. Active slices use at-rest pressure (type 0) at both ends.
            ' Coulomb passive slices use active (type 1) on one end and passive (type 2) on the
            ' other. Any other slice type leaves all four outputs at zero.
            Select Case SL.VER_Type

                Case eVerticalSlicesType.DeepVerticalSlices

                    TL = 0.0 'no vertical forces on slice ends for deep sliding surfaces
                    TR = 0.0

                Case eVerticalSlicesType.ActiveVerticalSlices 'same as passive for tension

                    ' In the active case, a tension crack removes the left end when DR_Side is
                    ' zero or less. In that case only the right end is computed below.
                    If (Me.DR_Side <= 0) AndAlso SL.UseTensionCrack Then
                        'don't calculate TL
                    Else
                        ' A force exists only when the top ZT1 lies above the base Zs1. Otherwise
                        ' there is no soil face to integrate over.
                        If S.Slices(0).ZT1 > S.Slices(0).Zs1 Then
                            TL = Tvertical_EndSlice(0, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                            'friction angle projected vertically
                            FL = FLATvertical_EndSliceSoil(0, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                        Else
                            'no soil exists and no tension, so zero force is returned
                            TL = 0.0
                            FL = 0.0
                        End If
                    End If

                    ' The right end is skipped under a tension crack only when DR_Side is
                    ' positive. So for any DR_Side at most one end is suppressed here.
                    If (Me.DR_Side > 0) AndAlso SL.UseTensionCrack Then
                        'don't calculate TR
                    Else
                        j = S.Slices.GetUpperBound(0)

                        If S.Slices(j).ZT2 > S.Slices(j).Zs2 Then
                            TR = Tvertical_EndSlice(0, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                            FR = FLATvertical_EndSliceSoil(0, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                        Else
                            'no soil exists and no tension, so zero force is returned
                            TR = 0.0
                            FR = 0.0
                        End If

                    End If

                Case eVerticalSlicesType.CoulombVerticalSlices_Passive 'same as active for tension

                    ' Only a DR_Side of exactly -1 takes this branch, where the left end is active
                    ' and the right end is passive. DR_Side = 0 goes to the Else branch with the
                    ' ends swapped.
                    If DR_Side = -1 Then

                        ' A tension crack suppresses the left end, which is the active end here.
                        ' The passive right end below is always computed when soil exists.
                        If SL.UseTensionCrack Then

                            'don't calculate TL and FL
                        Else
                            If S.Slices(0).ZT1 > S.Slices(0).Zs1 Then
                                TL = Tvertical_EndSlice(1, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                          tempUserCode,
                                          DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                                FL = FLATvertical_EndSliceSoil(1, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                          tempUserCode,
                                          DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                            Else
                                'no soil exists and no tension, so zero force is returned
                                TL = 0.0
                                FL = 0.0
                            End If

                        End If

                        ' The passive right end is computed regardless of the tension-crack
                        ' setting.
                        j = S.Slices.GetUpperBound(0)

                        If S.Slices(j).ZT2 > S.Slices(j).Zs2 Then
                            TR = Tvertical_EndSlice(2, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                            FR = FLATvertical_EndSliceSoil(2, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                        Else
                            'no soil exists and no tension, so zero force is returned
                            TR = 0.0
                            FR = 0.0
                        End If

                    Else

                        ' In this branch, the left end is passive (type 2) and is always computed
                        ' when ZT1 is above Zs1.
                        If S.Slices(0).ZT1 > S.Slices(0).Zs1 Then
                            TL = Tvertical_EndSlice(2, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                            FL = FLATvertical_EndSliceSoil(2, ST, MyN, S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).ZT1, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                      tempUserCode,
                                      DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                        Else
                            'no soil exists and no tension, so zero force is returned
                            TL = 0.0
                            FL = 0.0
                        End If

                        'Left slice done, update right slice ....
                        If SL.UseTensionCrack Then

                            'don't calculate TR or FR
                        Else
                            ' The active right end (type 1) is computed only without a tension
                            ' crack, which mirrors the DR_Side = -1 case.
                            j = S.Slices.GetUpperBound(0)

                            If S.Slices(j).ZT2 > S.Slices(j).Zs2 Then
                                TR = Tvertical_EndSlice(1, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                          tempUserCode,
                                          DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)

                                FR = FLATvertical_EndSliceSoil(1, ST, MyN, S.Slices(j).Xs2, S.Slices(j).Zs2, S.Slices(j).ZT2, SL.VER_Ndiv, GWT, MyB, MyW, MyU, MySoils,
                                          tempUserCode,
                                          DS, UseCustomLineMode, UseSlopeCodeB, Wres, P3)
                            Else
                                'no soil exists and no tension, so zero force is returned
                                TR = 0.0
                                FR = 0.0
                            End If

                        End If

                    End If

            End Select

        End Sub

        Public Function Tvertical_EndSlice(ByRef TYPP As Integer,
                                       ByRef ST As Stage,
                                       ByVal MyN As Integer,
                                       ByRef xs As Double,
                                       ByRef ys As Double,
                                       ByRef yt As Double,
                                       ByRef VER_Ndiv As Integer,
                                       ByRef GWT As GroundWaterStageData,
                                       ByVal MyB As Boring,
                                       ByRef MyW As WallInstance,
                                       ByRef MyU As Integer,
                                       ByRef MySoils As List(Of Soil),
                                       ByRef tempUserCode As General_SoilCode,
                                       ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double

            ' In custom line mode, an equivalent boring is generated at xs before any per-station
            ' soil lookup. Those lookups receive the same MyB.
            If UseCustomLineMode Then

                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, xs, DS, MyB, MySoils, P3)

            End If

            Dim DY As Double
            ' The arrays have VER_Ndiv + 1 entries, one per station from the top of the face to
            ' its base.
            Dim ZZ() As Double = New Double(VER_Ndiv) {}
            Dim PHI() As Double = New Double(VER_Ndiv) {}
            Dim CAV() As Double = New Double(VER_Ndiv) {}
            Dim SVE() As Double = New Double(VER_Ndiv) {}
            Dim i, j As Integer
            Dim Uox As Double

            Dim T() As Double = New Double(VER_Ndiv) {}

            Dim LayerNo As Integer
            Dim Uunits As Double = 1000.0
            Dim TempSoil As Soil
            Dim usecodeB As Boolean

            ' Cohesion is divided by Uunits. The divisor is 1000 for I_IP and 1 / ConvC for metric
            ' systems, and any other unit code keeps the initial 1000.
            Select Case MyU

                Case eUnitSystem.I_IP
                    Uunits = 1000

                Case Is >= eUnitSystem.SI_Metric
                    Uunits = 1.0 / DS.ProjectInfo.ConvC

                Case Else
                    'use default

            End Select


            ''calculate unit weights and effective stresses
            'at ends

            DY = (yt - ys) / VER_Ndiv

            Dim hw1 As Double

            ' The water elevation at xs is computed once and reused for the effective stress at
            ' every station.
            hw1 = Water_EL(MyN, GWT, xs, MyW.X, DS.Staging(0).S(MyN))

            ' The stations run from yt down to ys in steps of DY = (yt - ys) / VER_Ndiv. For
            ' example, yt = 16, ys = 10 and VER_Ndiv = 3 give 16, 14, 12, 10.
            ZZ(0) = yt
            For j = 0 To VER_Ndiv
                ZZ(j) = yt - DY * j
            Next

            ' This flag is evaluated once at the base point (xs, ys) and applies to every
            ' station's soil lookup.
            usecodeB = UseSoilMassParameters(xs, ys)

            For j = 0 To VER_Ndiv 'loop through intermediate stations
                TempSoil = SoilAt_XYZ(MyN, xs, ZZ(j), ST, MyB, MyW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB,
                                      usecodeB, P3.Slabs, P3, 0.0)

                ' The friction angle is converted from degrees to radians for the Sin and Tan
                ' calls below.
                PHI(j) = TempSoil.FR * Math.PI / 180.0 'soil friction angle
                CAV(j) = TempSoil.c / Uunits 'soil cohesion, units of csf

                'get effective vertical stress
                Uox = Water_UatXYZ(MyN, GWT, MyW, ST, ST, xs, ZZ(j), 0.0, MyU, DS.ProjectInfo, DS, Wres, P3)

                ' The effective vertical stress at each station is combined with a pressure
                ' coefficient and tan(phi) in the integral.
                SVE(j) = MOD_DeepCalculator.SVE(P3.Slabs, MyN, xs, ZZ(j), hw1, Uox, ST, MyB, MyW, True, MyU, MySoils, DS, False, DS.UseCustomLineMode, tempUserCode, True, P3)

                ' TYPP selects the lateral pressure coefficient K at each station: at rest from
                ' the layer's Ko, Rankine active, or Rankine passive.
                Select Case TYPP

                    Case 0 'use at rest earth pressures

                        LayerNo = LayerAt_XYZ(MyN, xs, ZZ(j), ST, MyB, MyW, DS, False, P3.Soils, P3)

                        ' If no positive layer number is found, T(j) keeps its initial 0, and that
                        ' station adds only its cohesion term.
                        If LayerNo > 0 Then
                            'calculate K-at-rest
                            T(j) = MyB.MyLayers(LayerNo).Ko

                        End If


                    Case 1 'use active earth pressures
                        ' Gives the Rankine active coefficient. For example, phi = 30 degrees
                        ' gives (1 - 0.5) / (1 + 0.5) = 1/3.
                        T(j) = (1.0 - Math.Sin(PHI(j))) / (1.0 + Math.Sin(PHI(j)))

                    Case 2 'use passive earth pressures
                        ' Gives the Rankine passive coefficient, which is the inverse of the
                        ' active one: phi = 30 degrees gives 3.
                        T(j) = (1.0 + Math.Sin(PHI(j))) / (1.0 - Math.Sin(PHI(j)))

                End Select

            Next j

            Dim p1 As Integer

            'trapezoidal rule
            Tvertical_EndSlice = 0.0
            ' Applies the trapezoidal rule to K * sigma' * tan(phi) + c over each interval. For
            ' example, with DY = 2, K = 1/3, sigma' = 30 and 60, tan(phi) = 0.577 and c = 0, the
            ' result is 2 * (5.77 + 11.55) / 2 = 17.32. A VER_Ndiv of 0 gives no intervals and
            ' returns 0.
            For i = 0 To VER_Ndiv - 1

                ' p1 is the lower station of the interval. Each interval averages its two end
                ' values, so every interior station is counted in two intervals.
                p1 = i + 1

                'assume linear variation of tangent force
                Tvertical_EndSlice += DY * (T(i) * SVE(i) * Math.Tan(PHI(i)) + T(p1) * SVE(p1) * Math.Tan(PHI(p1))) / 2.0 + DY * (CAV(i) + CAV(p1)) / 2.0


            Next i

        End Function

    End Class


End Module
End Namespace
