' Searches for critical trial failure surfaces for the active and passive force analyses. The
' search limits of the moving side are spread into exploration surfaces, one passive-wedge trial
' is tested against the best force so far, and the speed mode sets the annealing parameters. The
' two public dispatchers send each stage to the iterative, annealing or PSO routine according to
' SearchAlgorithm. Drawing and a one-line text summary report the chosen surface through the
' inherited PTbase, FX, FX_EQ, MySurface and MyDetect members.
Option Strict Off

Imports DeepEx2014.MODgraphs
Imports DeepEx2014.MODmath
Imports DeepEx2014.MODsoils
Imports DeepEx2014.DEEPLink

Namespace DEEPEX2014

Partial Module MOD_SlopeActivePassive

    Partial Public Class CriticalFailureSearch
        Inherits DEEPEX2014.MOD_SlopeStabl.SlidingSurface

        ' 3D Multi-span surface validation

        ' Search Algorithm for critical surface identification

        ' Simulated Annealing speed mode

        'this function generates a trial passive wedge surface and calculates its horizontal force;
        'if the force is lower than "tempFS1" the surface is copied to CustomSL1
        Public Function ExamineSlidingSurfaceToExistingAutoPassive(ByRef MyN As Integer, _
                                                        ByRef tempFS1 As Double, _
                                                        ByRef CustomSL1 As SurfaceLine, _
                                                        ByRef xsl1 As Double, _
                                                        ByRef xsr1 As Double, _
                                                        ByRef DS As DesignSection, _
                                                        ByRef tempUserCode As General_SoilCode, _
                                                        ByRef DR_Side As Integer, _
                                                        ByRef MyB As Boring, _
                                                        ByRef MySoils As List(Of Soil), _
                                                        ByRef SL As SlopeSearch, _
                                                        ByRef Windex As Integer, _
                                                        ByRef UserSoilCase1 As Integer, _
                                                        ByRef UseCustomLineMode As Boolean, _
                                                        ByRef Xground() As Double, _
                                                        ByRef Zground() As Double, _
                                                        ByRef UseSlopeCodeB As Boolean, _
                                                        ByRef y3Dmin As Double, _
                                                        ByRef y3Dmax As Double, _
                                                        ByRef SLPt As SlopePoint, _
                                                        ByRef rc As Double, _
                                                        ByRef PwedgeLT As Dpoint, _
                                                        ByRef PwedgeRT As Dpoint, _
                                                        ByRef AngleACT As Double, _
                                                        ByRef AnglePAS As Double, _
                                                        ByRef NailsAreIntersectedB As Boolean, _
                                                        ByRef RPTL As Dpoint, _
                                                        ByRef UseRPTL As Boolean, _
                                                        ByRef ForceIsOnLeftB As Boolean, _
                                                        ByRef tempFX2 As Double, _
                                                        ByRef RS_Side As Integer, _
                                                        ByRef OptUseEQK As Boolean, _
                                                        ByRef OptIncludeWaterOnSidesB As Boolean, _
                                                        ByRef OptIs3D As Boolean, _
                                                        ByRef MyWidth3D As Double, _
                                                        ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep) As Boolean

            ' The trial is built in a fresh local line, so CustomSL1 is only overwritten when the
            ' trial beats the current best; a rejected or invalid trial leaves the caller's best
            ' surface untouched.
            Dim CustomSL As New SurfaceLine
            Dim tempFS As Double
            ' The incoming best force is read into a local and never written back, so updating the
            ' threshold after a success is the caller's job.
            tempFS = tempFS1

            ' Step 1: Generate a reasonable trial surface
            ' Direct assignments (no temp) - surface line is output
            Dim validS As Boolean = GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, xsl1, xsr1, CustomSL, SL.AUTO_nP, RS_Side, tempUserCode, MyB, MySoils, SL, False, P3)

            ' When generation fails the function returns its default False and tempFX2 keeps
            ' whatever value the caller passed in.
            If validS Then
                ' Step 2: Calculate force on this surface
                Dim RC_OtherSide As Double = 1.0 - RC_Side

                'evaluate with LOC_code=noOnly (last run)
                Dim LOC_code1 As Boolean = False
                ' The moving-side ratio is passed as its complement; for example, an RC_Side of
                ' 0.3 gives an RC_OtherSide of 0.7. The force is computed on the local trial line
                ' CustomSL, not on the caller's best line.
                Dim tempFX As Double = CustomSurface_HorizontalForce(ForceIsOnLeftB, LOC_code1, 0, MyN, DS, tempUserCode, MyB, MySoils, SL, SLPt, rc, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, CustomSL, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0, 0, 0, OptIncludeWaterOnSidesB, True, OptIs3D, MyWidth3D, UseSVE3DLimit, SVE3Dmax, RC_OtherSide, IncludeNailsInRes, P3)
                ' tempFX2 receives every evaluated force, not just improvements, so the caller can
                ' track all trials while the return value marks only the better ones.
                tempFX2 = tempFX
                'we want to find a lower one so
                If tempFX < tempFS Then
                    'in case it is better copy to Best
                    ExamineSlidingSurfaceToExistingAutoPassive = True
                    ' The trial is copied into CustomSL1 rather than handed over by reference, so
                    ' the caller's best surface does not share the local line.
                    CustomSL.Copy(CustomSL, CustomSL1)
                End If
            End If

        End Function

        'Draw the critical failure surface and its detection path
        Public Sub Draw(ByRef g As Graphics, _
                        ByRef MyG As GraphSetting, _
                        ByRef Xo As Integer, _
                        ByRef Yo As Integer)

            ' The slip surface is drawn first, then the detection path is built from that same
            ' surface and origin.
            MySurface.Draw_SlipSurface(g, MySurface, MyG, Xo, Yo)
            ' The detection path is created on first use only, so later calls reuse the object and
            ' just regenerate its contents.
            If MyDetect Is Nothing Then
                MyDetect = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
            End If
            ' The path is regenerated on every draw, so it always follows the current MySurface
            ' and the current origin and scale in MyG.
            MyDetect.GenerateFromSlopeSurfaceDirect(MySurface, 0, Xo, Yo, MyG, 0, MyDetect)

        End Sub

        ''' <summary>
        ''' Builds a one-line summary of the base point and, when available, the horizontal thrust;
        ''' for example, a base of (1.23456, -2.5) begins the text with "Base (x,z) = 1.235, -2.5".
        ''' </summary>
        Public Function ReturnQuickDescription(ByRef MyI As ProjectInformation) As String

            ' The point's Y value is printed as z, and both coordinates are rounded to 3 decimals
            ' no matter what rounding setting the project holds.
            ReturnQuickDescription = "Base (x,z) = " & Math.Round(PTbase.X, 3) & ", " & Math.Round(PTbase.Y, 3)
            ' Force values use the project's rounding (RoundF) and unit label (UnitF); with RoundF
            ' = 1, an FX of 123.456 prints as "Fx= 123.5" followed by the unit.
            If ThrustIsCalculated = True Then
                ReturnQuickDescription = ReturnQuickDescription & " Fx= " & Math.Round(FX, MyI.RoundF) & MyI.UnitF
                ' The seismic component is shown only when it is nonzero, so static runs give a
                ' shorter line.
                If FX_EQ <> 0 Then
                    ReturnQuickDescription = ReturnQuickDescription & ", FX_eq.= " & Math.Round(FX_EQ, MyI.RoundF) & MyI.UnitF
                End If
            Else
                ' Without a computed thrust the text ends with a fixed marker instead of a force,
                ' so FX is never shown stale or unset.
                ReturnQuickDescription = ReturnQuickDescription & " Fx = no calc."
            End If

        End Function

        ''' <summary>
        ''' Passes the slice data to another sliding surface through the inherited CopySlicesTo,
        ''' keeping the critical stage surface in step with this search.
        ''' </summary>
        Public Sub CopySlicesToCriticalStageSurface(ByRef MySL As MOD_SlopeStabl.SlidingSurface)
            CopySlicesTo(MySL)
        End Sub

        'Generates a set of trial surfaces spread between the search limits of the moving side
        Public Sub GenerateExplorationSurfacesForForceAnalysis(ByRef SL As SlopeSearch, _
                                                               ByRef DS As DesignSection, _
                                                               ByVal MyN As Integer, _
                                                               ByRef RS_Side As Integer, _
                                                               ByRef tempUserCode As General_SoilCode, _
                                                               ByRef MyB As Boring, _
                                                               ByRef MySoils As List(Of Soil), _
                                                               ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep, _
                                                               ByVal NumVertices As Integer, _
                                                               ByRef explorationSurfaces As List(Of SurfaceLine), _
                                                               ByVal numSurfaces As Integer, _
                                                               ByRef xgr() As Double, _
                                                               ByRef ygr() As Double)
            ' The list is emptied first, so it only ever holds this call's surfaces. A numSurfaces
            ' of zero or less leaves it empty.
            Try
                explorationSurfaces.Clear()
                ' Each trial has its own Try, so an exception on one surface drops only that
                ' surface and the loop goes on with the rest.
                For i As Integer = 0 To numSurfaces - 1
                    Try
                        Dim xL As Double, xR As Double
                        Dim trialSurface As SurfaceLine
                        Dim validS As Boolean
                        ' Any RS_Side of zero or less moves the left end across its range and pins
                        ' the right end at AUTO_XRmax; a positive value does the reverse.
                        If Not (RS_Side > 0) Then
                            ' The ratio steps evenly from 0 to 1; with numSurfaces = 12 and i = 3
                            ' it is 3/11, about 0.273, so with limits 0 and 10 the base xL is
                            ' about 2.727.
                            Dim ratioL As Double = i / (numSurfaces - 1)
                            xL = SL.AUTO_XLmin + ratioL * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                            xR = SL.AUTO_XRmax
                            ' Rnd gives values in [0, 1), so the offset lies within plus or minus
                            ' 7.5% of the range width; for limits 0 and 10 that is about -0.75 to
                            ' +0.75, which keeps repeated calls from sampling exactly the same
                            ' points.
                            Dim jitterL As Double = (Rnd() - 0.5) * (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.15
                            xL += jitterL
                            ' The jittered end is clamped back into [AUTO_XLmin, AUTO_XLmax], so
                            ' the first and last surfaces can be pushed onto the limits but never
                            ' beyond them.
                            xL = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, xL))
                        Else
                            Dim ratioR As Double = i / (numSurfaces - 1)
                            xL = SL.AUTO_XLmax
                            xR = SL.AUTO_XRmin + ratioR * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            Dim jitterR As Double = (Rnd() - 0.5) * (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.15
                            xR += jitterR
                            ' This clamp takes the lower and upper of the two right limits first,
                            ' so it holds whichever of AUTO_XRmin and AUTO_XRmax is larger.
                            xR = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), xR))
                        End If
                        trialSurface = New SurfaceLine
                        ' Each trial gets its own new SurfaceLine, so every entry added to the
                        ' list is a separate object.
                        validS = GenerateReasonableTrialCustomSurface(MyN, DS, xL, xR, trialSurface, NumVertices, RS_Side, tempUserCode, MyB, MySoils, SL, True, P3)
                        ' Only valid surfaces are kept, so the list may hold fewer than
                        ' numSurfaces entries, or none.
                        If validS Then explorationSurfaces.Add(trialSurface)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End Sub

        'Generates passive wedge and composite trial surfaces for the active force search
        Private Sub GenerateExplorationSurfacesForActiveForceAnalysis(ByRef SL As SlopeSearch, _
                                                                      ByRef DS As DesignSection, _
                                                                      ByVal MyN As Integer, _
                                                                      ByRef DR_Side As Integer, _
                                                                      ByRef tempUserCode As General_SoilCode, _
                                                                      ByRef MyB As Boring, _
                                                                      ByRef MySoils As List(Of Soil), _
                                                                      ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep, _
                                                                      ByVal NumVertices As Integer, _
                                                                      ByRef explorationSurfaces As List(Of SurfaceLine), _
                                                                      ByVal numSurfaces As Integer, _
                                                                      ByRef xgr() As Double, _
                                                                      ByRef ygr() As Double)
            ' Loop variables are declared once out here and overwritten on each pass; no value
            ' carries from one surface to the next.
            Dim xL As Double, xR As Double
            Dim trialSurface As SurfaceLine
            Dim validS As Boolean
            Dim ratioL As Double, jitterL As Double, ratioR As Double, jitterR As Double

            Try
                explorationSurfaces.Clear()
                ' The same evenly spread, jittered sampling as the moving-side generator is used,
                ' but each trial is built as a passive wedge, and DR_Side picks the side.
                For i As Integer = 0 To numSurfaces - 1
                    Try
                        ' A DR_Side of zero or less moves the left end with the right end at
                        ' AUTO_XRmax; a positive value moves the right end with the left end at
                        ' AUTO_XLmax.
                        If Not (DR_Side > 0) Then
                            ratioL = i / (numSurfaces - 1)
                            xL = SL.AUTO_XLmin + ratioL * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                            xR = SL.AUTO_XRmax
                            jitterL = (Rnd() - 0.5) * (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.15
                            xL += jitterL
                            xL = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, xL))
                        Else
                            ratioR = i / (numSurfaces - 1)
                            xL = SL.AUTO_XLmax
                            xR = SL.AUTO_XRmin + ratioR * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            jitterR = (Rnd() - 0.5) * (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.15
                            xR += jitterR
                            ' This clamp holds whichever right limit is larger, like the one in
                            ' the moving-side generator.
                            xR = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), xR))
                        End If
                        trialSurface = New SurfaceLine
                        ' A failed or throwing wedge trial is skipped, and the composite pass
                        ' below still runs because it has its own Try.
                        validS = GenerateReasonableTrialCustomSurfacePassiveWedge(MyN, DS, xL, xR, trialSurface, NumVertices, DR_Side, tempUserCode, MyB, MySoils, SL, True, P3)
                        If validS Then explorationSurfaces.Add(trialSurface)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try

            ' Composite surfaces
            Try
                ' At least two composite surfaces are made, roughly one per six wedge trials; 12
                ' gives 2, 16 gives 2.667 which CInt rounds to 3, and 24 gives 4. The floor of 2
                ' also keeps k / (nComposite - 1) from dividing by zero.
                Dim nComposite As Integer = CInt(Math.Max(numSurfaces / 6, 2.0))
                For k As Integer = 0 To nComposite - 1
                    Try
                        Dim xLc As Double, xRc As Double
                        Dim compositeSurface As SurfaceLine
                        Dim validC As Boolean
                        If Not (DR_Side > 0) Then
                            ' Composite end points are spread over the same limits with the same
                            ' 15% jitter and clamping, so they share the wedge trials' range but
                            ' are sampled more coarsely.
                            Dim ratioLc As Double = k / (nComposite - 1)
                            xLc = SL.AUTO_XLmin + ratioLc * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                            xRc = SL.AUTO_XRmax
                            Dim jitterLc As Double = (Rnd() - 0.5) * (SL.AUTO_XLmax - SL.AUTO_XLmin) * 0.15
                            xLc += jitterLc
                            xLc = Math.Max(SL.AUTO_XLmin, Math.Min(SL.AUTO_XLmax, xLc))
                        Else
                            Dim ratioRc As Double = k / (nComposite - 1)
                            xLc = SL.AUTO_XLmax
                            xRc = SL.AUTO_XRmin + ratioRc * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            Dim jitterRc As Double = (Rnd() - 0.5) * (SL.AUTO_XRmax - SL.AUTO_XRmin) * 0.15
                            xRc += jitterRc
                            xRc = Math.Max(Math.Min(SL.AUTO_XRmin, SL.AUTO_XRmax), Math.Min(Math.Max(SL.AUTO_XRmin, SL.AUTO_XRmax), xRc))
                        End If
                        compositeSurface = New SurfaceLine
                        ' Valid composite surfaces are added to the same list after the wedge
                        ' surfaces, so callers get wedges first and composites last.
                        validC = GenerateReasonableTrialCompositeSurface(MyN, DS, xLc, xRc, compositeSurface, NumVertices, DR_Side, tempUserCode, MyB, MySoils, SL, True, P3, 0.7)
                        If validC Then explorationSurfaces.Add(compositeSurface)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End Sub

        'Simulated Annealing parameters for the selected speed mode
        Private Sub GetSAParameters(ByRef MaxIterations As Integer, _
                                    ByRef ControlParameter_c As Double, _
                                    ByRef StatesPerTemperature As Integer, _
                                    ByRef NumExplorationSurfaces As Integer, _
                                    ByRef LMC_MaxIterations As Integer, _
                                    ByRef UseLMC As Boolean, _
                                    ByRef SL As SlopeSearch)
            ' Each slower mode raises the iteration and state counts and lowers the control
            ' parameter. Any SASpeedMode outside 1 to 4 gets the same values as mode 2.
            Select Case SASpeedMode
                Case 1 ' Fast
                    ' CInt rounds the scaled count to the nearest whole number; with AUTO_MaxIter
                    ' = 200 this gives Max(80, 160) = 160, and with AUTO_MaxIter = 50 the floor of
                    ' 80 applies.
                    MaxIterations = CInt(Math.Max(80.0, SL.AUTO_MaxIter * 0.8))
                    ControlParameter_c = 20
                    ' The states per temperature grow with the vertex count AUTO_nP but never fall
                    ' below the floor; with AUTO_nP = 8 this gives Max(25, 16) = 25.
                    StatesPerTemperature = Math.Max(25, SL.AUTO_nP * 2)
                    NumExplorationSurfaces = 6
                    LMC_MaxIterations = CInt(Math.Max(100.0, SL.nIter * 0.5))
                    ' The LMC stage is switched off only in the fast mode; LMC_MaxIterations is
                    ' still set so callers always receive a defined value.
                    UseLMC = False
                Case 2 ' Standard
                    MaxIterations = Math.Max(150, SL.AUTO_MaxIter)
                    ControlParameter_c = 15
                    StatesPerTemperature = Math.Max(40, SL.AUTO_nP * 6)
                    NumExplorationSurfaces = 12
                    LMC_MaxIterations = Math.Max(300, SL.nIter)
                    UseLMC = True
                Case 3 ' Slow
                    MaxIterations = CInt(Math.Max(250.0, SL.AUTO_MaxIter * 1.5))
                    ControlParameter_c = 12
                    StatesPerTemperature = Math.Max(60, SL.AUTO_nP * 8)
                    NumExplorationSurfaces = 16
                    LMC_MaxIterations = CInt(Math.Max(500.0, SL.nIter * 1.5))
                    UseLMC = True
                Case 4 ' VerySlow
                    MaxIterations = CInt(Math.Max(400.0, SL.AUTO_MaxIter * 2.5))
                    ControlParameter_c = 8
                    StatesPerTemperature = Math.Max(100, SL.AUTO_nP * 12)
                    NumExplorationSurfaces = 24
                    LMC_MaxIterations = CInt(Math.Max(800.0, SL.nIter * 2.0))
                    UseLMC = True
                ' The default branch repeats the standard values exactly, so an unset or unknown
                ' speed mode behaves like mode 2.
                Case Else
                    MaxIterations = Math.Max(150, SL.AUTO_MaxIter)
                    ControlParameter_c = 15
                    StatesPerTemperature = Math.Max(40, SL.AUTO_nP * 6)
                    NumExplorationSurfaces = 12
                    LMC_MaxIterations = Math.Max(300, SL.nIter)
                    UseLMC = True
            End Select
        End Sub

        Public Sub AnalyzeActiveSurfaceAutoIterationWithAlgorithmSelection(ByRef MyN As Integer, _
                                                                           ByRef DS As DesignSection, _
                                                                           ByRef MyB As Boring, _
                                                                           ByRef MySoils As List(Of Soil), _
                                                                           ByRef SF As MOD_SlopeStabl.SlidingSurface, _
                                                                           ByRef TXT_Up As TextBox, _
                                                                           ByRef MyFRM As FormMainNew, _
                                                                           ByRef OptAllowTensionCrack As Boolean, _
                                                                           ByRef OptRefreshForm As Boolean, _
                                                                           ByRef OptUseEQK As Boolean, _
                                                                           ByVal OptUseCustomSurface As Boolean, _
                                                                           ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, _
                                                                           ByRef OptRecordScratch As Boolean, _
                                                                           ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep, _
                                                                           ByRef Windex As Integer)
            ' SearchAlgorithm picks the routine: 0 the iterative search, 1 simulated annealing, 2
            ' the PSO routine; any other value runs no search and leaves SF as it was.
            Select Case SearchAlgorithm
                Case 0
                    AnalyzeActiveSurfaceAutoIteration(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
                Case 1
                    AnalyzeActiveSurfaceSimulatedAnnealing(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
                Case 2
                    ' The status line is written to the text box before the search begins, so it
                    ' appears ahead of that routine's own output.
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, "Stage " & MyN & ": PSO for active force search not yet implemented. Using SA instead." & vbCrLf)
                    AnalyzeActiveSurfacePSO(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
            End Select
        End Sub

        Public Sub AnalyzePassiveSurfaceAutoIterationWithAlgorithmSelection(ByRef MyN As Integer, _
                                                                            ByRef DS As DesignSection, _
                                                                            ByRef MyB As Boring, _
                                                                            ByRef MySoils As List(Of Soil), _
                                                                            ByRef SF As MOD_SlopeStabl.SlidingSurface, _
                                                                            ByRef TXT_Up As TextBox, _
                                                                            ByRef MyFRM As FormMainNew, _
                                                                            ByRef OptAllowTensionCrack As Boolean, _
                                                                            ByRef OptRefreshForm As Boolean, _
                                                                            ByRef RS_Side As Integer, _
                                                                            ByRef OptUseEQK As Boolean, _
                                                                            ByVal OptUseCustomSurface As Boolean, _
                                                                            ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, _
                                                                            ByRef OptRecordScratch As Boolean, _
                                                                            ByRef P3 As DEEPEX2014.MOD_3D_Project.Project3D_Deep, _
                                                                            ByRef Windex As Integer)
            ' This selection works like the active one, but RS_Side is passed on, and the
            ' iterative passive routine takes no scratch writer or recording flag.
            Select Case SearchAlgorithm
                Case 0
                    AnalyzePassiveSurfaceAutoIteration(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, RS_Side, OptUseEQK, OptUseCustomSurface, P3, Windex)
                Case 1
                    AnalyzePassiveSurfaceSimulatedAnnealing(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, RS_Side, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
                Case 2
                    ' The message is shown first and then the PSO passive routine runs, matching
                    ' the active dispatcher's order.
                    MOD_DeepCalculator.Update_TXTbox(TXT_Up, "Stage " & MyN & ": PSO for passive force search not yet implemented. Using SA instead." & vbCrLf)
                    AnalyzePassiveSurfacePSO(MyN, DS, MyB, MySoils, SF, TXT_Up, MyFRM, OptAllowTensionCrack, OptRefreshForm, RS_Side, OptUseEQK, OptUseCustomSurface, MyScratch, OptRecordScratch, P3, Windex)
            End Select
        End Sub

    End Class

End Module
End Namespace
