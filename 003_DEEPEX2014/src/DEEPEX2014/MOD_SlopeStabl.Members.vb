' Members of SlidingSurface that its callers use and no file held, written from the callers and
' from the sibling routines (AnalyzeSlopeStabilityCaseTipWedge, AnalyzeSlopeStabilityCaseSoilOnly).
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>Horizontal resistance of the walls crossed by the surface (per unit width), from MresistWalls.</summary>
        Public FXresistWalls As Double

        ''' <summary>
        ''' Analyses one trial surface: slices it, places loads, water, walls, supports, nails and
        ''' reinforcements on the slices and runs the solver that SS.Type selects (0 Bishop,
        ''' 1 Morgenstern-Price, 2 Janbu (solved as general limit equilibrium), 3 Spencer,
        ''' 4 Ordinary). The factor of safety is left in FSrot / FSrotExists and the slices in
        ''' Slices. Returns 1 when a factor was found, 0 when the solver gave none, -1 when no
        ''' slices could be built and -2 when the surface lies above the ground somewhere.
        ''' </summary>
        Public Function AnalyzeSlopeStabilityCase(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer,
                                                  ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                                  ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean,
                                                  ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean,
                                                  ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MOB_FACTOR_NAILS As Double, ByRef NailsAreInteresectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean, ByRef OptForceCustomSurface As Boolean,
                                                  ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As Integer

            PrepareSlopeCase(MyN, DR_Side, SS, R, AngleAct, AnglePas, y3Dmin, y3Dmax)

            SetSlices(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, Windex, tempUserCode, OptionIncludeWaterOnSides,
                      Xground, Zground, UseCustomLineMode, PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface,
                      UseSlopeCodeB, False, 1.0R, OptForceCustomSurface, True, P3, True)

            Return SolveSlopeCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SS, SLP, R, Windex, UserSoilCase1, UseCustomLineMode, UseSlopeCodeB,
                                  y3Dmin, y3Dmax, MOB_FACTOR_NAILS, NailsAreInteresectedB, MyScratch, OptRecordScratch, WallSections, P3)
        End Function

        ''' <summary>
        ''' The same analysis on a surface cut to the limits (xLeft, zLeft)..(xRight, zRight), used for
        ''' the limit-equilibrium mobilization of MSE reinforcements: where the factor stays below
        ''' MinimumRequiredFS, the missing resistance is shared by the reinforcements the surface
        ''' crosses and recorded in their MobLE at the crossing node (the largest value is kept).
        ''' </summary>
        Public Function AnalyzeSlopeStabilityCaseMSE_LE(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer,
                                                  ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                                  ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean,
                                                  ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean,
                                                  ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MOB_FACTOR_NAILS As Double, ByRef NailsAreInteresectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean, ByRef OptForceCustomSurface As Boolean,
                                                  ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As MOD_Walls.Wall, ByRef P3 As Project3D_Deep,
                                                  ByVal MinimumRequiredFS As Double, ByVal xLeft As Double, ByVal zLeft As Double, ByVal xRight As Double, ByVal zRight As Double) As Integer

            PrepareSlopeCase(MyN, DR_Side, SS, R, AngleAct, AnglePas, y3Dmin, y3Dmax)

            SetSlicesWithLeftRightLimits(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, Windex, tempUserCode, OptionIncludeWaterOnSides,
                                         Xground, Zground, UseCustomLineMode, PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface,
                                         UseSlopeCodeB, False, 1.0R, OptForceCustomSurface, False, P3, True, xLeft, zLeft, xRight, zRight)

            Dim Result As Integer = SolveSlopeCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SS, SLP, R, Windex, UserSoilCase1, UseCustomLineMode, UseSlopeCodeB,
                                                   y3Dmin, y3Dmax, MOB_FACTOR_NAILS, NailsAreInteresectedB, MyScratch, OptRecordScratch, WallSections, P3)
            If Result <= 0 OrElse FSrot <= 0 OrElse FSrot >= MinimumRequiredFS Then Return Result

            ' Resistance along the base in the sliding direction; FS = resisting / driving, so the
            ' missing part is Rbase * (FSreq - FS) / FS.
            Dim Rbase As Double = 0
            For i As Integer = 0 To Slices.GetUpperBound(0)
                Rbase += Math.Abs(Slices(i).tB * Math.Cos(Slices(i).anDIR))
            Next
            Dim Tmissing As Double = Rbase * (MinimumRequiredFS - FSrot) / FSrot

            Dim Crossed As New List(Of Integer)
            Dim CrossNode As New List(Of Integer)
            For s As Integer = 0 To DS.Supports.Count - 1
                Dim SP = DS.Supports(s)
                If SP.Type < 8 OrElse SP.Type > 10 Then Continue For
                If Not SP.IsActive(MyN) Then Continue For
                If SP.SoilReinfResults.Count <= MyN Then Continue For
                Dim RES = SP.SoilReinfResults(MyN)
                If RES.Xi Is Nothing OrElse RES.Zi Is Nothing Then Continue For
                Dim k As Integer = ReturnFirstNodeBelowBase(RES.Xi, RES.Zi)
                If k >= 0 Then
                    Crossed.Add(s)
                    CrossNode.Add(k)
                End If
            Next
            If Crossed.Count = 0 Then Return Result

            For j As Integer = 0 To Crossed.Count - 1
                Dim SP = DS.Supports(Crossed(j))
                Dim RES = SP.SoilReinfResults(MyN)
                If RES.MobLE Is Nothing OrElse RES.MobLE.GetUpperBound(0) < RES.Xi.GetUpperBound(0) Then ReDim Preserve RES.MobLE(RES.Xi.GetUpperBound(0))
                ' Tmissing is per unit width; each reinforcement carries its share over its spacing.
                Dim Treq As Double = Tmissing / Crossed.Count * SP.S
                RES.MobLE(CrossNode(j)) = Math.Max(RES.MobLE(CrossNode(j)), Treq)
            Next
            Return Result
        End Function

        ''' <summary>Index of the first node (from the head) that lies below the slice bases, or -1.</summary>
        Private Function ReturnFirstNodeBelowBase(ByRef Xi() As Double, ByRef Zi() As Double) As Integer
            For k As Integer = 0 To Math.Min(Xi.GetUpperBound(0), Zi.GetUpperBound(0))
                For i As Integer = 0 To Slices.GetUpperBound(0)
                    Dim x1 As Double = Math.Min(Slices(i).Xs1, Slices(i).Xs2)
                    Dim x2 As Double = Math.Max(Slices(i).Xs1, Slices(i).Xs2)
                    If Xi(k) >= x1 AndAlso Xi(k) <= x2 AndAlso x2 > x1 Then
                        Dim zb As Double = Slices(i).Zs1 + (Slices(i).Zs2 - Slices(i).Zs1) * (Xi(k) - Slices(i).Xs1) / (Slices(i).Xs2 - Slices(i).Xs1)
                        If Zi(k) < zb Then Return k
                        Exit For
                    End If
                Next
            Next
            Return -1
        End Function

        ''' <summary>Resets the results and sets the per-method options before the slices are built.</summary>
        Private Sub PrepareSlopeCase(ByVal MyN As Integer, ByVal DR_Side As Integer, ByRef SS As SlopeSearch, ByVal R As Double, ByVal AngleAct As Double, ByVal AnglePas As Double, ByVal y3Dmin As Double, ByVal y3Dmax As Double)
            ResetResults()
            FSrotExists = False
            FSrot = 0
            MP_CorrectionFactorUnblancedX = 1.0#
            ' Only the general limit-equilibrium methods take water on the slice sides and load moments.
            OptionIncludeWaterOnSides = False
            OptionIncludeMomentsOnLoads = False
            Select Case SS.Type
                Case 1, 2, 3
                    OptionIncludeWaterOnSides = True
                    OptionIncludeMomentsOnLoads = True
            End Select
            Me.R = R
            Act_Angle = AngleAct
            Pas_Angle = AnglePas
            Me.DR_Side = DR_Side
            YlimMIN = y3Dmin
            YlimMax = y3Dmax
        End Sub

        ''' <summary>Places every force on the slices built and runs the solver of SS.Type.</summary>
        Private Function SolveSlopeCase(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer,
                                        ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                        ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean,
                                        ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MOB_FACTOR_NAILS As Double, ByRef NailsAreInteresectedB As Boolean,
                                        ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef WallSections() As MOD_Walls.Wall, ByRef P3 As Project3D_Deep) As Integer

            If Slices Is Nothing OrElse Slices.GetUpperBound(0) < 0 Then Return -1
            If HasNegativeHeight() Then Return -2

            Dim OptionIncludeWaterForce As Boolean
            Dim tempSoilCode As New General_SoilCode(0)
            tempSoilCode.S(0) = ReturnSlopeCodeCase(MyN, tempUserCode, UserSoilCase1, DS, SS, OptionIncludeWaterForce)
            Dim UseMobShear As Boolean = SS.UseAvailableNailShearMethod

            ' Vertical loads on the slices, then the wall and support-element forces (the end faces carry
            ' none, as in AnalyzeSlopeStabilityCaseTipWedge).
            Qy_Slice(MyN, YlimMIN, YlimMax, Me, SS, DS, tempSoilCode, DR_Side, 0, False, 1.0R, OptionIncludeWaterForce, SLP, P3)
            PlaceWallFZcomponentsOnSlices(MyN, Me, DS, tempUserCode)
            SetSupportElementResistances(DS.SupportElements, MyN, DS, DR_Side, Me, SS, SLP, MySoils, MyB, tempUserCode, UseMobShear)
            NailsAreInteresectedB = False

            ' Bishop needs a circle: with wedges, blocks or a user surface the general method runs.
            Dim Method As Integer = SS.Type
            If Slope_ExamineBishopNotApplicable(SS) Then Method = 1
            Select Case Method
                Case 0, 4
                    ' Moment methods: the external moments about the centre SLP carry the loads,
                    ' earthquake, walls, supports and nails.
                    MexternalLOADS = MQX_Loads(DS, MyN, tempSoilCode, Me, SLP, OptionIncludeWaterForce, 0, False, 1.0R, y3Dmin, y3Dmax, P3) + Slope_FirstSliceWaterMoment(Me, SLP, DR_Side)
                    MexternalEQK = M_seismic_AX(Me, SLP.Y, True, DR_Side)
                    Mexternal = MexternalLOADS + MexternalEQK
                    MexternalWalls = MresistWalls(MyN, DR_Side, SS, Me, SLP, R, DS, FXresistWalls, tempUserCode, MyB, MySoils, UseSlopeCodeB, MyScratch, OptRecordScratch, WallSections, P3)
                    MexternalSupports = Mresist_Supports(MyN, DS, DR_Side, Me, SS, SLP, MySoils, MyB, tempUserCode, R, UseCustomLineMode, UseSlopeCodeB, P3) _
                                        + Bishop_PlaceSoilNailFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, SLP, MOB_FACTOR_NAILS, NailsAreInteresectedB, P3) _
                                        + Mresist_SoilNailFacigns(DS, MyN, SLP, tempUserCode)
                    ReduceSliceBaseParametersForCombinationFS_RES(Slices, DS, MyN, tempUserCode, OptionIncludeWaterForce, tempSoilCode)
                    If Method = 0 Then
                        Slope_Bishop(MyN, DS, Me, SS, MyB, DR_Side, SLP, YlimMIN, YlimMax, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode)
                    Else
                        Slope_Ordinary(MyN, DS, Me, SS, MyB, DR_Side, SLP, YlimMIN, YlimMax, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode)
                    End If

                Case Else
                    ' General limit equilibrium (Morgenstern-Price, Spencer): every force goes onto
                    ' the slices before the solver runs.
                    MP_CalculateMXwater(Me)
                    MP_LoadsAddQX_MFX(MyN, DR_Side, DS.LineLoads, DS.Surcharges, Slices, DS, tempSoilCode, OptionIncludeWaterForce, 0, SLP, y3Dmin, y3Dmax, P3.Footings, P3)
                    If SS.UseWavePressures Then MP_WavePressureQx_MFX(MyN, Slices, DR_Side, DS)
                    MP_PlaceActiveWallFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, SLP, UseSlopeCodeB, MyScratch, OptRecordScratch, P3)
                    If UseMobShear Then
                        MP_ResetMobShearResults(Me)
                        MP_PlaceSupportFxFyMXY_MobilizedShear(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, UseCustomLineMode, UseSlopeCodeB, P3)
                        MP_PlaceSoilNailFxFyMXY_MobilizedShear(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, MOB_FACTOR_NAILS, NailsAreInteresectedB, P3)
                        MP_PlaceSoilReinforcementsFxFyMXY_MobilizedShear(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, P3, UseSlopeCodeB)
                        MP_MobShearCalculate(Me)
                    Else
                        MP_PlaceSupportFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, UseCustomLineMode, UseSlopeCodeB, P3)
                        MP_PlaceSoilNailFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, MOB_FACTOR_NAILS, NailsAreInteresectedB, P3)
                        MP_PlaceSoilReinforcementsFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, P3, UseSlopeCodeB)
                    End If
                    MP_PlaceSoilNailFacingFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS)
                    ReduceSliceBaseParametersForCombinationFS_RES(Slices, DS, MyN, tempUserCode, OptionIncludeWaterForce, tempSoilCode)

                    Slope_MorgensternPrice(MyN, DS, Me, SS, MyB, DR_Side, SLP, YlimMIN, YlimMax, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, Method = 3)

                    ' The force-balance corrections scale FSrot, as in the tip-wedge analysis.
                    If FSrotExists AndAlso SS.MP_ApplyForceCorrectionsForNails Then
                        If UseMobShear Then
                            MP_CorrectionFactorUnblancedX = CorrectionRebalanceSliceMobShear(Slices, 0.05, DS.ProjectInfo)
                        Else
                            MP_CorrectionFactorUnblancedX = CorrectionRebalanceSliceForceBalanceX(Slices, 0.05, DS.ProjectInfo)
                        End If
                        FSrot *= MP_CorrectionFactorUnblancedX
                    End If
            End Select

            If FSrotExists AndAlso (Double.IsNaN(FSrot) OrElse Double.IsInfinity(FSrot)) Then FSrotExists = False
            SLP.FSrot = FSrot
            SLP.FSrotExists = FSrotExists
            If FSrotExists Then Return 1
            Return 0
        End Function

        ''' <summary>
        ''' True when the slice bases of the analysed surface are sound: no slice base carries a
        ''' tensile normal force and, with OptCheckForces, each slice's force polygon closes within
        ''' TOL of its base resistance (the unbalance that CorrectionRebalanceSliceForceBalanceX
        ''' measures).
        ''' </summary>
        Public Function BaseSliceChecksAreProper(ByRef SL() As SlopeSlice, ByVal TOL As Double, ByRef MyI As ProjectInformation, ByVal OptCheckForces As Boolean) As Boolean
            If SL Is Nothing OrElse SL.GetUpperBound(0) < 0 Then Return False
            For i As Integer = 0 To SL.GetUpperBound(0)
                If Double.IsNaN(SL(i).N) OrElse SL(i).N < 0 Then Return False
                If OptCheckForces Then
                    Dim Unbalance As Double = Math.Abs(SL(i).ForceXunbalance(MyI))
                    Dim Allowed As Double = Math.Abs(TOL * SL(i).tB * Math.Cos(SL(i).anDIR))
                    If Unbalance > Allowed AndAlso Unbalance > 0.001 Then Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Builds a trial surface between xsl1 and xsr1, checks its angles and analyses it. When the
        ''' analysis gives a factor, tempFS1 receives it, the surface is copied to CustomSL1 and True
        ''' is returned; the slices stay on this instance for the callers' base checks.
        ''' </summary>
        Public Function ExamineSlidingSurfaceToExistingAuto(ByRef MyN As Integer, ByRef tempFS1 As Double, ByRef CustomSL1 As SurfaceLine, ByRef xsl1 As Double, ByRef xsr1 As Double,
                                                            ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                                            ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
                                                            ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                                            ByRef SLPt As SlopePoint, ByRef rc As Double, ByRef PwedgeLT As Dpoint, ByRef PwedgeRT As Dpoint, ByRef AngleACT As Double, ByRef AnglePAS As Double,
                                                            ByRef NailsAreIntersectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean,
                                                            ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep) As Boolean
            Dim CustomSL2 As New SurfaceLine
            Dim GenOK As Boolean = GenerateReasonableCustomSurfaceNew(MyN, DS, xsl1, xsr1, CustomSL2, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
            If Not GenOK Then GenOK = GenerateReasonableCustomSurface(MyN, DS, xsl1, xsr1, CustomSL2, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)
            If Not GenOK Then Return False
            If Not SlopeSurfaceMeetsAngleLimitCriteria(CustomSL2, Xground, Zground, SL) Then Return False

            Dim Res As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLPt, rc, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode,
                                                           PwedgeLT, PwedgeRT, AngleACT, AnglePAS, CustomSL2, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0R, NailsAreIntersectedB, RPTL, UseRPTL, True,
                                                           MyScratch, OptRecordScratch, P3.WallSections, P3)
            If Res < 0 OrElse Not FSrotExists Then Return False
            tempFS1 = FSrot
            If CustomSL1 Is Nothing Then CustomSL1 = New SurfaceLine
            CustomSL2.Copy(CustomSL2, CustomSL1)
            Return True
        End Function

        ''' <summary>
        ''' Turns the user's start line into a trial sliding surface: its points ordered by X, with
        ''' the two end points moved onto the ground of stage MyN so the surface daylights. Returns
        ''' Nothing when the line has fewer than two points or the ground is not found at its ends.
        ''' </summary>
        Public Shared Function GenerateSlidingSurfaceFromInitialLine(ByRef StartLine As SurfaceLine, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef DR_Side As Integer) As SurfaceLine
            If StartLine Is Nothing OrElse StartLine.PT Is Nothing OrElse StartLine.PT.GetUpperBound(0) < 1 Then Return Nothing
            Dim Pts As List(Of Dpoint) = StartLine.PT.OrderBy(Function(p) p.X).ToList()
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing
            SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            Dim Last As Integer = Pts.Count - 1
            Dim Zl As Double, Zr As Double
            If Not Mod_Math.Find_VALatX(Xground, Zground, Pts(0).X, Zl) Then Return Nothing
            If Not Mod_Math.Find_VALatX(Xground, Zground, Pts(Last).X, Zr) Then Return Nothing
            Dim P0 As Dpoint = Pts(0) : P0.Y = Zl : Pts(0) = P0
            Dim PL As Dpoint = Pts(Last) : PL.Y = Zr : Pts(Last) = PL
            Dim S As New SurfaceLine
            S.GenerateFromDpoints(Pts.ToArray())
            Return S
        End Function

        ''' <summary>
        ''' Stores the analysed surface in a temporary (intermediate) surface line: the slice base
        ''' points as its points and FS in Property1(0), which the intermediate drawing reads.
        ''' </summary>
        Public Shared Sub PassSlicesToTemporarySurface(ByRef S As SlidingSurface, ByRef TS As SurfaceLine, ByVal FS As Double)
            If S Is Nothing OrElse S.Slices Is Nothing OrElse TS Is Nothing Then Exit Sub
            Dim N As Integer = S.Slices.GetUpperBound(0)
            If N < 0 Then Exit Sub
            Dim P(N + 1) As Dpoint
            For i As Integer = 0 To N
                P(i).X = S.Slices(i).Xs1
                P(i).Y = S.Slices(i).Zs1
            Next
            P(N + 1).X = S.Slices(N).Xs2
            P(N + 1).Y = S.Slices(N).Zs2
            TS.GenerateFromDpoints(P)
            If TS.Property1 Is Nothing Then TS.ResetPropertyNamesIndexST(0)
            TS.Property1(0) = FS
        End Sub

        ''' <summary>Base normal and shear stresses of every slice at the factor of safety FS.</summary>
        Public Shared Sub GenerateSliceBaseStresses(ByRef SL() As SlopeSlice, ByVal FS As Double)
            If SL Is Nothing Then Exit Sub
            For i As Integer = 0 To SL.GetUpperBound(0)
                SL(i).GenerateNormalStresses(FS)
            Next
        End Sub

        ''' <summary>
        ''' Heights of the interslice forces, slice by slice in the sliding direction: each slice
        ''' takes the height its upslope neighbour found for their common side (for DR_Side &lt;= 0
        ''' from the first slice to the last, else from the last to the first).
        ''' </summary>
        Public Shared Sub GenerateIntersliceLocations(ByRef SL() As SlopeSlice, ByVal DR_Side As Integer)
            If SL Is Nothing Then Exit Sub
            Dim N As Integer = SL.GetUpperBound(0)
            If DR_Side <= 0 Then
                For i As Integer = 0 To N
                    SL(i).IntersliceForceLocation(SL(i).ZeiL, False, DR_Side)
                    If i < N Then SL(i + 1).ZeiL = SL(i).ZeiR
                Next
            Else
                For i As Integer = N To 0 Step -1
                    SL(i).IntersliceForceLocation(SL(i).ZeiR, False, DR_Side)
                    If i > 0 Then SL(i - 1).ZeiR = SL(i).ZeiL
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
