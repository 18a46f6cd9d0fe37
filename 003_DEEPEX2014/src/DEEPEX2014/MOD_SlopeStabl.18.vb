' Runs two kinds of limit-equilibrium slope analysis for the SlidingSurface class: a single
' tip-wedge trial with the wall's axial load added, and a scan that measures how reinforcement is
' mobilized in MSE-type walls. AnalyzeSlopeStabilityMobilizationMSE_LEM picks the flagged stages
' and hands each one to AnalyzeSlopeStabilityMobilizationMSE_LBASE. That method builds many
' circular trial surfaces from support tips out to the ground, runs each one on a fresh
' SlidingSurface, and then records each support's peak mobilization for the stage.
Imports System
Imports System.Math
Imports DeepEx2014.MOD_3D_Project
Imports Networker.Addin
Imports DeepEx2014.MOD_Footings
Imports System.Runtime.Remoting.Messaging
Imports Newtonsoft.Json
Imports OpenTK
Imports System.Web
Imports Clipper2Lib.Clipper
Imports Clipper2Lib
Imports System.Collections.Generic
Imports Elegant.Ui
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    Partial Public Class SlidingSurface
        ''' <summary>
        ''' These option flags start False on a new SlidingSurface, and the tip-wedge method only
        ''' ever switches them on, never off.
        ''' </summary>
        Public OptionIncludeWaterOnSides As Boolean
        Public OptionIncludeMomentsOnLoads As Boolean
        Public OptionCalculateExternalMoments As Boolean
        Public Act_Angle As Double
        Public Pas_Angle As Double
        ''' <summary>
        ''' Set back to 1 on every tip-wedge call, so it differs from 1 only after the nail force
        ''' correction below has run.
        ''' </summary>
        Public MP_CorrectionFactorUnblancedX As Double

        ''' <summary>
        ''' Builds the slices for one trial surface and loads them with slice weights plus one line
        ''' load for the wall's axial force. Only the nail search types go on to place nails, facing
        ''' and reinforcement and solve with Morgenstern-Price; any other type stops after the loads
        ''' are applied.
        ''' </summary>
        Public Sub AnalyzeSlopeStabilityCaseTipWedge(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer,
                                                     ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                                     ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean,
                                                     ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MOB_FACTOR_NAILS As Double, ByRef NailsAreInteresectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean, ByRef OptForceCustomSurface As Boolean,
                                                     ByRef Paxial As Double, ByRef xWall As Double, ByRef zWall As Double, ByRef p3 As Project3D_Deep)

            Dim ExamineCripplingStrength As Boolean = True
            Dim MySoil As New General_SoilCode(0)
            Dim UseSlopeCodeB_Local As Boolean


            ' Slot 0 of the local soil code holds the slope code case for this stage. The local
            ' flag is passed along with it and is what the later load and reduction calls use.
            MySoil.S(0) = ReturnSlopeCodeCase(MyN, tempUserCode, UserSoilCase1, DS, SS, UseSlopeCodeB_Local)
            Dim MOB_FACTOR_NAILS_Local As Double = MOB_FACTOR_NAILS
            Dim EnableSlopeNails_Local As Boolean = False

            MP_CorrectionFactorUnblancedX = 1.0#
            ' These flags have to be set before SetSlices, because the water-on-sides flag is
            ' passed straight into it.
            Select Case SS.Type
                Case SearchType.LoadReinforcement
                    OptionCalculateExternalMoments = True
                Case SearchType.MorgensternPriceNails, SearchType.SarmaNails
                    OptionIncludeWaterOnSides = True
                    OptionIncludeMomentsOnLoads = True
                Case SearchType.SarmaEQ
                Case SearchType.MorgensternPriceForces
                    OptionCalculateExternalMoments = True
            End Select

            ' The radius, angles and side are kept on the instance so that later calls that
            ' receive only Me can read them.
            Me.R = R
            Act_Angle = AngleAct
            Pas_Angle = AnglePas
            Me.DR_Side = DR_Side

            SetSlices(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, Windex, tempUserCode, OptionIncludeWaterOnSides,
                      Xground, Zground, UseCustomLineMode, PwedgeL, PwedgeR, AngleAct, AnglePas, CustomFailureSurface,
                      UseSlopeCodeB, False, 1.0R,
                      OptForceCustomSurface, ExamineCripplingStrength, p3, False)

            Dim LoadCase As Integer = 0

            ' Slice loads are worked out for load case 0, inside the out-of-plane limits
            ' YlimMIN/YlimMax that this instance already holds.
            Qy_Slice(MyN, YlimMIN, YlimMax, Me, SS, DS, MySoil, DR_Side, LoadCase, False, 1.0#,
                     UseSlopeCodeB_Local, SLP, p3)


            Dim MyLL As New LineLoad

            ' The line load's arrays are sized by stage number. Only index MyN is filled, so the
            ' axial force acts only in this stage.
            Call RedimLineLoad(MyLL, MyN)

            MyLL.IsActive(MyN) = True
            MyLL.Pz(MyN) = Paxial
            MyLL.X = xWall
            MyLL.Z(MyN) = zWall
            ' Applies Paxial as a vertical force at the wall point (xWall, zWall), with a factor
            ' of 1.
            Qy_LineLoad(MyN, MyLL, DS, Me, 1.0, p3)

            Select Case SS.Type

                Case SearchType.MorgensternPriceNails, SearchType.SarmaNails

                    If SS.Type = SearchType.MorgensternPriceNails Then
                        EnableSlopeNails_Local = True
                    End If

                    ' Water moments are worked out before the nail forces and moments are placed
                    ' on the slices.
                    MP_CalculateMXwater(Me)


                    ' In the available-shear mode, earlier mobilized-shear results are cleared
                    ' first, then filled, then evaluated, in that order.
                    If SS.UseAvailableNailShearMethod Then
                        MP_ResetMobShearResults(Me)
                        MP_PlaceSoilNailFxFyMXY_MobilizedShear(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, MOB_FACTOR_NAILS, NailsAreInteresectedB, p3)
                        MP_MobShearCalculate(Me)
                    Else
                        MP_PlaceSoilNailFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, MOB_FACTOR_NAILS, NailsAreInteresectedB, p3)
                    End If

                    MP_PlaceSoilNailFacingFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS)

                    MP_PlaceSoilReinforcementsFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, p3, UseSlopeCodeB)

                    ' Adds the horizontal forces and moments from line loads, surcharges and
                    ' footings, clipped to the y3Dmin to y3Dmax band.
                    MP_LoadsAddQX_MFX_TipWedgeAnalysis(MyN, DR_Side, DS.LineLoads, DS.Surcharges, Slices, DS, MySoil, UseSlopeCodeB_Local, 0, SLP, y3Dmin, y3Dmax, p3.Footings, p3)


                    ' Slice base strengths are reduced for the combined factor of safety before
                    ' solving, so the solver works on reduced parameters.
                    ReduceSliceBaseParametersForCombinationFS_RES(Slices, DS, MyN, tempUserCode, UseSlopeCodeB_Local, MySoil)

                    ' For SarmaNails this same solver is also used, but EnableSlopeNails_Local
                    ' stays False.
                    Slope_MorgensternPrice(MyN, DS, Me, SS,
                                           MyB, DR_Side, SLP, YlimMIN, YlimMax,
                                           DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, EnableSlopeNails_Local)

                    If SS.UseAvailableNailShearMethod = False Then

                        ' The correction is applied only when a rotational factor of safety exists
                        ' and the search asks for nail force corrections. The factor is found with
                        ' a 0.05 tolerance and scales FSrot directly.
                        If FSrotExists And SS.MP_ApplyForceCorrectionsForNails Then
                            MP_CorrectionFactorUnblancedX = CorrectionRebalanceSliceForceBalanceX(Slices, 0.05, DS.ProjectInfo)
                            FSrot *= MP_CorrectionFactorUnblancedX
                        End If

                    End If


            End Select

        End Sub


        ''' <summary>
        ''' Entry point for the MSE mobilization scan. Each stage flagged in the stage-0 settings
        ''' gets one LBASE pass.
        ''' </summary>
        Public Shared Sub AnalyzeSlopeStabilityMobilizationMSE_LEM(ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep,
                                                                   ByRef tempUserCode As General_SoilCode, ByRef UserSoilCodeIndex As Integer)

            ' Nothing is done, not even clearing old results, when there are no reinforcement
            ' supports or MSE is turned off.
            If DS.HasSoilReinforcementSupports = False Then Return

            If EnableMSE = False Then Return

            ' Stored searches from earlier runs are cleared once here, before every stage is
            ' scanned again.
            DS.Results.MSE_LEM_Searches.Clear()
            Dim Nst As Integer = DS.GetNumberOfStages()

            ' The loop runs from stage 0 to Nst inclusive.
            For i As Integer = 0 To Nst
                If DS.Staging(0).S(i).MSE_ExamineLEMmobilization = True Then
                    SlidingSurface.AnalyzeSlopeStabilityMobilizationMSE_LBASE(DS, MyB, MySoils, P3, tempUserCode, UserSoilCodeIndex, i)
                End If
            Next


        End Sub

        ''' <summary>
        ''' For one stage, fans circular trial surfaces from each support tip out to points on the
        ''' ground, on the side the wall faces. Each trial runs through
        ''' AnalyzeSlopeStabilityCaseMSE_LE with the stage's minimum required FS, and each support's
        ''' peak MobLE is kept afterwards.
        ''' </summary>
        Public Shared Sub AnalyzeSlopeStabilityMobilizationMSE_LBASE(ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep,
                                                                   ByRef tempUserCode As General_SoilCode, ByRef UserSoilCodeIndex As Integer, ByRef MyN As Integer)

            ' Only supports of these three module types are included. The elevation limit of
            ' -100000 puts in practice no limit on depth.
            Dim SurvivingSupportModuleTypes As New List(Of Integer)
            SurvivingSupportModuleTypes.Add(SupportModuleType.Wall_StripReinfLEM_Elev)
            SurvivingSupportModuleTypes.Add(SupportModuleType.Wall_SoilNail_Elev)
            SurvivingSupportModuleTypes.Add(SupportModuleType.WallLoadReinforcement)
            Dim SupportsToMoblize As New List(Of Integer)

            SupportsToMoblize = DS.ReturnSupportListAboveElevation(-100000, SurvivingSupportModuleTypes, MyN)
            If SupportsToMoblize.Count = 0 Then Exit Sub


            Dim MSE_LEM_Mob As New MSE_LEM_MobResultsHolder
            MSE_LEM_Mob.MyN = MyN

            Dim FScode As Integer = UserSoilCodeIndex
            ' The stage's required FS is passed to every trial below.
            Dim MinimumRequiredFS As Double = DS.Staging(0).S(MyN).MSE_LEMmob_FS
            Dim lastSupportIndex As Integer = SupportsToMoblize.Count - 1
            ' WallDR_Side holds the DR_Side of the last listed support's wall. Its
            ' sign picks the side being searched and the direction of the X scan.
            Dim WallDR_Side As Integer = DS.Staging(DS.Supports(SupportsToMoblize(lastSupportIndex)).WallIndex).S(MyN).DR_Side

            'Define out of plane 
            Dim TempSlidingSurface = New SlidingSurface()
            ' A throwaway surface is used only to work out the out-of-plane limits, which every
            ' trial then shares.
            TempSlidingSurface.SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, DS.SlopeSR(0), P3)
            Dim y2Dmin As Double = TempSlidingSurface.YlimMIN
            Dim y2Dmax As Double = TempSlidingSurface.YlimMax

            Dim Xground(), Zground() As Double
            SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)

            Dim LastSupportIndex2 As Integer = SupportsToMoblize.Count - 1
            Dim FirstSupportX As Double = DS.Supports(SupportsToMoblize(0)).X
            Dim MostLEx As Double = FirstSupportX
            Dim MostREX As Double = FirstSupportX
            ' Wall height runs from the top of the first support's wall to the active bottom of
            ' the last support's wall, and is used to set how far the scan reaches.
            Dim WLtop As Double = DS.Staging(DS.Supports(SupportsToMoblize(0)).WallIndex).S(MyN).WallTopActive
            Dim WLBOT As Double = DS.Staging(DS.Supports(SupportsToMoblize(LastSupportIndex2)).WallIndex).S(MyN).WallBottomActive
            ' Both the start point and the end point of each support widen the X range, so long
            ' reinforcement sets how far the range goes.
            For Each SIndex In SupportsToMoblize
                MostLEx = Min(MostLEx, DS.Supports(SIndex).X)
                MostREX = Max(MostREX, DS.Supports(SIndex).X)
                MostLEx = Min(MostLEx, DS.Supports(SIndex).GetEndPoint.X)
                MostREX = Max(MostREX, DS.Supports(SIndex).GetEndPoint.X)
            Next
            Dim hhh As Double = 0.5

            ' The scan step is 0.5, or 0.25 for unit systems listed after Feet_kips_klf.
            If DS.ProjectInfo.UnitSystem > UnitsType.Feet_kips_klf Then hhh = 0.25

            ' The scan ends one wall height past the reinforcement on the search side. For
            ' example, MostREX = 20, WLtop = 10 and WLBOT = -5 give BeyondX = 35 for a right-side
            ' wall.
            Dim BeyondX As Double
            If WallDR_Side <= 0 Then
                BeyondX = MostLEx - (WLtop - WLBOT)
            Else
                BeyondX = MostREX + (WLtop - WLBOT)
            End If

            ' A copy of the project search is forced to a single exact-radius tip wedge, with the
            ' active/passive, block, user-surface and radii-point options off. Only the centre,
            ' radius and DX change from trial to trial.
            Dim SearchSingleR = New SlopeSearch
            CopySlopeSearch(DS.SlopeSR(0), SearchSingleR, True)
            With SearchSingleR
                .Type = SearchType.TipWedge
                .IncludeAct = False
                .IncludePas = False
                .UseExactRadius = True
                .UseSingleRadius = True
                .UseBlockAnalysis = False
                .UseUserSurface = False
                .UseRadiiPoints = False
            End With

            Dim UseMidPoint As Boolean = DS.Staging(0).S(MyN).MSE_LEMmob_UseMidPoint

            Dim SearchID As Integer = -1


            ' Each ground point is tried three times, with a circle bulge of 2.5%, 5% or 10% of
            ' the smaller of the chord's width and height.
            Dim X_Deltas As New List(Of Double)
            X_Deltas.Add(0.0250)
            X_Deltas.Add(0.05)
            X_Deltas.Add(0.1)


            For k = 0 To LastSupportIndex2


                Dim S = DS.Supports(SupportsToMoblize(k))
                Dim MaxWallDepth As Double = DS.Staging(S.WallIndex).S(MyN).WallBottomActive

                ' Tip point: for the last support it is the support's own X at the wall's active
                ' bottom.
                Dim Xplot = S.X
                Dim WIndex = S.WallIndex
                ' For any other support, the tip moves to the next support, 0.01 below its Z. With
                ' the midpoint option, and both supports on the same wall, the tip is halfway
                ' between the two supports instead.
                If k < LastSupportIndex2 Then

                    Dim S2 = DS.Supports(SupportsToMoblize(k + 1))

                    MaxWallDepth = S2.Z + 0.01

                    Xplot = S2.X

                    If UseMidPoint Then
                        If S2.WallIndex = S.WallIndex Then
                            Xplot = 0.5 * (S.X + S2.X)
                            MaxWallDepth = 0.5 * (S.Z + S2.Z)
                        End If
                    End If

                    WIndex = S2.WallIndex
                Else
                    k = LastSupportIndex2
                End If

                ' This starting value is always replaced by one of the two branches below.
                Dim XstartA As Double = Xplot + hhh

                ' The scan starts just past the ground edge on the search side, further out by 10%
                ' of the depth from that edge down to the tip. For example, on the right: edge X =
                ' 2, edge elevation = 10, tip = 4, hhh = 0.5 gives 2 + 0.5 + 0.6 = 3.1.
                If WallDR_Side <= 0 Then
                    Dim LSide_EL As Double = DS.Staging(WIndex).S(MyN).GetSurfaceELleft()
                    Dim Dz As Double = LSide_EL - MaxWallDepth
                    XstartA = DS.Staging(WIndex).S(MyN).GetSurfaceELleftX() - hhh - Dz * 0.1
                Else
                    Dim RSide_EL As Double = DS.Staging(WIndex).S(MyN).SurfaceR(0).Y
                    Dim Dz As Double = RSide_EL - MaxWallDepth
                    XstartA = DS.Staging(WIndex).S(MyN).SurfaceR(0).X + hhh + Dz * 0.1
                End If
                Dim XendA As Double = BeyondX

                ' The sign of the step follows WallDR_Side, so the scan moves left for left-side
                ' walls and right otherwise, toward BeyondX.
                Dim dXx As Double = WallDR_Side * hhh
                For XX As Double = XstartA To XendA Step dXx


                    For Each cDeltaR In X_Deltas

                        ' A new surface is made for each trial, so each stored search holds its
                        ' own results.
                        Dim TipWedgeSlidingSurfce = New SlidingSurface
                        TipWedgeSlidingSurfce.DR_Side = WallDR_Side

                        Dim SlopeSlpTip = New SlopePoint

                        Dim SideCode As Integer = 0
                        Dim YY As Double
                        ' Ground points that cannot be found, or that are not above the tip, give
                        ' no trial.
                        If Mod_Math.Find_VALatX(Xground, Zground, XX, YY, SideCode) Then
                            Dim Depth As Double = Max(YY - MaxWallDepth, 0)

                            If Depth > 0 Then

                                Dim RadiusPoint As New Node3D

                                ' The chord direction is turned by 90 degrees toward the side
                                ' being searched, so the third circle point bulges away from the
                                ' chord.
                                Dim DirAng As Double = FindAnglefromX(Xplot, MaxWallDepth, XX, YY)

                                If WallDR_Side <= 0 Then
                                    DirAng -= PI / 2
                                Else
                                    DirAng += PI / 2
                                End If

                                ' The third point starts at the chord midpoint. For example, tip
                                ' (0,0) and ground (10,6) give (5,3); at 5% it is moved min(10,6)
                                ' × 0.05 = 0.3 along DirAng.
                                RadiusPoint.X = 0.5 * (Xplot - XX) + XX
                                RadiusPoint.Y = YY - 0.5 * (YY - MaxWallDepth)

                                Dim Offset_X As Double = Min(Abs(XX - Xplot), Abs(YY - MaxWallDepth)) * cDeltaR

                                RadiusPoint = RadiusPoint.OffsetNode(Offset_X, DirAng, 0)
                                Dim r As Double
                                Dim Xcc As Double
                                Dim Ycc As Double
                                ' The radius is recomputed as the distance from the centre to the
                                ' tip, and any trial whose radius is NaN is skipped.
                                Circle_FindRadiusAndCenterFrom3Points(Xplot, MaxWallDepth, XX, YY,
                                                                      RadiusPoint.X, RadiusPoint.Y, r, Xcc, Ycc)
                                r = Sqrt((Xcc - Xplot) ^ 2 + (Ycc - MaxWallDepth) ^ 2)
                                If Double.IsNaN(r) = False Then

                                    SlopeSlpTip.X = Xcc
                                    SlopeSlpTip.Y = Ycc

                                    SearchSingleR.rSingle = r
                                    SearchSingleR.Xc = Xcc
                                    SearchSingleR.Yc = Ycc

                                    SearchSingleR.DX = DS.SlopeSR(0).DX
                                    ' The slice width is capped at a third of the horizontal span
                                    ' of the surface, which gives at least about three slices on
                                    ' short chords.
                                    SearchSingleR.DX = Math.Min(DS.SlopeSR(0).DX, Math.Abs(XX - Xplot) / 3)

                                    TipWedgeSlidingSurfce.DR_Side = WallDR_Side

                                    ' H and L are the elevations at the left and right ends of the
                                    ' surface: the ground point on the left for left-side walls,
                                    ' and the tip on the left otherwise.
                                    Dim H As Double = YY
                                    Dim L As Double = MaxWallDepth
                                    If WallDR_Side > 0 Then
                                        H = MaxWallDepth
                                        L = YY
                                    End If

                                    Dim UseUserSurface As Boolean = False
                                    Dim CustomFailureSurface = New SurfaceLine
                                    ' Any exception in a trial is caught and ignored, so one bad
                                    ' surface does not stop the scan.
                                    Try
                                        SearchID += 1

                                        TipWedgeSlidingSurfce.AnalyzeSlopeStabilityCaseMSE_LE(MyN, DS, tempUserCode, WallDR_Side,
                                                                                              MyB, MySoils, SearchSingleR, SlopeSlpTip,
                                                                                              r,
                                                                                              WIndex, FScode, Xground, Zground, DS.UseCustomLineMode, New Dpoint, New Dpoint,
                                                                                              0, 0, CustomFailureSurface,
                                                                                              False,
                                                                                              y2Dmin,
                                                                                              y2Dmax,
                                                                                              1.0,
                                                                                              UseUserSurface, New Dpoint, False, False, Nothing, False,
                                                                                              P3.WallSections, P3,
                                                                                              MinimumRequiredFS,
                                                                                              Math.Min(XX, Xplot),
                                                                                              H,
                                                                                              Math.Max(XX, Xplot),
                                                                                              L)

                                        ' Trial surfaces are kept only when storing is turned on,
                                        ' because each one holds a full slice set.
                                        If DS.StoreMSELEMsearches Then
                                            MSE_LEM_Mob.MSE_SlopeSearches.Add(TipWedgeSlidingSurfce)
                                        End If
                                    Catch ex As Exception
                                        Depth = Depth
                                    End Try
                                End If

                            End If
                        End If
                    Next

                Next


            Next


            ' After all trials, each support's MobLEmax is set to the peak of its MobLE values for
            ' this stage. Supports whose results cannot be read are skipped quietly.
            For Each S In SupportsToMoblize
                With DS.Supports(S)
                    Try
                        .SoilReinfResults(MyN).MobLEmax = Array_FindMax(.SoilReinfResults(MyN).MobLE)
                    Catch ex As Exception

                    End Try
                End With
            Next

            ' The holder is stored only when storing is on; otherwise only the per-support peaks
            ' remain.
            If DS.StoreMSELEMsearches Then
                DS.Results.MSE_LEM_Searches.Add(MSE_LEM_Mob)
            End If

        End Sub


    End Class


End Module
End Namespace
