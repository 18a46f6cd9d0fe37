' Derives the soil strength used at a point of a staged excavation section and draws polylines
' onto a chart. The SoilAt_XYZ_BASE overloads find the boring layer below the ground surface, pick
' drained or undrained strengths from the stage's undrained mode, apply anisotropy, divide
' strengths by soil-code factors and convert angles to radians last when asked. Stone-column and
' unsaturated routines then change a soil that has already been built: stone columns blend in a
' column soil by an effect ratio, and the unsaturated routines add suction cohesion. That suction
' comes from a saturation chain in which CalculateSaturationAtElevation chooses surface, SWCC or
' blended saturation from the water table, the residual elevation read from the stage's SWCCline
' and the infiltration depth.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DeepWallSolver
Imports DEEPEX2014.MOD_GeomUtils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_TriangularModels

Namespace DEEPEX2014
Partial Module ModMain
    ''' <summary>
    ''' Blends a stone-column soil into MySL when the point (x, z) lies inside a column that is
    ''' active at stage MyN. Only the first matching column with a usable soil index is applied,
    ''' because the sub exits right after the mix, so overlapping columns do not stack.
    ''' </summary>
    Public Sub AdjustSoilForStoneColumns(ByRef MyN As Integer, ByRef MySL As Soil, ByRef x As Double, ByRef z As Double, ByRef DS As DesignSection, ByRef ST As Stage, ByRef tempUserCode As General_SoilCode, ByRef UseSlopeCodeB As Boolean, ByRef SL As SlopeSearch, ByRef SLS As List(Of Soil), ByRef UseRadians As Boolean)
        For Each SC As StoneColumn In DS.StoneColumns
            If SC.MyZone.GetActiveState(MyN) Then
                If x >= SC.MyZone.xMin And x <= SC.MyZone.Xmax Then
                    ' The vertical band runs from the column's top SC.z down to SC.z - SC.L. For
                    ' example, z = 4 is inside a column with SC.z = 5 and L = 3, which covers 2 to
                    ' 5.
                    If z >= SC.z - SC.L And z <= SC.z Then
                        Dim TempSL As New Soil(False)
                        Dim soilIndex As Integer = SC.MyZone.GetSoilIndexAtStage(MyN, 1.0)
                        ' An index below 1 means the zone gives no soil at this stage, so the loop
                        ' moves on to the next column instead of exiting.
                        If soilIndex >= 1 Then
                            ' The column soil is copied into a fresh TempSL so that the soil-code
                            ' factors applied next change only the copy and never the shared entry
                            ' in SLS.
                            SLS(soilIndex).CopyTo(TempSL, False, False)
                            SoilAdjustForSoilCode(TempSL, ST, SL, UseSlopeCodeB, tempUserCode, UseRadians)
                            ' The factored column soil is mixed into MySL in place using the
                            ' column's effect ratio, with both angle-unit flags set from
                            ' UseRadians.
                            Soil.AdjustSoilsMix(MySL, TempSL, SC.ReturnEffectRatio(), UseRadians, UseRadians, True)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds suction-induced cohesion to MySL for a point above the water table at stage MyN. The
    ''' point is skipped below the water table, where the water table reaches the surface, for soil
    ''' type 5, for type 1 soil with zero friction, for soils without unsaturated parameters, and
    ''' when no unsaturated results or SWCCline value exist at x.
    ''' </summary>
    Public Sub AdjustSoilForUnsaturatedBehavior(ByRef MyN As Integer, ByRef MySL As Soil, ByRef x As Double, ByRef z As Double, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef UseSlopeCodeB As Boolean, ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep)
        ' Get water elevation and surface elevation at this location
        Dim WaterEL As Double = Water_EL(MyN, x, DS, 0, DS.Staging(0).S(MyN))

        ' Skip if at or below the water table, or if the water table is at or above the surface
        If z <= WaterEL Then Exit Sub
        ' The surface elevation is read only after the water test has passed, so points below the
        ' water table skip the surface lookup.
        Dim SurfaceEL As Double = Y_SurfaceGeneral(MyN, x, DS, P3)
        If WaterEL >= SurfaceEL Then Exit Sub

        ' Skip for soil types without suction effects
        If MySL.SoilType = 5 Then Exit Sub
        If MySL.SoilType = 1 Then
            If MySL.FR = 0 Then Exit Sub
        End If

        ' Check if soil has unsaturated parameters
        If Not MySL.HasUnsatParameters Then Exit Sub

        ' Get unsaturated results for this stage to find residual elevation
        Dim UnsatResult As UnsaturatedResults = UnsaturatedResults.ReturnFromStageNumber(MyN, DS.UnsatResults)
        If UnsatResult Is Nothing Then Exit Sub

        ' Get the backfill residual elevation from SWCCline at this X location
        Dim ResidualEL As Double
        ' Find_VALatX returns False when the SWCCline gives no value at this x, and the point then
        ' gets no suction cohesion.
        If Not Mod_Math.Find_VALatX(UnsatResult.SWCCline, x, ResidualEL, 0) Then Exit Sub

        ' Initialize saturation for this layer
        Dim Sw As Double = 0.0
        Dim UnsatSettings As UnsaturatedAnalysisSettings = DS.Staging(0).S(MyN).UnsatSettings
        Dim gw As Double = DS.Water(0).g
        ' Unit weight of water is scaled by 0.001 for UnitSystem 1, so that suction = height above
        ' water × gw stays in the units the SWCC expects.
        If DS.ProjectInfo.UnitSystem = 1 Then gw *= 0.001

        ' Above the residual elevation the soil is taken at its residual saturation Sres. At or
        ' below it the full elevation-based rule is used.
        If z > ResidualEL Then
            ' In completed backfill zone - use Sres
            Sw = MySL.UnsatValues.Sres
        Else
            ' In layer zone - use blended saturation method
            Sw = CalculateSaturationAtElevation(z, WaterEL, ResidualEL, SurfaceEL, MySL, UnsatSettings, gw)
        End If


        ' Calculate suction-based cohesion only if partially unsaturated (Sw < 1.0)
        Dim InducedSuction As Double = 0.0
        If Sw < 1.0 Then
            InducedSuction = MySL.UnsatValues.CalculateSuctionForSaturation(Sw)
            ' The global MaxSuctionCutoff always caps suction. The per-soil MaxSuctionLimit caps
            ' it further only when it is positive, so a value of 0 means no extra limit.
            InducedSuction = Math.Min(InducedSuction, UnsatSettings.MaxSuctionCutoff)
            If MySL.UnsatValues.MaxSuctionLimit > 0 Then
                InducedSuction = Math.Min(InducedSuction, MySL.UnsatValues.MaxSuctionLimit)
            End If
        Else
            ' Sw >= 1.0 means fully saturated (no suction effect)
            Exit Sub
        End If

        If InducedSuction > 0 Then
            Dim PhiB As Double = MySL.UnsatValues.PhiB * PI / 180.0
            ' Cohesion gain is suction × tan(PhiB), with PhiB given in degrees. For example,
            ' suction 20 with PhiB 15° gives 20 × 0.268 = 5.36.
            Dim Suction_Cohesion As Double = InducedSuction * Math.Tan(PhiB)
            Dim LF_C As Double = 1.0

            ' Check for soil code factor like other AdjustSoilForCode functions
            If MySL.UseInVariation And DS.Staging(0).S(MyN).SoilCode_Use Then
                LF_C = tempUserCode.S(0).F_C
                If UseSlopeCodeB Then
                    LF_C = SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_C
                End If
                Suction_Cohesion *= (1.0 / LF_C)
            End If

            MySL.c += Suction_Cohesion
        End If
    End Sub
    ''' <summary>
    ''' Does the spring version of AdjustSoilForUnsaturatedBehavior. It uses the water and surface
    ''' elevations and the cohesion factor LF_C given by the caller, and adds the suction cohesion
    ''' to the spring's cohesion for stage MyN only.
    ''' </summary>
    Public Sub AdjustSoilSpringForUnsaturatedBehavior(ByRef MyN As Integer, ByRef x As Double, ByRef z As Double, ByRef DS As DesignSection, ByRef LF_C As Double, ByRef UseSlopeCodeB As Boolean, ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep, ByRef sp As SoilSpring, ByRef ELwater As Double, ByRef ELsur As Double)

        If z <= ELwater Then Exit Sub
        If ELwater >= ELsur Then Exit Sub

        ' The soil comes from the project soil list through the index the spring records for this
        ' stage, not from a soil built by SoilAt_XYZ_BASE.
        Dim MySL As Soil = P3.Soils(sp.SoilIndex(MyN))

        ' Skip for soil types without suction effects
        If MySL.SoilType = 5 Then Exit Sub
        If MySL.SoilType = 1 Then
            If MySL.FR = 0 Then Exit Sub
        End If

        ' Check if soil has unsaturated parameters
        If Not MySL.HasUnsatParameters Then Exit Sub

        ' Get unsaturated results for this stage to find residual elevation
        Dim UnsatResult As UnsaturatedResults = UnsaturatedResults.ReturnFromStageNumber(MyN, DS.UnsatResults)
        If UnsatResult Is Nothing Then Exit Sub

        ' Get the backfill residual elevation from SWCCline at this X location
        Dim ResidualEL As Double
        If Not Mod_Math.Find_VALatX(UnsatResult.SWCCline, x, ResidualEL, 0) Then Exit Sub

        ' Initialize saturation and suction for this layer
        Dim Sw As Double = 0.0
        Dim InducedSuction As Double = 0.0

        Dim UnsatSettings As UnsaturatedAnalysisSettings = DS.Staging(0).S(MyN).UnsatSettings
        Dim gw As Double = DS.Water(0).g
        If DS.ProjectInfo.UnitSystem = 1 Then gw *= 0.001

        If z > ResidualEL Then
            ' In completed backfill zone - use Sres
            Sw = MySL.UnsatValues.Sres
        Else
            ' In layer zone - use blended saturation method
            Sw = CalculateSaturationAtElevation(z, ELwater, ResidualEL, ELsur, MySL, UnsatSettings, gw)
        End If


        ' Calculate suction-based cohesion only if partially unsaturated (Sw < 1.0)
        If Sw < 1.0 Then
            InducedSuction = MySL.UnsatValues.CalculateSuctionForSaturation(Sw)
            InducedSuction = Math.Min(InducedSuction, UnsatSettings.MaxSuctionCutoff)
            If MySL.UnsatValues.MaxSuctionLimit > 0 Then
                InducedSuction = Math.Min(InducedSuction, MySL.UnsatValues.MaxSuctionLimit)
            End If
        Else
            ' Sw >= 1.0 means fully saturated (no suction effect)
            Exit Sub
        End If

        If InducedSuction > 0 Then
            Dim PhiB As Double = MySL.UnsatValues.PhiB * PI / 180.0
            Dim Suction_Cohesion As Double = InducedSuction * Math.Tan(PhiB)
            ' The caller's LF_C is applied whenever the soil takes part in variation, with no
            ' check of the stage's SoilCode_Use flag here.
            If MySL.UseInVariation Then
                Suction_Cohesion *= (1.0 / LF_C)
            End If

            sp.c(MyN) += Suction_Cohesion
        End If
    End Sub

    ''' <summary>
    ''' Returns the degree of saturation (1.0 = saturated) at elevation z. Points at or below the
    ''' water table return 1. Points at or above the surface return the surface value at zero depth,
    ''' because surfaceElev is passed as both elevation and ground. Points in between go to SWCC,
    ''' surface or blended saturation.
    ''' </summary>
    Public Function CalculateSaturationAtElevation(z As Double, waterElev As Double, residualElev As Double, surfaceElev As Double, soil As Soil, settings As UnsaturatedAnalysisSettings, ByRef gw As Double) As Double
        ' Below WT is always 100% saturated
        If z <= waterElev Then Return 1.0

        ' At or above surface, use surface saturation logic (handles User-Defined conversion)
        If z >= surfaceElev Then Return GetSurfaceSaturation(surfaceElev, surfaceElev, settings, soil.UnsatValues)

        ' Infiltration zone is from surface to (surfaceElev - InfiltrationDepth)
        Dim infilElev As Double = surfaceElev - settings.InfiltrationDepth
        ' An infiltration zone reaches the residual elevation only when that elevation lies within
        ' InfiltrationDepth of the surface. For example, with surface 10 and depth 2 (infilElev
        ' 8), a residual at 9 blends and a residual at 7 does not.
        Dim InfiltrationZoneExists As Boolean = residualElev > infilElev

        ' No infiltration zone reaching the residual elevation
        If (Not InfiltrationZoneExists) Then
            ' Without such a zone the profile splits at the residual elevation: surface saturation
            ' above it and SWCC saturation below it.
            If z > residualElev Then
                ' Above residual elevation - use surface saturation
                Return GetSurfaceSaturation(z, surfaceElev, settings, soil.UnsatValues)
            Else
                ' Below residual elevation - use SWCC saturation
                Return GetSWCCSaturation(z, waterElev, soil, settings, gw)
            End If
        Else
            ' Infiltration zone extends into this elevation
            Return CalculateBlendedSaturation(z, waterElev, residualElev, surfaceElev, soil, settings, gw)
        End If
    End Function

    ''' <summary>
    ''' Moves saturation from the SWCC value at the residual elevation toward the surface value as z
    ''' rises. At or below the residual elevation only the SWCC value is returned.
    ''' </summary>
    Public Function CalculateBlendedSaturation(z As Double, waterElev As Double, residualElev As Double, surfaceElev As Double, soil As Soil, settings As UnsaturatedAnalysisSettings, ByRef gw As Double) As Double
        ' With a decay constant of 3, the surface weight at the ground surface reaches 1 - e^-3 ≈
        ' 0.95, never a full 1.
        Dim DecayConstant As Double = 3.0

        ' Calculate components
        Dim swcc_saturation As Double = GetSWCCSaturation(z, waterElev, soil, settings, gw)
        Dim surface_saturation As Double = GetSurfaceSaturation(z, surfaceElev, settings, soil.UnsatValues)

        ' Calculate blending ratio
        ' Below residualElev: Pure SWCC (infiltration ratio = 0)
        ' Above residualElev: Blend increases from 0 at residual towards 1 at surface
        If z <= residualElev Then Return swcc_saturation

        ' When this is called from CalculateSaturationAtElevation, z lies strictly between the
        ' residual elevation and the surface, so the denominator is positive. The clamp keeps the
        ' ratio inside 0 to 1 for any other caller.
        Dim relativeDepth As Double = (z - residualElev) / (surfaceElev - residualElev)
        relativeDepth = Math.Max(0.0, Math.Min(1.0, relativeDepth))

        ' Calculate infiltration ratio with exponential decay
        ' When relativeDepth = 0 (at residual): infiltrationRatio = 0
        ' When relativeDepth = 1 (at surface): infiltrationRatio near 1
        Dim infiltrationRatio As Double = 1.0 - Math.Exp(-DecayConstant * relativeDepth)

        ' Blend the two saturations
        Dim blendedSaturation As Double = (1.0 - infiltrationRatio) * swcc_saturation + infiltrationRatio * surface_saturation

        ' Worked case: with relativeDepth 0.5 the surface weight is 1 - e^-1.5 ≈ 0.777. An SWCC
        ' saturation of 0.8 and a surface saturation of 0.3 then blend to 0.223 × 0.8 + 0.777 ×
        ' 0.3 ≈ 0.41.
        Return blendedSaturation
    End Function

    Public Function GetSWCCSaturation(z As Double, waterElev As Double, soil As Soil, settings As UnsaturatedAnalysisSettings, ByRef gw As Double) As Double
        ' The fallback drops saturation by 0.1 per unit of height above the water table and never
        ' goes below Sres. For example, 3 above the water gives 0.7.
        If Not soil.HasUnsatParameters Then
            ' No unsaturated parameters - use simple default
            Return Math.Max(soil.UnsatValues.Sres, 1.0 - 0.1 * (z - waterElev))
        End If

        ' Suction is the hydrostatic value for the height above the water table. For example, 3 ×
        ' 9.81 = 29.43, which is then capped by MaxSuctionCutoff before the SWCC is applied.
        Dim suction As Double = (z - waterElev) * gw

        ' Apply maximum suction cutoff
        suction = Math.Min(suction, settings.MaxSuctionCutoff)

        ' Calculate saturation from SWCC
        Return soil.UnsatValues.CalculateSaturation(suction)
    End Function
    ''' <summary>
    ''' Gives the saturation near the ground surface according to the stage's infiltration mode.
    ''' Unknown modes fall back to Sres.
    ''' </summary>
    Private Function GetSurfaceSaturation(elevation As Double, groundElev As Double, settings As UnsaturatedAnalysisSettings, unsatParams As UnsatParameters) As Double
        Select Case settings.SurfaceInfiltrationMode
            Case SurfaceInfiltrationModeType.SoilResidual
                Return unsatParams.Sres

            Case SurfaceInfiltrationModeType.UserDefined
                ' Existing logic for user-defined down-gradient parameters
                Dim depthBelowSurface As Double = groundElev - elevation
                ' At or above the ground the user's surface saturation applies directly. Testing
                ' this before the depth ratio, together with the Sres return for depth ≥
                ' InfiltrationDepth, means a zero InfiltrationDepth is never used as a divisor.
                If depthBelowSurface <= 0 Then Return settings.SurfaceSaturation
                If depthBelowSurface >= settings.InfiltrationDepth Then Return unsatParams.Sres

                ' Linear interpolation from SurfaceSaturation at the ground to Sres at
                ' InfiltrationDepth. For example, 0.9 at the surface, Sres 0.2 and depth 1 of 2
                ' give 0.9 + (0.2 - 0.9) × 0.5 = 0.55.
                Dim relativeDepth As Double = depthBelowSurface / settings.InfiltrationDepth
                Return settings.SurfaceSaturation + (unsatParams.Sres - settings.SurfaceSaturation) * relativeDepth

            Case SurfaceInfiltrationModeType.SWCCIntersection
                ' Create modified user-defined settings, then use existing UserDefined logic
                Dim modifiedSettings As UnsaturatedAnalysisSettings = CreateUserDefinedSettings(settings, unsatParams)
                Return GetSurfaceSaturation(elevation, groundElev, modifiedSettings, unsatParams)

            Case Else
                Return unsatParams.Sres
        End Select
    End Function
    ''' <summary>
    ''' Builds a UserDefined version of the settings for SWCCIntersection mode. The changes are made
    ''' on the object returned by Clone, not on originalSettings.
    ''' </summary>
    Private Function CreateUserDefinedSettings(originalSettings As UnsaturatedAnalysisSettings, unsatParams As UnsatParameters) As UnsaturatedAnalysisSettings

        ' Clone original settings
        Dim userSettings As UnsaturatedAnalysisSettings = originalSettings.Clone()

        ' Switch to user-defined mode; surface saturation is the larger of Sres and 0.3
        userSettings.SurfaceInfiltrationMode = SurfaceInfiltrationModeType.UserDefined
        ' The surface saturation is the soil's residual saturation, raised to 0.3 when Sres is
        ' lower.
        userSettings.SurfaceSaturation = Math.Max(unsatParams.Sres, 0.3)

        Return userSettings
    End Function

    ''' <summary>
    ''' Draws the polyline PT, given in model coordinates, as one GraphicsPath on g with MyPen.
    ''' </summary>
    Public Sub DrawLinePath(ByRef g As Graphics, Xo As Integer, Zo As Integer, ByRef MyG As GraphSetting, ByRef MyPen As Pen, ByRef PT As List(Of PointF))


        ' Any error, including an empty PT whose PT(0) throws, jumps to L0, so the path is still
        ' disposed and nothing is drawn.
        On Error GoTo L0

        Dim i As Integer, j As Integer

        Dim MyP As New GraphicsPath

        j = PT.Count - 1

        ' Model x maps to pixels as Xo + (x - Xmin) × ScaleX. For example, Xo 10, Xmin 0, ScaleX 2
        ' and x 5 give 20.
        Dim X As Integer = CInt(Xo + (PT(0).X - MyG.Xmin) * MyG.ScaleX)
        Dim XInew As Integer
        ' Elevation is flipped so that higher values plot higher on screen. For example, Zo 10,
        ' Ymax 100, ScaleY 2 and y 90 give 10 + 10 × 2 = 30.
        Dim Z As Integer = CInt(Zo + (MyG.Ymax - PT(0).Y) * MyG.ScaleY)
        Dim ZInew As Integer


        For i = 1 To j Step 1

            XInew = CInt(Xo + (PT(i).X - MyG.Xmin) * MyG.ScaleX)
            ZInew = CInt(Zo + (MyG.Ymax - PT(i).Y) * MyG.ScaleY)

            ' A step that stays in the same pixel column is not added. The current point still
            ' advances, so the next AddLine, which GraphicsPath joins to the previous segment's
            ' end, covers it; only a final such step is lost.
            If XInew <> X Then
                MyP.AddLine(X, Z, XInew, ZInew)
            End If


            X = XInew
            Z = ZInew

        Next

        g.DrawPath(MyPen, MyP)


L0:
        ' The path is disposed on both the normal and the error route, since execution falls
        ' through to L0 after drawing.
        If MyP IsNot Nothing Then MyP.Dispose()


    End Sub
    ''' <summary>
    ''' Sets MyVAL's c and FR from SL according to an integer undrained mode, for SoilType 1 only.
    ''' Mode 0 keeps the drained values, 1 uses Su with zero friction, 2 does the same only for
    ''' soils flagged IsUndrained, and 3 uses FRu with Su. Any other mode or soil type leaves MyVAL
    ''' unchanged.
    ''' </summary>
    Public Sub AdjustSoilForUndrainedState(ByRef UndrainedAnalysis As Integer, ByRef SL As Soil, ByRef MyVAL As Soil)


        If SL.SoilType = 1 Then


            Select Case UndrainedAnalysis
                Case 0
                    MyVAL.c = SL.c
                    MyVAL.FR = SL.FR
                Case 1
                    MyVAL.FR = 0
                    MyVAL.c = SL.Su
                Case 2
                    If SL.IsUndrained Then
                        MyVAL.FR = 0
                        MyVAL.c = SL.Su
                    End If
                Case 3
                    MyVAL.FR = SL.FRu
                    MyVAL.c = SL.Su


            End Select
        End If

    End Sub
    ''' <summary>
    ''' Returns the soil at (X, Z) for stage MyN taken from boring MyB. It has undrained strengths,
    ''' Su profiles, anisotropy and code factors applied, and its angles are in degrees unless
    ''' UseRadians is set. Points above the ground surface get a new soil with c, FR, gd and gt set
    ''' to zero.
    ''' </summary>
    Public Function SoilAt_XYZ_BASE(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseRadians As Boolean, ByRef UseSlopeSearchCode As Boolean, ByRef UseSoilNailMassB As Boolean, ByRef P3 As Project3D_Deep, Optional ThetaAngleRad As Double = 0.0) As Soil
        'NOTES:
        'SLICE_AT_X AND SOIL_AT_X ARE THE SAME BUT SOIL_AT_X IS COMPUTED FASTER
        Dim i As Integer, L As Integer

        Dim LF_c, LF_FR, LF_Su, LF_qs, LF_Nails As Double
        Dim MySL As New Soil(False) With {.c = 0, .FR = 0, .gd = 0, .gt = 0}

        Dim YBot As Double = Y_SurfaceGeneral(MyN, X, DS, P3)

        Dim IsUndrained As Boolean


        If Z <= YBot Then

            ' L ends at the highest-index layer whose EL is above Z, and falls back to layer 1
            ' when none is. For example, with ELs 10, 5 and 0, Z = 3 gives L = 2.
            L = 1
            For i = 1 To MyB.Nlayers()
                If (Z < MyB.MyLayers(i).EL) Then L = i
            Next i
            ' The layer soil is copied so that the factoring below never changes the shared soil
            ' list.
            MySoils(MyB.MyLayers(L).LayerIndx).CopyTo(MySL, False, False)
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then

                Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).c
                        MySL.FR = MySoils(MyB.MyLayers(L).LayerIndx).FR
                    Case UndrainedAnalysisCode.UndrainedAll
                        MySL.FR = 0
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su
                        IsUndrained = True
                    Case UndrainedAnalysisCode.Soil
                        If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                            MySL.FR = 0
                            MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su
                            IsUndrained = True
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        MySL.FR = MySoils(MyB.MyLayers(L).LayerIndx).FRu
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su

                End Select

                ' Su profiles are applied only in the two cases that set IsUndrained. The
                ' Undrained case, which keeps FRu, does not trigger them.
                If DS.SuProfileTags.Count > 0 Then
                    If IsUndrained Then
                        AdjustForSoilSuProfiles(MySL, MyB.MyLayers(L).LayerIndx, MyN, MyB, DS, Z, P3.SuProfiles)
                    End If
                End If

            End If

            ' Anisotropy runs after the drained or undrained choice, so it acts on the strengths
            ' that choice selected.
            If MySL.AnisotropyModel > 0 Then
                MySL.SetAdjustedStrength(ThetaAngleRad, True, DS.Staging(0).S(MyN).UndrainedAnalysis)
            End If

        Else
            Return MySL
        End If

        ' Single-code factoring applies when multiple codes are off and either a slope search code
        ' is used or the soil varies with the stage code switched on. Otherwise the multiple-code
        ' branch below may use tempUserCode.
        If (DS.Staging(0).S(0).UseMultipleCodes = False AndAlso UseSlopeSearchCode) OrElse (MySL.UseInVariation And DS.Staging(0).S(MyN).SoilCode_Use And DS.Staging(0).S(0).UseMultipleCodes = False) Then


            If MySL.UseInVariation And DS.Staging(0).S(MyN).SoilCode_Use And DS.Staging(0).S(0).UseMultipleCodes = False Then

                LF_qs = 1.0
                LF_FR = 1.0
                LF_Nails = 1.0
                LF_Su = 1.0
                LF_c = 1.0

                ' The stage's code case supplies the factors. Soil-nail-mass runs use the NailM
                ' variants for friction, cohesion and Su. LF_Nails divides tan(friction) and LF_qs
                ' divides PL.
                If Not UseSoilNailMassB Then
                    LF_Nails = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Fr
                    LF_c = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_C
                    LF_Su = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Su
                    LF_qs = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
                Else
                    LF_Nails = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_FrNailM
                    LF_c = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_CnailM
                    LF_Su = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_SuNailM
                    LF_qs = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
                End If

            End If


            ' A slope search code replaces the stage factors for friction, cohesion and Su with
            ' those of DS.SlopeSR(0), while LF_qs still comes from the stage code.
            If UseSlopeSearchCode Then
                LF_FR = 1.0
                LF_qs = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_PL
                If Not UseSoilNailMassB Then
                    LF_Nails = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_Fr
                    LF_c = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_C
                    LF_Su = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_Su
                Else
                    LF_Nails = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_FrNailM
                    LF_c = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_CnailM
                    LF_Su = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_SuNailM
                End If

            End If


            ' LF_FR ends up as the cohesion divisor. It is the Su factor when c holds Su and the
            ' cohesion factor when c holds the drained cohesion.
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then
                ' The cohesion factor is chosen by the undrained mode of stage MyN (S(MyN)), the
                ' same mode that chose the strengths above.
                Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        LF_FR = LF_c
                    Case UndrainedAnalysisCode.UndrainedAll
                        LF_FR = LF_Su
                    Case UndrainedAnalysisCode.Soil
                        If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                            LF_FR = LF_Su
                        Else
                            LF_FR = LF_c
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        LF_FR = LF_Su
                End Select
                ' Friction reduction divides the tangent. For example, 30° with a factor of 1.25
                ' gives atan(0.577 / 1.25) ≈ 24.8°.
                MySL.FRu = Atan(Tan(MySL.FRu * PI / 180.0) / LF_Su) * 180.0 / PI
                MySL.FRcv = Atan(Tan(MySL.FRcv * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.FRpeak = Atan(Tan(MySL.FRpeak * PI / 180.0) / LF_Nails) * 180.0 / PI

            Else
                ' For other soil types FRcv and FRpeak are both rebuilt from the factored FR, so
                ' any stored FRcv or FRpeak is replaced.
                LF_FR = LF_c
                MySL.FRcv = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.FRpeak = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI

            End If

            ' In Undrained mode FR holds FRu, so it is divided by the Su factor instead of the
            ' friction factor.
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then LF_Nails = LF_Su
            MySL.FR = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
            ' For example, c = 20 with a divisor of 1.25 becomes 16.
            MySL.c = MySL.c / LF_FR

            MySL.PL = MySL.PL / LF_qs

        Else

            ' The multiple-code route takes its factors from tempUserCode case 0. PL is not
            ' factored here.
            If (MySL.UseInVariation And DS.Staging(0).S(0).UseMultipleCodes) Then

                LF_qs = 1.0
                LF_FR = 1.0
                LF_Nails = 1.0
                LF_Su = 1.0
                LF_c = 1.0


                ' As in the single-code route, nail-mass runs switch to the NailM factor variants.
                If UseSoilNailMassB = False Then
                    LF_Nails = tempUserCode.S(0).F_Fr
                    LF_c = tempUserCode.S(0).F_C
                    LF_Su = tempUserCode.S(0).F_Su
                Else
                    LF_Nails = tempUserCode.S(0).F_FrNailM
                    LF_c = tempUserCode.S(0).F_CnailM
                    LF_Su = tempUserCode.S(0).F_SuNailM
                End If

                If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then
                    Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                        Case UndrainedAnalysisCode.Drained
                            LF_FR = LF_c
                        Case UndrainedAnalysisCode.UndrainedAll
                            LF_FR = LF_Su
                        Case UndrainedAnalysisCode.Soil
                            If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                                LF_FR = LF_Su
                            Else
                                LF_FR = LF_c
                            End If
                        Case UndrainedAnalysisCode.Undrained
                            LF_FR = LF_Su
                    End Select
                    MySL.FRu = Atan(Tan(MySL.FRu * PI / 180.0) / LF_Su) * 180.0 / PI
                    MySL.FRcv = Atan(Tan(MySL.FRcv * PI / 180.0) / LF_Nails) * 180.0 / PI
                    MySL.FRpeak = Atan(Tan(MySL.FRpeak * PI / 180.0) / LF_Nails) * 180.0 / PI

                Else
                    LF_FR = LF_c
                    MySL.FRcv = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                    MySL.FRpeak = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                End If

                If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 And DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then LF_Nails = LF_Su
                ' This is the same friction and cohesion division as the single-code route, with
                ' the divisors taken from tempUserCode.
                MySL.FR = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.c = MySL.c / LF_FR

            End If

        End If

        ' All factoring above works in degrees, so the conversion to radians happens last and
        ' covers FRu, FR, FRcv and FRpeak.
        If UseRadians Then
            MySL.FRu *= PI / 180.0
            MySL.FR *= PI / 180.0
            MySL.FRcv *= PI / 180.0
            MySL.FRpeak *= PI / 180.0
        End If

        Return MySL
    End Function
    ''' <summary>
    ''' Stage-based form of the soil lookup. It takes the stage, wall instance and slope search
    ''' directly and finds the surface with Y_Surface. It has no Su profile, nail-mass or PL
    ''' factoring, and it converts FR, FRcv and FRpeak when UseRadians is set.
    ''' </summary>
    Public Function SoilAt_XYZ_BASE(MyN As Integer, X As Double, Z As Double, ByRef MyST As Stage, ByRef MyB As Boring, ByRef MyW As WallInstance, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseRadians As Boolean, ByRef UseSlopeSearchCode As Boolean, ByRef SL As SlopeSearch, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, Optional ThetaAngleRad As Double = 0.0) As Soil
        'NOTES:
        'SLICE_AT_X AND SOIL_AT_X ARE THE SAME BUT SOIL_AT_X IS COMPUTED FASTER
        Dim i As Integer, L As Integer


        Dim LF_c, LF_FR, LF_Su, LF_Nails As Double
        ' This zero-strength soil is what goes through the code factoring when Z is above the
        ' surface.
        Dim MySL As New Soil(False) With {.c = 0, .FR = 0, .gd = 0, .gt = 0}

        ' ===========================================================================
        '   Calculate YBot
        ' ===========================================================================


        Dim YBot As Double = Y_Surface(MyN, X, MyST, MyW, P3, False)


        If Z <= YBot Then

            L = 1
            ' At or above the top layer's EL the search is skipped and layer 1 is used. Otherwise
            ' L becomes the highest-index layer with EL above Z.
            If Z >= MyB.MyLayers(1).EL Then
            Else
                For i = 0 To MyB.Nlayers()
                    If (Z < MyB.MyLayers(i).EL) Then L = i
                Next i
            End If


            MySoils(MyB.MyLayers(L).LayerIndx).CopyTo(MySL, False, False)
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then

                Select Case MyST.UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).c
                        MySL.FR = MySoils(MyB.MyLayers(L).LayerIndx).FR
                    Case UndrainedAnalysisCode.UndrainedAll
                        MySL.FR = 0
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su
                    Case UndrainedAnalysisCode.Soil
                        If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                            MySL.FR = 0
                            MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        MySL.FR = MySoils(MyB.MyLayers(L).LayerIndx).FRu
                        MySL.c = MySoils(MyB.MyLayers(L).LayerIndx).Su

                End Select
            End If

            ' Anisotropy uses the stage's own undrained mode, applied to the strengths chosen
            ' above.
            If MySL.AnisotropyModel > 0 Then
                MySL.SetAdjustedStrength(ThetaAngleRad, True, MyST.UndrainedAnalysis)
            End If


        End If

        ' Factors come from the stage's code when the soil varies and multiple codes are off. A
        ' slope search then replaces them with the SlopeSearch's own code case.
        If (MyST.UseMultipleCodes = False AndAlso UseSlopeSearchCode) OrElse (MySL.UseInVariation And MyST.SoilCode_Use And MyST.UseMultipleCodes = False) Then

            If MySL.UseInVariation And MyST.SoilCode_Use And MyST.UseMultipleCodes = False Then

                LF_FR = 1.0
                LF_Nails = 1.0
                LF_Su = 1.0
                LF_c = 1.0

                LF_Nails = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr
                LF_c = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C
                LF_Su = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su

            End If

            If UseSlopeSearchCode Then
                LF_FR = 1.0
                LF_Nails = SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_Fr
                LF_c = SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_C
                LF_Su = SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).F_Su
            End If


            ' The choice of cohesion divisor matches the undrained mode that set c above: the Su
            ' factor for Su-based cohesion and the cohesion factor otherwise.
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then
                Select Case MyST.UndrainedAnalysis
                    Case UndrainedAnalysisCode.Drained
                        LF_FR = LF_c
                    Case UndrainedAnalysisCode.UndrainedAll
                        LF_FR = LF_Su
                    Case UndrainedAnalysisCode.Soil
                        If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                            LF_FR = LF_Su
                        Else
                            LF_FR = LF_c
                        End If
                    Case UndrainedAnalysisCode.Undrained
                        LF_FR = LF_Su
                End Select
                MySL.FRu = Atan(Tan(MySL.FRu * PI / 180.0) / LF_Su) * 180.0 / PI
                MySL.FRcv = Atan(Tan(MySL.FRcv * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.FRpeak = Atan(Tan(MySL.FRpeak * PI / 180.0) / LF_Nails) * 180.0 / PI

            Else
                LF_FR = LF_c
                MySL.FRcv = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.FRpeak = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI

            End If

            ' In Undrained mode FR came from FRu, so it takes the Su factor.
            If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 And MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then LF_Nails = LF_Su
            MySL.FR = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
            MySL.c = MySL.c / LF_FR

        Else


            ' The multiple-code route uses tempUserCode case 0. For non-type-1 soils here FRcv and
            ' FRpeak are left unfactored.
            If MySL.UseInVariation And MyST.UseMultipleCodes Then

                LF_FR = 1.0
                LF_Nails = 1.0
                LF_Su = 1.0
                LF_c = 1.0

                LF_Nails = tempUserCode.S(0).F_Fr
                LF_c = tempUserCode.S(0).F_C
                LF_Su = tempUserCode.S(0).F_Su

                If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 Then
                    Select Case MyST.UndrainedAnalysis
                        Case UndrainedAnalysisCode.Drained
                            LF_FR = LF_c
                        Case UndrainedAnalysisCode.UndrainedAll
                            LF_FR = LF_Su
                        Case UndrainedAnalysisCode.Soil
                            If MySoils(MyB.MyLayers(L).LayerIndx).IsUndrained Then
                                LF_FR = LF_Su
                            Else
                                LF_FR = LF_c
                            End If
                        Case UndrainedAnalysisCode.Undrained
                            LF_FR = LF_Su
                    End Select
                    MySL.FRu = Atan(Tan(MySL.FRu * PI / 180.0) / LF_Su) * 180.0 / PI
                    MySL.FRcv = Atan(Tan(MySL.FRcv * PI / 180.0) / LF_Nails) * 180.0 / PI
                    MySL.FRpeak = Atan(Tan(MySL.FRpeak * PI / 180.0) / LF_Nails) * 180.0 / PI

                Else
                    LF_FR = LF_c

                End If

                If MySoils(MyB.MyLayers(L).LayerIndx).SoilType = 1 And MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then LF_Nails = LF_Su
                MySL.FR = Atan(Tan(MySL.FR * PI / 180.0) / LF_Nails) * 180.0 / PI
                MySL.c = MySL.c / LF_FR

            End If

        End If


        'Convert angles to radians if needed (most routines use degrees).
        If UseRadians Then
            MySL.FR *= PI / 180.0
            MySL.FRcv *= PI / 180.0
            MySL.FRpeak *= PI / 180.0

        End If


        ' Angles are in degrees unless UseRadians converted them just above.
        Return MySL
    End Function


End Module
End Namespace
