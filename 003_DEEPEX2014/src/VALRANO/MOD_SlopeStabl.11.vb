Imports System.Math
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_CrossSectionGeometry
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_XYLine

Namespace DEEPEX2014

Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface


        ' Public shared function that can be called from anywhere
        Public Shared Function AskForWeakLayerSearch(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep) As Boolean
            ' First, check if weak layer examination is disabled
            If Not ExamineForWeakLayersOnClick Then
                ' This is checked first, so no soil sampling runs when examination is off.
                Return False
            End If

            ' Check if there are any weak layers
            If Not HasSoftLayers(DS, MyN, P3) Then
                Return False
            End If

            ' Get current search settings
            Dim SL As SlopeSearch = DS.ReturnSlopeSearchAssumptionsOnStage(MyN)

            ' If automatic search is disabled, suggest enabling it
            If Not SL.AUTO_Use Then
                Dim Message As String = "Weak soil layers have been detected in your design section." & vbCrLf & vbCrLf &
                                      "For optimal slope stability analysis with weak layers, automatic search should be enabled." & vbCrLf & vbCrLf &
                                      "Would you like to open the search settings to enable automatic search?"

                Dim result As MsgBoxResult = MsgBox(Message, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MyProgName + ": Weak Layer Detection")
                ' Only Yes gives True, which means the user chose to open the search settings.
                Return (result = MsgBoxResult.Yes)
            End If

            ' This is reached only with automatic search on, and the advice depends on
            ' AUTO_MultiSurface and AUTO_MultiThread.
            If SL.AUTO_MultiSurface Then
                If SL.AUTO_MultiThread Then
                    ' Settings are already well-suited, offer a review
                    Dim Message As String = "Weak soil layers detected. Your current search settings (Multi-Surface with Multi-Threading) are well-suited for analyzing slopes with weak layers." & vbCrLf & vbCrLf &
                                          "Would you like to review or adjust the search settings?"

                    Dim result As MsgBoxResult = MsgBox(Message, MsgBoxStyle.Information + MsgBoxStyle.YesNo, MyProgName + ": Weak Layer Detection")
                    Return (result = MsgBoxResult.Yes)
                Else
                    ' If multi-threading is not enabled, suggest it
                    Dim Message As String = "Weak soil layers detected. Your Multi-Surface search is good for weak layers." & vbCrLf & vbCrLf &
                                          "Consider enabling Multi-Threading for more thorough analysis." & vbCrLf & vbCrLf &
                                          "Would you like to open search settings to enable Multi-Threading?"

                    Dim result As MsgBoxResult = MsgBox(Message, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MyProgName + ": Weak Layer Detection")
                    Return (result = MsgBoxResult.Yes)
                End If
            Else
                ' If Multi-Surface is disabled and we have weak layers, we need to thoroughly warn the user
                Dim warningMessage As String = ""

                ' Get the algorithm name for the warning message
                Dim algorithmDescription As String = ""

                ' Codes 0 to 4 choose the algorithm wording, and any other code falls to the
                ' generic advice.
                Select Case SL.AutoSearchAlgorithm
                    Case 0
                        warningMessage = "Your current algorithm (Automatic Evolution) may have limitations with weak layers when Multi-Surface search is disabled."
                        algorithmDescription = "• Enable Multi-Surface search, OR" & vbCrLf &
                                         "• Switch to Simulated Annealing (Algorithm 3) or Particle Swarm (Algorithm 4)"
                    Case 1
                        warningMessage = "Genetic Evolution can work with weak layers but may miss critical failure surfaces."
                        algorithmDescription = "• Enable Multi-Surface search for better coverage, OR" & vbCrLf &
                                         "• Consider Simulated Annealing (Algorithm 3) for more thorough exploration"
                    Case 2
                        warningMessage = "Cuckoo Search is good but may benefit from additional search strategies with weak layers."
                        algorithmDescription = "• Enable Multi-Surface search, OR" & vbCrLf &
                                         "• Consider combining with Soft Layer Exploration"
                    Case 3
                        warningMessage = "Simulated Annealing is well-suited for weak layer analysis."
                        algorithmDescription = "• Consider enabling Multi-Surface search for even better coverage" & vbCrLf &
                                         "• Enable Soft Layer Exploration if available"
                    Case 4
                        warningMessage = "Particle Swarm Optimization works well with weak layers."
                        algorithmDescription = "• Consider enabling Multi-Surface search for comprehensive analysis" & vbCrLf &
                                         "• Enable Soft Layer Exploration if available"
                    Case Else
                        warningMessage = "Unknown search algorithm detected."
                        algorithmDescription = "• Recommend Simulated Annealing (Algorithm 3) or Multi-Surface search"
                End Select

                ' Add Soft Layer Exploration recommendation if it's disabled
                Dim softLayerRecommendation As String = ""
                ' The soft layer line is appended only when exploration is off, after the
                ' algorithm advice.
                If Not SL.UseSoftLayerExploration Then
                    softLayerRecommendation = vbCrLf & "Additionally, Soft Layer Exploration should be enabled for weak layer analysis."
                End If

                ' Compose the final warning message
                Dim Message As String = "WEAK SOIL LAYERS DETECTED" & vbCrLf & vbCrLf &
                                  warningMessage & vbCrLf & vbCrLf &
                                  "Recommended improvements:" & vbCrLf &
                                  algorithmDescription &
                                  softLayerRecommendation & vbCrLf & vbCrLf &
                                  "Would you like to open the search settings to optimize for weak layer analysis?"

                ' Show a more forceful warning
                Dim result As MsgBoxResult = MsgBox(Message,
                                               MsgBoxStyle.Critical + MsgBoxStyle.YesNo,
                                               MyProgName + ": Weak Layer Analysis Recommendations")

                Return (result = MsgBoxResult.Yes)
            End If
        End Function


        Public Shared Function HasSoftLayers(ByRef DS As DesignSection, ByVal MyN As Integer, ByRef P3 As Project3D_Deep) As Boolean
            Try
                ' Check if we have a valid boring selected
                If DS.BoringIndex < 0 OrElse DS.BoringIndex >= P3.Borings.Count Then
                    Return False
                End If

                ' Define what we consider as a "soft layer" (as an undrained shear strength (cu))
                Dim softLayerThreshold As Double = 35.0 ' psf or kPa depending on unit system
                ' This is 25 degrees expressed in radians.
                Dim phiThreshold As Double = 25 * PI / 180.0

                ' Convert to internal units if needed
                If DS.ProjectInfo.UnitSystem <> 2 Then ' If not internal units (PSF)
                    softLayerThreshold *= DetermineUnitConvertorStress(2, DS.ProjectInfo.UnitSystem)
                End If

                ' Get the project boundaries to limit our exploration
                Dim xLeft As Double = DS.ProjectInfo.Left - 5
                Dim xRight As Double = DS.ProjectInfo.Right + 5
                Dim yBottom As Double = DS.ProjectInfo.Bottom

                ' Calculate representative points along the slope
                Dim xMid As Double = (xLeft + xRight) / 2
                Dim yTopMid As Double = Y_SurfaceGeneral(MyN, xMid, DS, P3)
                ' This is the height from the ground at mid-width down to the project bottom, and
                ' it sets the elevations the boring returns.
                Dim totalHeight As Double = Abs(yTopMid - yBottom)

                ' We'll check at 5 points across the slope
                Dim numChecks As Integer = 5
                ' The loop runs 0 To numChecks, so six positions are sampled, including both ends.
                ' Example: Left 0 and Right 100 widen to -5 and 105, giving positions -5, 17, 39,
                ' 61, 83 and 105.
                Dim xIncrement As Double = (xRight - xLeft) / numChecks

                ' Create a code for soil lookups
                Dim tempUserCode As New General_SoilCode()

                If Not DS.UseCustomLineMode Then
                    ' Standard boring-based approach
                    Dim MyB As Boring = P3.Borings(DS.BoringIndex)

                    If MyB Is Nothing Then
                        Return False
                    End If

                    ' Get layer breakpoints for intelligent sampling
                    Dim layer_breakpoints As List(Of Double) = MyB.GenerateLayerAwareSearchElevations(yTopMid, totalHeight)

                    If layer_breakpoints.Count = 0 Then
                        Return False
                    End If

                    ' Check points across the slope
                    For i As Integer = 0 To numChecks
                        Dim xPos As Double = xLeft + i * xIncrement

                        ' Check multiple elevations within each horizontal position
                        For Each yLayer As Double In layer_breakpoints
                            Try
                                ' Skip if below the sliding depth
                                If yLayer < yBottom Then Continue For

                                ' Get the surface elevation at this X position
                                Dim yTopLocal As Double = Y_SurfaceGeneral(MyN, xPos, DS, P3)

                                ' Skip if we're above or too close to the surface
                                If yLayer > yTopLocal - 2 Then Continue For

                                ' Get the soil at this point
                                Dim S As Soil = SoilAt_XYZ(MyN, xPos, yLayer, DS, MyB, P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, Nothing, P3, 0)

                                If S IsNot Nothing Then
                                    ' Convert units if needed
                                    S.c *= DS.ProjectInfo.ConvC

                                    ' Calculate softness factor for this soil
                                    Dim softnessFactor As Double = CalculateSoftnessFactor(S, softLayerThreshold, phiThreshold)

                                    ' If we find any soil with softness score >= 0.3, consider it a potential weak layer
                                    If softnessFactor >= 0.3 Then
                                        Return True
                                    End If
                                End If
                            Catch
                                ' Skip this specific point if there's an error
                                Continue For
                            End Try
                        Next
                    Next

                Else ' Custom line mode
                    ' When in custom line mode, use cross-section at each point
                    For i As Integer = 0 To numChecks
                        Dim xPos As Double = xLeft + i * xIncrement

                        ' Get the boring at this x position
                        Dim MyB As Boring = DS.BoringAtX(xPos, MyN, P3.Soils, P3.Borings, P3, True)

                        ' Get layer breakpoints
                        Dim layer_breakpoints As List(Of Double) = MyB.GenerateLayerAwareSearchElevations(yTopMid, totalHeight)

                        If layer_breakpoints.Count = 0 Then
                            Return False
                        End If

                        ' Check multiple elevations
                        For Each yLayer As Double In layer_breakpoints
                            Try
                                ' Skip if below the sliding depth
                                If yLayer < yBottom Then Continue For

                                ' Get the surface elevation at this X position
                                Dim yTopLocal As Double = Y_SurfaceGeneral(MyN, xPos, DS, P3)

                                ' Skip if we're above or too close to the surface
                                If yLayer > yTopLocal - 2 Then Continue For

                                ' Get the soil at this point
                                Dim S As Soil = SoilAt_XYZ(MyN, xPos, yLayer, DS, MyB, P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, Nothing, P3, 0)

                                If S IsNot Nothing Then
                                    ' Convert units if needed
                                    S.c *= DS.ProjectInfo.ConvC

                                    ' Calculate softness factor for this soil
                                    Dim softnessFactor As Double = CalculateSoftnessFactor(S, softLayerThreshold, phiThreshold)

                                    ' If we find any soil with high softness score, report soft layers
                                    If softnessFactor >= 0.3 Then
                                        Return True
                                    End If
                                End If
                            Catch
                                ' Skip this point if there's an error
                                Continue For
                            End Try
                        Next
                    Next
                End If

                ' If we get here, we didn't find significant soft layers
                Return False

            Catch ex As Exception
                ' If there's any error, report no soft layers
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Determines if the current boring has soft layers in the depth range
        ''' that should be analyzed by the surface being ADJUSTED (not searched for).
        ''' This is used in the adjustment phase after a critical surface has been found
        ''' to verify that the soft layer modifications are still valid in the context
        ''' of the original surface being analyzed.
        ''' </summary>
        ''' <param name="boring">The boring to check for soft layers</param>
        ''' <param name="MyW">Wall results for the analyzed surface</param>
        ''' <param name="topNode">Starting node index for the analyzed surface</param>
        ''' <param name="bottomNode">Ending node index for the analyzed surface</param>
        ''' <param name="DS">Design section</param>
        ''' <param name="P3">Project data</param>
        ''' <returns>True if soft layers exist at this boring within the surface's depth range</returns>
        Public Shared Function HasSoftLayersAtBoring(ByRef boring As Boring, ByRef MyW As WallResults, ByRef topNode As Integer, ByRef bottomNode As Integer,
                                                      ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
            Try
                If boring Is Nothing Then Return False

                ' Get soft layer threshold
                Dim softLayerThreshold As Double = 35.0
                Dim phiThreshold As Double = 25 * PI / 180.0

                If DS.ProjectInfo.UnitSystem <> 2 Then
                    softLayerThreshold *= DetermineUnitConvertorStress(2, DS.ProjectInfo.UnitSystem)
                End If

                ' Get depth range from WallResults (the ANALYZED surface)
                Dim zTop As Double = MyW.RES.EL(topNode)
                Dim zBot As Double = MyW.RES.EL(bottomNode)
                ' If the top node lies below the bottom node, zRange is negative, every sample
                ' fails the range checks below, and the result is False. If zRange is 0, all six
                ' samples fall on the same elevation.
                Dim zRange As Double = zTop - zBot

                ' Sample points across the depth range of the ANALYZED surface
                Dim numChecks As Integer = Min(15, Max(5, CInt(zRange / 3.0)))
                Dim zIncrement As Double = zRange / numChecks

                Dim softSampleCount As Integer = 0
                Dim totalSampleCount As Integer = 0

                ' Create soil code for soil lookups
                Dim tempUserCode As New General_SoilCode()

                For i As Integer = 0 To numChecks
                    Try
                        Dim z As Double = zBot + (i * zIncrement)

                        ' Skip if outside the ANALYZED surface depth range
                        If z < zBot Then
                            Continue For
                        End If

                        ' The last sample is zBot plus numChecks increments and can exceed zTop
                        ' through rounding. This check drops that sample rather than sampling
                        ' above the range.
                        If z > zTop Then
                            Continue For
                        End If

                        ' Get soil properties at this depth using Boring directly
                        Dim S As Soil = SoilAt_XYZ(0, boring.X, z, DS, boring, P3.Soils, tempUserCode, True, DS.UseCustomLineMode, False, False, Nothing, P3, 0)

                        If S IsNot Nothing Then
                            S.c *= DS.ProjectInfo.ConvC ' Convert cohesion units

                            ' Calculate softness factor using CalculateSoftnessFactor
                            Dim softnessScore As Double = CalculateSoftnessFactor(S, softLayerThreshold, phiThreshold)

                            If softnessScore >= 0.3 Then ' Threshold for considering a layer "soft"
                                softSampleCount += 1
                            End If

                            ' Only lookups that return a soil are counted, so failed or empty
                            ' points neither add to nor dilute the soft ratio.
                            totalSampleCount += 1
                        End If
                    Catch
                        ' Skip this sample point if there's any error
                        Continue For
                    End Try
                Next

                ' If at least 20% of samples are soft, consider this boring to have soft layers
                If totalSampleCount > 0 Then
                    Dim softRatio As Double = CDbl(softSampleCount) / CDbl(totalSampleCount)
                    ' Example: 2 soft samples out of 8 give 0.25 and True, while 1 out of 8 gives
                    ' 0.125 and False.
                    Return softRatio >= 0.2
                End If

                Return False
            Catch ex As Exception
                ' Unlike HasSoftLayers, an unexpected error here answers True, so a failure leads
                ' to soft layers being assumed at this boring.
                Return True ' If there's any error, assume there are soft layers
            End Try
        End Function

        ''' <summary>
        ''' Generate block surface variants for multiple soft layer positions at this boring.
        ''' Identifies all soft layer ranges and creates multiple varied surfaces for each layer,
        ''' allowing the critical surface to potentially bridge between consecutive layers.
        ''' </summary>

        Public Shared Sub GenerateSoftLayerBlockSurfaces(ByRef SL As SlopeSearch, ByRef DS As DesignSection, MyN As Integer, ByRef DR_Side As Integer,
                                                          ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                                          ByRef P3 As Project3D_Deep, ByRef explorationSurfaces As List(Of SurfaceLine),
                                                          ByRef xgr() As Double, ByRef ygr() As Double)

            Try
                ' Find ALL soft depth ranges (identifies multiple soft bands within the deep-seated band)
                Dim softDepthRanges As New List(Of Double())
                ' Each entry is read as top, bottom and a third value, so entries need at least
                ' three elements. The third value is passed on as the softnessFactor argument.
                IdentifySoftDepthRangesDepthAware(MyB, P3, DS, MyN, tempUserCode, SL, MySoils, softDepthRanges)

                ' With no soft range, explorationSurfaces is left unchanged. Surfaces are only
                ' ever appended here, so the list collects across calls.
                If softDepthRanges.Count = 0 Then Exit Sub

                For Each depthRange As Double() In softDepthRanges
                    Try
                        Dim softLayerTop As Double = depthRange(0)
                        Dim softLayerBottom As Double = depthRange(1)
                        Dim phiValue As Double = depthRange(2)
                        Dim layerMid As Double = (softLayerTop + softLayerBottom) / 2.0

                        GenerateBlockSurfaceVariantsForLayer(softLayerTop, softLayerBottom, layerMid, phiValue,
                                                              SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3,
                                                              explorationSurfaces, xgr, ygr)
                    Catch ex As Exception
                        ' A failing range is skipped, and surfaces from the other ranges are still
                        ' added.
                        Continue For
                    End Try
                Next

            Catch ex As Exception
                ' If there's an error, silently continue
            End Try
        End Sub


        Public Shared Sub GenerateBlockSurfaceVariantsForLayer(ByVal softLayerTop As Double, ByVal softLayerBottom As Double,
                                                                 ByVal softLayerMid As Double, ByVal softnessFactor As Double,
                                                                 ByRef SL As SlopeSearch, ByRef DS As DesignSection,
                                                                 ByVal MyN As Integer, ByRef DR_Side As Integer,
                                                                 ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring,
                                                                 ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep,
                                                                 ByRef explorationSurfaces As List(Of SurfaceLine),
                                                                 ByRef xgr() As Double, ByRef ygr() As Double)
            Try
                ' At most six surfaces are added per layer. Fewer are added when a build or the
                ' angle check fails.
                Dim numVariants As Integer = 6

                For variantIndex As Integer = 0 To numVariants - 1
                    Try
                        ' xlFactor runs 0, 0.2 … 1 while xrFactor runs the other way. Variant 0
                        ' therefore pairs AUTO_XLmin with AUTO_XRmax, and variant 5 pairs
                        ' AUTO_XLmax with AUTO_XRmin.
                        Dim xlFactor As Double = CDbl(variantIndex) / CDbl(numVariants - 1)
                        Dim xrFactor As Double = 1.0 - xlFactor

                        Dim xl As Double = SL.AUTO_XLmin + xlFactor * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                        Dim xr As Double = SL.AUTO_XRmin + xrFactor * (SL.AUTO_XRmax - SL.AUTO_XRmin)

                        ' Each jitter lies within ±5% of its range width, so a range of 20 gives
                        ' ±1. Rnd draws from VB's shared generator, so the values depend on
                        ' earlier Rnd calls and on any Randomize seeding.
                        Dim rndOffset_xl As Double = (Rnd() - 0.5) * (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.1
                        Dim rndOffset_xr As Double = (Rnd() - 0.5) * (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.1

                        xl += rndOffset_xl
                        xr += rndOffset_xr

                        ' If AUTO_XLmin exceeds AUTO_XLmax this always returns AUTO_XLmin. The xr
                        ' clamp below takes the smaller and larger of its two limits, so it holds
                        ' whichever way they are ordered.
                        xl = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, xl))
                        xr = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), xr))

                        ' (variantIndex Mod 3 - 1) cycles -1, 0, 1, -1, 0, 1, moving the target by
                        ' 30% of the layer thickness. Example: top -10, bottom -16 and mid -13
                        ' give targets -14.8, -13 and -11.2, each used twice.
                        Dim layerVariance As Double = (variantIndex Mod 3 - 1) * (softLayerTop - softLayerBottom) * 0.3
                        Dim targetDepth As Double = softLayerMid + layerVariance

                        Dim SS As New SurfaceLine

                        If GenerateBlockSurfaceForSoftLayer(xl, xr, targetDepth, softLayerTop, softLayerBottom,
                                                             MyN, DS, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils,
                                                             SL, P3, SS, xgr, ygr) Then
                            If SlopeSurfaceMeetsAngleLimitCriteria(SS, xgr, ygr, SL) Then
                                explorationSurfaces.Add(SS)
                            End If
                        End If

                    Catch ex As Exception
                        Continue For
                    End Try
                Next

            Catch ex As Exception
                ' Silently continue
            End Try
        End Sub


        Public Shared Function GenerateBlockSurfaceForSoftLayer(ByVal XL As Double, ByVal XR As Double, ByVal targetDepth As Double,
                                                         ByVal softLayerTop As Double, ByVal softLayerBottom As Double,
                                                         ByVal MyN As Integer, ByRef DS As DesignSection, ByVal nP As Integer,
                                                         ByRef DR_Side As Integer, ByRef tempUserCode As General_SoilCode,
                                                         ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                                         ByRef SL As SlopeSearch, ByRef P3 As Project3D_Deep,
                                                         ByRef S As SurfaceLine,
                                                         ByRef xgr() As Double, ByRef ygr() As Double) As Boolean
            Try
                ' Generate a block-surface with comprehensive variety generation
                ' Can span multiple soft layers and create diverse surface shapes

                Dim xs() As Double = New Double(nP) {}
                Dim ys() As Double = New Double(nP) {}

                S = New SurfaceLine

                ' Get top of slope elevations ON BOTH SIDES OF THE SLOPE
                Dim yt1 As Double = Y_SurfaceGeneral(MyN, XL, DS, P3)
                Dim yt2 As Double = Y_SurfaceGeneral(MyN, XR, DS, P3)

                ' Generate x-coordinates
                xs(0) = XL
                For x As Integer = 1 To nP - 1
                    xs(x) = XL + (x * (XR - XL) / nP)
                Next
                ' The last point is set to XR directly, so it lands exactly on XR whatever the
                ' rounding.
                xs(nP) = XR

                ' Define horizontal zone indices for soft layer handling
                ' Block surfaces are still horizontal at some points, but allow natural connections
                Dim startHorizontalIdx As Integer = Max(1, CInt(nP * 0.25)) ' Start of soft layer section (25% from left)
                Dim endHorizontalIdx As Integer = Max(1, CInt(nP * 0.25))   ' Length of right section (25% from right)
                ' With nP = 2 each side takes one point and middleIdx is 0, so startSoftLayerIdx
                ' equals endSoftLayerIdx and no point reaches the middle branch.
                Dim middleIdx As Integer = nP - startHorizontalIdx - endHorizontalIdx

                Dim startSoftLayerIdx As Integer = startHorizontalIdx
                Dim endSoftLayerIdx As Integer = startHorizontalIdx + middleIdx

                For x As Integer = 0 To nP
                    Dim xPos As Double = xs(x)
                    Dim yTop As Double = Y_SurfaceGeneral(MyN, xPos, DS, P3)

                    ' Different profile styles for variety
                    If x <= startSoftLayerIdx Then
                        ' LEFT SECTION: Descend gradually to the soft layer
                        Dim pctToSoftLayer As Double = CDbl(x) / CDbl(startSoftLayerIdx)
                        ' At x = 0 this is the ground at XL, and at startSoftLayerIdx it reaches
                        ' targetDepth.
                        ys(x) = yt1 + pctToSoftLayer * (targetDepth - yt1)

                        ' Add small random variation for natural appearance
                        Dim variation As Double = Abs(targetDepth - yt1) * 0.05
                        ' The jitter stays within ±2.5% of the drop from yt1 to targetDepth.
                        Dim randomOffset As Double = (Rnd() - 0.5) * variation

                        ' Ensure monotonic behavior
                        If x > 0 AndAlso ys(x) + randomOffset > ys(x - 1) Then
                            ' This keeps the point at least 0.5 below the previous one.
                            randomOffset = Math.Min(randomOffset, ys(x - 1) - ys(x) - 0.5)
                        End If
                        ' This limit is applied second, so when both limits trigger, staying 0.5
                        ' above targetDepth wins over the descent margin.
                        If x < startSoftLayerIdx AndAlso ys(x) + randomOffset < targetDepth Then
                            randomOffset = Math.Max(randomOffset, targetDepth - ys(x) + 0.5)
                        End If

                        ys(x) += randomOffset

                    ElseIf x >= endSoftLayerIdx Then
                        ' RIGHT SECTION: Transition from soft layer to top of right slope
                        Dim rightIdx As Integer = nP - endSoftLayerIdx
                        ' rightIdx equals the right section's point count, which is at least 1.
                        Dim pctToRightSlope As Double = CDbl(x - endSoftLayerIdx) / CDbl(rightIdx)
                        ' The profile starts at targetDepth at endSoftLayerIdx and reaches yt2 at
                        ' nP.
                        ys(x) = targetDepth + pctToRightSlope * (yt2 - targetDepth)

                        ' Add small random variation
                        Dim variation As Double = Abs(yt2 - targetDepth) * 0.05
                        Dim randomOffset As Double = (Rnd() - 0.5) * variation

                        ' Ensure monotonic behavior
                        If x < nP Then
                            Dim nextY As Double = targetDepth + (CDbl(x + 1 - endSoftLayerIdx) / CDbl(rightIdx)) * (yt2 - targetDepth)
                            If ys(x) + randomOffset > nextY Then
                                randomOffset = Math.Min(randomOffset, nextY - ys(x) - 0.5)
                            End If
                        End If
                        If x > endSoftLayerIdx AndAlso ys(x) + randomOffset < ys(x - 1) Then
                            ' This keeps the point at least 0.5 above the previous one.
                            randomOffset = Math.Max(randomOffset, ys(x - 1) - ys(x) + 0.5)
                        End If

                        ys(x) += randomOffset

                    Else
                        ' MIDDLE SECTION: Span multiple soft layers with block characteristics
                        ' Can have step-downs and step-ups to create variety
                        Dim pctThroughMid As Double = CDbl(x - startSoftLayerIdx) / CDbl(middleIdx)

                        ' Create step patterns: some segments step down, some step up
                        Dim stepDirection As Integer = If(Rnd() < 0.5, -1, 1)

                        ' Step amount is 10% of the soft layer thickness
                        Dim layerDepthRange As Double = softLayerTop - softLayerBottom
                        Dim stepAmount As Double = stepDirection * layerDepthRange * 0.1
                        Dim mainElevation As Double = targetDepth + stepAmount * pctThroughMid

                        ys(x) = mainElevation

                        ' Add small random noise
                        Dim noise As Double = (Rnd() - 0.5) * (softLayerTop - softLayerBottom) * 0.03
                        ys(x) += noise
                    End If
                Next

                ' Enforce strict monotonic behavior to prevent intersections
                EnforceMonotonicBehavior(xs, ys, nP, startSoftLayerIdx, endSoftLayerIdx)

                ' Keep a minimum margin below the ground surface
                ' Minimum margin of 1 meter (or equivalent in project units)
                Dim minMargin As Double = 1.0

                ' A point too near the ground is put 1 unit below it, and a point under the
                ' section bottom is raised to Bottom + 1. The bottom rule runs second, so it wins
                ' where the two rules meet. Either move can undo monotonicity, which is why
                ' enforcement runs a second time.
                For i As Integer = 0 To nP
                    Dim currentSurfaceY As Double = Y_SurfaceGeneral(MyN, xs(i), DS, P3)

                    ' If too close to or above the surface, bring it down
                    If ys(i) >= currentSurfaceY - minMargin Then
                        ys(i) = currentSurfaceY - minMargin
                    End If

                    ' Make sure surface doesn't go below the bottom of the design section
                    If ys(i) < DS.ProjectInfo.Bottom Then
                        ys(i) = DS.ProjectInfo.Bottom + 1.0
                    End If
                Next

                ' Re-enforce monotonicity after adjustments
                EnforceMonotonicBehavior(xs, ys, nP, startSoftLayerIdx, endSoftLayerIdx)

                ' Check the surface segments for intersections
                For i As Integer = 1 To nP
                    Dim xsa, ysa As Double
                    ' When a segment crosses the xgr/ygr polyline, both of its ends are lowered.
                    ' Example: -5 and -6 become -7 and -7.5.
                    If Path_Segment_Intersect_Array(xgr, ygr, xs(i - 1), ys(i - 1), xs(i), ys(i), xsa, ysa) Then
                        ' Lower the control points
                        ys(i - 1) -= 2.0 ' Push control point down by 2 units
                        ys(i) = Math.Min(ys(i) - 1.0, ys(i - 1) - 0.5) ' Ensure it stays lower
                        ' A lowered point below the section bottom rejects the surface rather than
                        ' being clamped.
                        If ys(i - 1) < DS.ProjectInfo.Bottom Or ys(i) < DS.ProjectInfo.Bottom Then
                            Return False ' Reject this surface
                        End If
                    End If
                Next

                ' Final validation - check monotonic descent, the soft layer section and monotonic ascent
                Dim monotonicCheck As Boolean = ValidateMonotonicBehavior(ys, nP, startSoftLayerIdx, endSoftLayerIdx)

                ' This also catches breaks in descent or ascent left by the intersection lowering
                ' above.
                If Not monotonicCheck Then
                    Return False ' Reject surfaces that aren't monotonic
                End If

                ' Apply tension crack adjustments
                TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, SL, DR_Side, DS.UseCustomLineMode, False, P3)

                ' Generate the final surface line
                S.GenerateFromXYvalues(xs, ys, False, 0, 0)

                Return True

            Catch ex As Exception
                ' Any exception discards the surface.
                Return False
            End Try
        End Function

        Public Shared Sub EnforceMonotonicBehavior(ByRef xs() As Double, ByRef ys() As Double, ByVal nP As Integer, ByVal startHorizontalIndex As Integer, ByVal endHorizontalIndex As Integer)
            ' Errors are swallowed and can leave the arrays partly adjusted. The later
            ' ValidateMonotonicBehavior call rejects such surfaces.
            Try
                ' Enforce monotonic descent from start to the horizontal section
                For i As Integer = 1 To startHorizontalIndex
                    If ys(i) > ys(i - 1) Then
                        ys(i) = ys(i - 1) - 0.5 ' Force descent
                    End If
                Next

                ' Create a smooth horizontal area in the soft layer section
                ' but prevent momentary dips/bumps
                If endHorizontalIndex > startHorizontalIndex Then
                    ' Calculate the elevation gradient across the block zone
                    Dim blockElevation As Double = (ys(endHorizontalIndex) - ys(startHorizontalIndex)) / (endHorizontalIndex - startHorizontalIndex)

                    ' Ensure all points in the block zone follow the gradient (prevents local dips)
                    For i As Integer = startHorizontalIndex + 1 To endHorizontalIndex - 1
                        ' The target lies on the straight line between the two section ends.
                        ' Example: ys(5) = -13 and ys(15) = -12 give 0.1 per index, so index 8
                        ' targets -12.7 and is held within -13.7 to -11.7.
                        Dim targetElevation As Double = ys(startHorizontalIndex) + blockElevation * (i - startHorizontalIndex)

                        ' Allow a very small deviation from the target elevation in the block zone
                        Dim deviation As Double = 1.0  ' Small deviation

                        ' If outside acceptable range, bring it back
                        ys(i) = Math.Max(targetElevation - deviation, Math.Min(targetElevation + deviation, ys(i)))

                        ' Additional check to prevent sudden dips in horizontal section
                        If i > startHorizontalIndex AndAlso Math.Abs(ys(i) - ys(i - 1)) > 2.0 Then
                            ' After the band clamp, any step larger than 2 from the previous point
                            ' is cut back to 2.
                            ys(i) = ys(i - 1) + Math.Sign(ys(i) - ys(i - 1)) * 2.0  ' Limit the change
                        End If
                    Next
                End If

                ' Enforce monotonic ascent from the end of the horizontal section to the end
                For i As Integer = endHorizontalIndex + 1 To nP
                    ' A forced ascent steps 0.5 above the previous point.
                    If ys(i) < ys(i - 1) Then
                        ys(i) = ys(i - 1) + 0.5 ' Force ascent
                    End If
                Next

            Catch ex As Exception
                ' Ignore errors in monotonicity enforcement
            End Try
        End Sub


        Public Shared Function ValidateMonotonicBehavior(ByRef ys() As Double, ByVal nP As Integer, ByVal startHorizontalIndex As Integer, ByVal endHorizontalIndex As Integer) As Boolean
            Try
                ' Check descent from start to the horizontal section
                For i As Integer = 1 To startHorizontalIndex
                    ' Equal heights pass, and only a rise fails.
                    If ys(i) > ys(i - 1) Then
                        Return False 'Invalid - doesn't descend
                    End If
                Next

                ' Check the soft layer section has reasonable characteristics for block surfaces
                ' For block surfaces, horizontal points at segments are acceptable
                For i As Integer = startHorizontalIndex + 1 To endHorizontalIndex
                    ' Allow horizontal (equal) points in block surfaces, but prevent dramatic changes
                    Dim elevationDiff As Double = Math.Abs(ys(i) - ys(i - 1))
                    ' Enforcement caps interior steps at 2 but not the step into
                    ' endHorizontalIndex. This looser limit of 3 covers that step as well.
                    If elevationDiff > 3.0 Then  ' Prevent dramatic elevation changes, but allow for block edges
                        Return False  ' Too dramatic of a change
                    End If
                Next

                ' Check ascent from the end of the horizontal section to the end
                For i As Integer = endHorizontalIndex + 1 To nP
                    If ys(i) < ys(i - 1) Then
                        Return False  'Invalid - doesn't ascend
                    End If
                Next

                Return True
            Catch ex As Exception
                ' An index outside the arrays gives False.
                Return False
            End Try
        End Function

        Private Sub SmoothBlockSurfaceTransitions(ByRef xs() As Double, ByRef ys() As Double, ByVal nP As Integer,
                                                    ByVal XL As Double, ByVal xStartHorizontal As Double,
                                                    ByVal xEndHorizontal As Double, ByVal XR As Double)
            Try
                ' The transition half-width is 5% of the span, so XL 0 and XR 100 give 5.
                Dim transitionZone As Double = (XR - XL) * 0.05

                ' Left transition: smooth gradual descent from top to start of soft layer
                For x As Integer = 0 To nP
                    Dim distFromStart As Double = Math.Abs(xs(x) - xStartHorizontal)

                    ' The weight is 1 at the break and falls along a cosine to 0 at the zone edge.
                    ' At most 30% of a point moves toward its neighbours' average. Example: 2.5
                    ' from the break gives a weight of 0.5 and a 15% blend.
                    If distFromStart <= transitionZone Then
                        ' Smooth transition
                        Dim smoothFactor As Double = 0.5 * (1 + Math.Cos(Math.PI * distFromStart / transitionZone))

                        ' Blend toward average of neighbors
                        Dim avgY As Double
                        ' Points are updated in place from left to right, so each point averages
                        ' with a left neighbour already smoothed in this pass.
                        Dim left As Integer = Math.Max(0, x - 1)
                        Dim right As Integer = Math.Min(nP, x + 1)

                        ' left equals right only when nP is 0, so a single-point array is left as
                        ' it is.
                        If left <> right Then
                            avgY = (ys(left) + ys(right)) / 2.0

                            ' Small blend for natural transitions
                            ys(x) = ys(x) * (1 - smoothFactor * 0.3) + avgY * (smoothFactor * 0.3)
                        End If
                    End If
                Next

                ' Right transition: smooth transition at the end of the soft layer section
                For x As Integer = 0 To nP
                    ' The same blend is applied around the end of the soft-layer section, so
                    ' points near both breaks are blended twice.
                    Dim distFromEnd As Double = Math.Abs(xs(x) - xEndHorizontal)

                    If distFromEnd <= transitionZone Then
                        Dim smoothFactor As Double = 0.5 * (1 + Math.Cos(Math.PI * distFromEnd / transitionZone))

                        ' Blend toward average of neighbors
                        Dim avgY As Double
                        Dim left As Integer = Math.Max(0, x - 1)
                        Dim right As Integer = Math.Min(nP, x + 1)

                        If left <> right Then
                            avgY = (ys(left) + ys(right)) / 2.0

                            ' Small blend for natural transitions
                            ys(x) = ys(x) * (1 - smoothFactor * 0.3) + avgY * (smoothFactor * 0.3)
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Don't fail if smoothing fails - just continue
            End Try
        End Sub

    End Class

End Module

End Namespace
