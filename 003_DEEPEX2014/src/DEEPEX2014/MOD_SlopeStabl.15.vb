' Two routines of the partial SlidingSurface class search for the sliding surface with the lowest
' factor of safety (FS). FindInitialSlopeSurfaceFromLimits picks a starting surface: first a user
' start line, then a six-step grid inside the AUTO X limits, then a capped nested scan, then
' optional steep-terrain exploration lines. AnalyzeSlopeStabilityAutoSpecific refines CustomSL2 by
' moving one point at a time, re-running the analysis, and periodically extrapolating the surface.
' It keeps the best result in SF. Both routines rely on each analysis call leaving FSrot,
' FSrotExists and Slices on Me, and they read these straight after each call, so another analysis
' must not run in between.
Imports OpenTK
Imports Microsoft.VisualBasic.ApplicationServices
Imports DeepEx2014.MOD_SurfaceImaging
Imports DEEPEX2014.MOD_SiteStabil
Imports DEEPEX2014.MOD_SlopeStabl.SlidingSurface
Imports DEEPEX2014.MOD_SlopeStabl.ExternalForce
Imports DEEPEX2014.MOD_Conduct_Strip.conducter
Imports DEEPEX2014.ModMain
Imports System.Runtime.CompilerServices
Imports DeepEx2014.Mod_Shell_Interaction
Imports System.Runtime.InteropServices
Imports System.Windows
Imports TopoMarkMapProjections
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

	Partial Class SlidingSurface


		''' <summary>
		''' Returns Nothing when no stage yields a usable surface and HasSteepSurface is False, or
		''' when any exception is raised. Otherwise it returns a new SurfaceLine copied from the
		''' best candidate, so the caller's tempSL is not shared with the result.
		''' </summary>
		Private Function FindInitialSlopeSurfaceFromLimits(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
												  ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer,
												  ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
												  ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
												  ByRef UseCustomLineMode As Boolean, ByRef Xground As Double(), ByRef Zground As Double(),
												  ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
												  ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep,
												ByRef TXT_Up As System.Windows.Forms.TextBox,
												  Optional ByVal HasSteepSurface As Boolean = False) As ModBorings.SurfaceLine
			Try
				' =========================================================
				' Initial Slope Surface Search using AUTO Slope Limits
				' This method finds a good starting surface within reasonable angle limits
				' =========================================================

				Dim bestSurf As ModBorings.SurfaceLine = Nothing
				' Sentinel large enough that the first computed FS always replaces it.
				Dim bestCurrent As Double = 1000000.0
				Dim FoundNewBest As Boolean = False
				' Percentage tolerance turned into a fraction with a floor, e.g. ForceTolerance 5
				' gives 0.05, while 0.02 gives 0.0002 and is raised to 0.001.
				Dim TolFound As Double = SL.ForceTolerance / 100.0
				TolFound = Math.Max(TolFound, 0.001)
				Dim PointsArePrime As Boolean = True
				' The grid loop runs 0 To gridnumber, so it tests 6 surfaces, not 5.
				Dim gridnumber As Integer = 5

				Dim XL_c, XR_c As Double
				Dim testout As Integer

				Dim tempSL As New ModBorings.SurfaceLine
				Dim DPAP As New ModBorings.SurfaceLine

				Dim AP_soil As Double = SL.A_act
				Dim PA_soil As Double = SL.A_pas
				Dim CalculateOnlyForSF_Reduction As Boolean = False
				Dim testcheck As Boolean

				Dim P1c, P2c, P3c As Dpoint
				Dim goodOffset As Boolean = False
				Dim veryBestSliceWA As SlopePoint
				Dim veryBestOffset As Double = 0

				Debug.WriteLine("FindInitialSlopeSurfaceFromLimits: Starting initial surface search...")

				' Try using user-defined starting surface
				If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then
					' create a surface based on this line
					tempSL = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)
					' If no surface can be built from the user line, the method falls through to
					' the grid search.
					If tempSL IsNot Nothing Then
						testout = DirectCast(Me, MOD_SlopeStabl.SlidingSurface).AnalyzeSlopeStabilityCase(
									MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
									UserSoilCase1, Xground, Zground, UseCustomLineMode, P1c, P2c,
									AP_soil, PA_soil, tempSL, UseSlopeCodeB, y3Dmin, y3Dmax,
									1.0,
									CalculateOnlyForSF_Reduction, P3c,
									goodOffset, True,
									MyScratch, OptRecordScratch, P3.WallSections, P3)

						' A negative return or a missing FS means the analysis failed, and the
						' user surface is then ignored.
						If testout >= 0 AndAlso FSrotExists Then

							bestCurrent = FSrot
							bestSurf = New ModBorings.SurfaceLine()
							tempSL.Copy(tempSL, bestSurf)
							FoundNewBest = True

							Debug.WriteLine($"User start surface found: FS = {bestCurrent:F3}")

							If TXT_Up IsNot Nothing Then
								Update_TXTbox(TXT_Up, $"Initial search using user surface, FS = {bestCurrent:F3}")
							End If
							' An accepted user start surface ends the search at once, so the grid,
							' scan and steep stages never run.
							Return bestSurf
						End If
					End If
				End If

				' Grid search for good initial surfaces
				Dim XLStep As Double = (SL.AUTO_XLmax - SL.AUTO_XLmin) / gridnumber
				' XR steps from XRmax toward XRmin while XL steps from XLmin toward XLmax. E.g. XL
				' [0,10] and XR [30,40] give the pairs (0,40), (2,38) … (10,30), so the surface
				' narrows on both sides together.
				Dim XRStep As Double = (SL.AUTO_XRmin - SL.AUTO_XRmax) / gridnumber

				Debug.WriteLine($"Initial grid search: XL range [{SL.AUTO_XLmin:F2}, {SL.AUTO_XLmax:F2}], XR range [{SL.AUTO_XRmin:F2}, {SL.AUTO_XRmax:F2}]")

				Dim counte As Integer
				Dim testoutc As Boolean
				For i As Integer = 0 To gridnumber

					XL_c = SL.AUTO_XLmin + XLStep * i
					XR_c = SL.AUTO_XRmax + XRStep * i

					' tempSL is reused by every grid step, so an improvement must be copied out
					' before the next step overwrites it.
					testcheck = MOD_SlopeStabl.GenerateReasonableCustomSurfaceNew(MyN, DS, XL_c, XR_c, tempSL, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

					If testcheck Then
						' The angle filter runs before the analysis so that rejected shapes cost
						' no stability calculation.
						testoutc = SlopeSurfaceMeetsAngleLimitCriteria(tempSL, Xground, Zground, SL)

						If testoutc Then

							' Run quick analysis to test viability
							counte = DirectCast(Me, MOD_SlopeStabl.SlidingSurface).AnalyzeSlopeStabilityCase(
										MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
										UserSoilCase1, Xground, Zground, UseCustomLineMode, P1c, P2c,
										AP_soil, PA_soil, tempSL, UseSlopeCodeB, y3Dmin, y3Dmax,
										1.0,
										CalculateOnlyForSF_Reduction, P3c,
										goodOffset, True,
										MyScratch, OptRecordScratch, P3.WallSections, P3)

							If counte >= 0 AndAlso FSrotExists Then

								' Only strictly lower FS values replace the best, so on ties the
								' earliest grid surface wins.
								If (Me.FSrot < bestCurrent) Then
									bestCurrent = Me.FSrot
									If bestSurf Is Nothing Then bestSurf = New ModBorings.SurfaceLine()
									tempSL.Copy(tempSL, bestSurf)
									FoundNewBest = True
									Debug.WriteLine($"Better initial surface found: XL={XL_c:F2}, XR={XR_c:F2}, FS={bestCurrent:F3}")
								End If
							End If
						Else
							Debug.WriteLine($"Surface rejected by angle criteria: XL={XL_c:F2}, XR={XR_c:F2}")
						End If

					Else
						Debug.WriteLine($"Surface generation failed: XL={XL_c:F2}, XR={XR_c:F2}")
					End If

				Next


				' With HasSteepSurface the method goes on even without a grid result, leaving the
				' steep exploration to supply a surface.
				If Not FoundNewBest And Not HasSteepSurface Then
					Debug.WriteLine("No valid initial surface found in grid search")
					Return Nothing
				End If

				Debug.WriteLine($"Starting detailed search with best FS = {bestCurrent:F3}")


				Dim DX1, DX2 As Double
				' The divisors swap with the side, and each step is floored at 1. E.g. an XL range
				' of 20 gives DX1 = 4 when DR_Side <= 0 and 5 otherwise.
				If DR_Side <= 0 Then
					DX1 = Math.Max(Math.Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 5.0, 1.0)  ' Ensure at least 1 ft step
					DX2 = Math.Max(Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 4.0, 1.0)
				Else
					DX1 = Math.Max(Math.Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 4.0, 1.0)  ' Ensure at least 1 ft step
					DX2 = Math.Max(Math.Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 5.0, 1.0)
				End If


				Dim counterForce As Integer = 0
				Dim maxIter As Integer = 100
				Dim NewFS As Double
				NewFS = bestCurrent
				' XL descends and XR ascends. A reversed range (XLmax < XLmin) gives no XL
				' iterations at all, while a zero range runs once because the step is floored at
				' 1.
				For XLtest As Double = SL.AUTO_XLmax To SL.AUTO_XLmin Step -DX1
					For XRtest As Double = SL.AUTO_XRmin To SL.AUTO_XRmax Step DX2

						counterForce = counterForce + 1
						' Exit For leaves only the XR loop; the matching check after it stops the
						' XL loop, capping the scan at 100 surfaces in total.
						If counterForce > maxIter Then

							Exit For
						Else
							XL_c = XLtest
							XR_c = XRtest
						End If

						' Test this surface with reasonable angle limits
						If ExamineSlidingSurfaceToExistingAuto(MyN, NewFS, DPAP, XL_c, XR_c, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, veryBestSliceWA, veryBestOffset, P1c, P2c, AP_soil, PA_soil, CalculateOnlyForSF_Reduction, P3c, goodOffset, MyScratch, OptRecordScratch, P3) Then

							' NewFS is passed by reference, starts at the grid best and is not
							' reset between tests, so each test is compared against the current
							' best.
							If NewFS < bestCurrent Then

								If FSrotExists Then
									' An improvement counts only if its slices also pass the base
									' checks with TolFound; otherwise the surface is dropped even
									' with a lower FS.
									If BaseSliceChecksAreProper(Slices, TolFound, DS.ProjectInfo, PointsArePrime) Then

										bestCurrent = NewFS
										DPAP.Copy(DPAP, bestSurf)
										Debug.WriteLine($"Improved surface: XL={XL_c:F2}, XR={XR_c:F2}, FS={bestCurrent:F3}")

										If TXT_Up IsNot Nothing Then
											Update_TXTbox(TXT_Up, $"Initial search: XL={XL_c:F2}, XR={XR_c:F2}, FS={bestCurrent:F3}")
										End If

									End If
								End If

							End If

						End If

					Next XRtest
					' Carries the 100-surface cap out of the inner loop.
					If counterForce > maxIter Then
						Exit For
					End If
				Next XLtest
				' check if method search only steep surface is enabled in which case, we perform another search for surfaces on the 
				' steep part of the boring and add them to our search
				If HasSteepSurface Then

					Dim ExplorationLines As New List(Of ModBorings.SurfaceLine)
					Dim PointCount As Integer = SL.AUTO_nP
					' PointCount uses the upper bound of bestSurf.PT (last index), falling back to
					' SL.AUTO_nP when no surface exists yet.
					If bestSurf IsNot Nothing Then
						If bestSurf.PT IsNot Nothing Then
							PointCount = bestSurf.PT.GetUpperBound(0)
						End If
					End If
					GenerateExplorationSurfacesForSteepTerrain(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, PointCount, ExplorationLines, 8, Xground, Zground)
					' Every exploration line is analysed in full and competes with the scan's best
					' on FS alone, without the angle or slice checks used earlier.
					For ZZ As Integer = 0 To ExplorationLines.Count - 1
						testout = DirectCast(Me, MOD_SlopeStabl.SlidingSurface).AnalyzeSlopeStabilityCase(
									MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
									UserSoilCase1, Xground, Zground, UseCustomLineMode, P1c, P2c,
									AP_soil, PA_soil, ExplorationLines(ZZ), UseSlopeCodeB, y3Dmin, y3Dmax,
									1.0,
									CalculateOnlyForSF_Reduction, P3c,
									goodOffset, True,
									MyScratch, OptRecordScratch, P3.WallSections, P3)

						If testout >= 0 AndAlso FSrotExists Then

							If FSrot < bestCurrent Then
								bestCurrent = FSrot
								If bestSurf Is Nothing Then bestSurf = New ModBorings.SurfaceLine()
								ExplorationLines(ZZ).Copy(ExplorationLines(ZZ), bestSurf)
								FoundNewBest = True
								' XL_c and XR_c still hold the last scan values here, not the
								' limits of this exploration line.
								Debug.WriteLine($"Better initial surface found: XL={XL_c:F2}, XR={XR_c:F2}, FS={bestCurrent:F3}")
							End If
						Else
							Debug.WriteLine($"Surface rejected by angle criteria: XL={XL_c:F2}, XR={XR_c:F2}")
						End If
					Next
				End If
				Debug.WriteLine($"Initial surface search completed: Final FS = {bestCurrent:F3}")
				' Can still be Nothing when only the steep stage ran and none of its lines
				' produced an FS.
				Return bestSurf
			Catch ex As Exception
				' Errors are logged and reported as Nothing, the same as finding no surface.
				Debug.WriteLine($"FindInitialSlopeSurfaceFromLimits exception: {ex.Message}")
				Return Nothing
			End Try
		End Function


		''' <summary>
		''' Works on CustomSL2 in place and uses CustomSL1 as the baseline for extrapolation. SF
		''' receives the best surface, slices and FS, and DS gets the results when the search
		''' converges.
		''' </summary>
		Public Sub AnalyzeSlopeStabilityAutoSpecific(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
												  ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer,
												  ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
												  ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP As SlopePoint(,),
												  ByRef SF As SlidingSurface,
												  ByRef TXT_Up As System.Windows.Forms.TextBox,
												  ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
												  ByRef Xground As Double(), ByRef Zground As Double(),
												  ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
												   ByRef MyFRM As FormMainNew,
												   ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep,
												   ByRef CustomSL1 As ModBorings.SurfaceLine, ByRef CustomSL2 As ModBorings.SurfaceLine,
												  Optional ByVal IndxForView As Integer = -1)

			' searches specifically for a surface within these auto limits

			Dim MaxIter As Integer = SL.AUTO_MaxIter
			Dim Iter As Integer = 0
			Dim CenterPT As New Dpoint  ' pe center line
			Dim NewP1 As New Dpoint
			Dim P3c As New Dpoint

			' CenterPT ends up as the BL point with the smaller X and NewP1 as the other; both are
			' passed only to the soil nail mobilization.
			CenterPT.X = SL.BL_PT1.X
			CenterPT.Y = SL.BL_PT1.Y
			NewP1.X = SL.BL_PT2.X
			NewP1.Y = SL.BL_PT2.Y

			If SL.BL_PT2.X < SL.BL_PT1.X Then
				NewP1.X = SL.BL_PT1.X
				NewP1.Y = SL.BL_PT1.Y

				CenterPT.X = SL.BL_PT2.X
				CenterPT.Y = SL.BL_PT2.Y

			End If

			Dim ndivSurf As Integer = SL.BL_Ndiv

			ndivSurf = Math.Max(ndivSurf, 0)

			Dim P1c As New Dpoint
			Dim P2c As New Dpoint

			Dim iiSL As Integer
			Dim XI As Integer
			Dim PointsArePrime As Boolean = True

			Dim MainStr As String

			Dim tempSurf As New ModBorings.SurfaceLine
			Dim listFlatSurfaces As Integer = 0
			Dim MaxFlatSurface As Integer = 10
			' BestFS1 is the FS last stored in SF, bestFS the lowest seen in the loop, and StartFS
			' the FS Me held on entry (1000 if none).
			Dim BestFS1 As Double = 1000000.0
			Dim bestFS As Double = 1000000.0
			Dim BestFSMain As Double
			Dim StartFS As Double = 1000.0
			Dim tempFS As New SlidingSurface
			Dim BestFoundOnceLast As Boolean = False

			' An FS already present on entry is saved with its slices in tempFS, so the end of the
			' method can fall back to it.
			If FSrotExists Then
				BestFS1 = FSrot
				bestFS = BestFS1
				StartFS = BestFS1
				BestFoundOnceLast = True
				Call CopyTo(tempFS)
				Call CopySlicesTo(tempFS)
			End If

			Dim bestRSF As New ModBorings.SurfaceLine
			Dim TolFound As Double = SL.ForceTolerance / 100.0
			TolFound = Math.Max(TolFound, 0.001)

			Dim AP_soil As Double = SL.A_act
			Dim PA_soil As Double = SL.A_pas


			Dim OptimizeResult As Boolean
			Dim testout As Integer

			Dim veryBestSliceWA As SlopePoint
			Dim veryBestOffset As Double

			Dim goodOffset As Boolean = False
			Dim CalculateOnlyForSF_Reduction As Boolean

			' Set up coarse vs fine direction vectors 
			Dim XDir(0 To 8), YDir(0 To 8) As Integer

			' Nine direction pairs (indices 0 To 8) are filled for AUTO_MovePoints.
			Call AUTO_SetDirectionVectors(XDir, YDir)


			' Set up initial DeltaXi and DeltaZ values
			Dim nIndexMov As Integer = CustomSL2.PT.GetUpperBound(0)
			' One step size per point of CustomSL2, so every point adapts its own move length.
			Dim DeltaX(0 To nIndexMov), DeltaY(0 To nIndexMov) As Double
			Call AUTO_PassInitialDeltas(DeltaX, DeltaY, SL)

			' temporariliy change. set delta Y to 0 since we use a 1D variation search
			DeltaY(0) = 0.0F
			' The end points keep only a horizontal step.
			DeltaY(nIndexMov) = 0.0F

			Dim TestDX As Double
			Dim TestDY As Double
			Dim cDX As New Dpoint
			Dim IndxMov As Integer
			Dim MoveDirection As Integer = 1
			Dim MovePointCounter As Integer = 0
			Dim moved As Boolean
			Dim ToleranceFS As Double = 0.001
			Dim startLIndx As Integer = CustomSL1.PT.GetUpperBound(0)
			Dim DeltaDifference As Double
			Dim minImportantDx As Double = 0.1

			Dim ExtrapolateCustomSurface As Boolean
			Dim startIndx As Integer

			' set up starting points and ending points based on DR_Side
			Select Case DR_Side

				Case -1
					IndxMov = -1
					MoveDirection = 1
				Case 1
					IndxMov = startLIndx + 1
					MoveDirection = -1
				Case Else

			End Select
			startIndx = IndxMov


			' Starting at 6 leaves the counter below 8, and MaxIter is raised to at least 1500.
			MovePointCounter = 6
			MaxIter = Math.Max(1500, SL.AUTO_MaxIter)
			Dim LimitTestAmount As Integer = 400
			' LimitTestAmount and this timestamp throttle form refreshes during the search.
			Dim LastTimeLookedObserved As Date = Now
			Dim NumIter As Integer = 0
			' Each iteration is wrapped in its own Try, so a failure skips only that iteration.
			For Iter = 0 To MaxIter
				Try


					OptimizeResult = False

					' establish the move counter to position points in the next bit of movement

					If Iter <= 0 Then GoTo CalculateInitialSurface



224:				' set up indXmov point to work
					' After advancing, the index is clamped: DR_Side -1 stops at startLIndx and 1
					' stops at 0, so a sweep that overruns repeats its last point.
					IndxMov = IndxMov + MoveDirection
					Select Case DR_Side
						Case -1
							IndxMov = Math.Min(IndxMov, startLIndx)
						Case 1
							IndxMov = Math.Max(IndxMov, 0)
					End Select


					' set up TestDX and TestDY and cDX

					TestDX = Math.Abs(AUTO_ReturnNormalDelta(DeltaX(IndxMov)))
					TestDY = Math.Abs(AUTO_ReturnNormalDelta(DeltaY(IndxMov)))

					' The first and last points of the surface never move vertically.
					If IndxMov = 0 Or IndxMov = nIndexMov Then TestDY = 0.0

					' cDX is taken before the move; it restores the point when no improvement is
					' found and measures how far the point moved when one is.
					cDX = CustomSL2.PT(IndxMov)

221:				moved = False
					AUTO_MovePoints(CustomSL2, DS, MyN, IndxMov, TestDX, TestDY, SL, XDir, YDir, MovePointCounter, moved, Xground, Zground, cDX, DS.ProjectInfo, P3)


					' While moves succeed and the counter is below 8, the point is moved again
					' without analysis. At the counter limit the sweep either ends the iteration
					' at its last index or advances to the next point.
					If moved Then
						' be sure to start over from small dx and dy changes

						If MovePointCounter < 8 Then
							GoTo 221
						Else
							Select Case DR_Side
								Case -1
									If IndxMov = startLIndx Then Continue For
								Case 1
									If IndxMov = 0 Then Continue For
							End Select
							GoTo 224

						End If

					End If
' Iteration 0 jumps straight here, so the unmodified CustomSL2 is analysed first.
CalculateInitialSurface:
					CalculateOnlyForSF_Reduction = False

					testout = DirectCast(Me, MOD_SlopeStabl.SlidingSurface).AnalyzeSlopeStabilityCase(
								MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
								UserSoilCase1, Xground, Zground, UseCustomLineMode, P1c, P2c,
								AP_soil, PA_soil, CustomSL2, UseSlopeCodeB, y3Dmin, y3Dmax,
								1.0,
								CalculateOnlyForSF_Reduction, P3c,
								goodOffset, True,
								MyScratch, OptRecordScratch, P3.WallSections, P3)

					' An FS is treated as missing when the slices fail the base checks or the
					' analysis returns a negative code.
					If FSrotExists Then If Not BaseSliceChecksAreProper(Slices, TolFound, DS.ProjectInfo, PointsArePrime) Then FSrotExists = False

					If testout < 0 Then
						testout = testout
						FSrotExists = False
					End If

					Dim bgo As Boolean
					If FSrotExists Then
						BestFSMain = FSrot
						DS.Staging(0).S(MyN).SlopeStabIsCalculated = True

						Call CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
								UserSoilCase1, Xground, Zground, UseCustomLineMode, CenterPT, NewP1,
								AP_soil, PA_soil, tempSurf, UseSlopeCodeB, y3Dmin, y3Dmax,
								CalculateOnlyForSF_Reduction, P3c, goodOffset,
								MyScratch, OptRecordScratch, P3)


						' Rounding to 8 decimals stops floating noise from counting as an
						' improvement.
						If Math.Round(BestFSMain, 8) < Math.Round(bestFS, 8) Then

							DeltaDifference = Math.Abs(BestFSMain - bestFS)
							MainStr = "Stage " & CStr(MyN) & ": Slope Stability => " & CStr(Math.Round(BestFSMain, 4)) & vbCrLf
							If BestFSMain < 2.3 Then
								listFlatSurfaces = listFlatSurfaces
							End If
							XI = Slices.GetUpperBound(0)
							Calc_Message = MainStr

							bestFS = BestFSMain

							Try

								listFlatSurfaces = listFlatSurfaces + 1
								' The text box is cleared after every 11 messages so the progress
								' list stays short.
								If listFlatSurfaces > MaxFlatSurface Then
									If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
									listFlatSurfaces = 0
								End If
								Call Update_TXTbox(TXT_Up, MainStr)
								If MyFRM IsNot Nothing Then
									If IndxForView < 0 Then
										MyFRM.SetTemporarySurfaceForAutoIteration(Me)
										' The full-form refresh happens only when
										' TimeFromStartExceedsLimit reports that 400 has passed,
										' so repeated improvements do not redraw every time.
										If TimeFromStartExceedsLimit(LastTimeLookedObserved, LimitTestAmount) Then
											MyFRM.Refresh()
										End If
									Else
										MyFRM.SetTemporarySurfaceForAutoIteration(Me, IndxForView)
									End If

								End If
							Catch ex As Exception

							End Try

							bgo = True
							' SF, its slices and the soil nail forces are replaced only when the
							' FS ties or beats the value SF already holds.
							If BestFSMain <= BestFS1 Then

								BestFS1 = BestFSMain
								Call CopyTo(SF)
								Call CopySlicesTo(SF)
								Call CopySoilNailForceToSoilNails(MyN, Me, DS)
								SF.DR_Side = DR_Side

							End If

							' On iteration 0 only the starting FS is recorded.
							If Iter = 0 Then
								Continue For
							End If

							' Converges when the gain is below 0.001 and AUTO_DXiCheckTolerance
							' accepts the step sizes against 0.1. The result is then written to DS
							' and the loop exits.
							If DeltaDifference < ToleranceFS Then

								If AUTO_DXiCheckTolerance(DeltaX, DeltaY, minImportantDx) Then
									OptimizeResult = True
									FSrotExists = True
									SF.FSrotExists = True
									SF.FSrot = BestFSMain
									FSrot = BestFSMain
									Call CopySlidingSurfaceResultsToDS(SF, MyN, DS)
									If IndxForView < 0 Then If MyFRM IsNot Nothing Then MyFRM.Refresh()
									Exit For
								Else
									If Not bgo Then
										DeltaX(IndxMov) = DeltaX(IndxMov) * (3.0 / 4.0)
										DeltaY(IndxMov) = DeltaY(IndxMov) * (3.0 / 4.0)
									End If
								End If
							End If

							' A successful step grows by the distance the point moved, e.g. DeltaX
							' 0.5 and a move of 0.3 give 0.8; steps at or below 0.1 are left as
							' they are.
							If bgo Then
								If DeltaX(IndxMov) > minImportantDx Then
									DeltaX(IndxMov) = DeltaX(IndxMov) + Math.Abs(CustomSL2.PT(IndxMov).X - cDX.X)
								End If
								If DeltaY(IndxMov) > minImportantDx Then
									DeltaY(IndxMov) = DeltaY(IndxMov) + Math.Abs(CustomSL2.PT(IndxMov).Y - cDX.Y)

								End If
							End If

							' do the one point progressive movement here to left

							MovePointCounter = 0

							If IndxMov = 0 Then iiSL = IndxMov

							' line separate to do the progressive one point move right to left
							Select Case DR_Side
								' Wraps the sweep: -1 or nIndexMov + 1 makes the next advance
								' restart at the first or last point.
								Case -1
									If IndxMov = nIndexMov Then IndxMov = -1
								Case 1
									If IndxMov = 0 Then IndxMov = nIndexMov + 1
							End Select

							Continue For
						End If

						If Iter = 0 Then
							Continue For
						End If

						' No improvement: the point goes back to its position before the move, and
						' the step halves once the counter has reached 8.
						CustomSL2.PT(IndxMov) = cDX
						If MovePointCounter = 8 Then
							DeltaX(IndxMov) = DeltaX(IndxMov) * 0.5
							DeltaY(IndxMov) = DeltaY(IndxMov) * 0.5
						End If

					Else
						If Iter = 0 Then
							Continue For
						End If

					End If

					If MovePointCounter = 8 Then
						NumIter = NumIter + 1
						ExtrapolateCustomSurface = False
						' fourth case
						' extrapolate the 1-D search to check further stations along the line at the same dX change. If none of these improve results, then

						Select Case DR_Side
							' Reaching the last point of a sweep resets the index to the sweep
							' start and triggers an extrapolation of the surface.
							Case -1
								If IndxMov = startLIndx Then
									IndxMov = startIndx
									ExtrapolateCustomSurface = True
								End If
							Case 1
								If IndxMov = 0 Then
									IndxMov = startIndx
									ExtrapolateCustomSurface = True
								End If
						End Select

						' Whether or not the extrapolated surface wins, CustomSL2 is then copied
						' into CustomSL1, so the next extrapolation works from this sweep's
						' result.
						If ExtrapolateCustomSurface Then
							' AUTO_ExtrapolateSurface builds bestRSF from the previous and current
							' surfaces; if its FS is lower, it replaces CustomSL2.
							If AUTO_ExtrapolateSurface(CustomSL1, CustomSL2, bestRSF, Xground, Zground) Then

								testout = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
								UserSoilCase1, Xground, Zground, UseCustomLineMode, P1c, P2c,
								AP_soil, PA_soil, bestRSF, UseSlopeCodeB, y3Dmin, y3Dmax,
								1.0,
								CalculateOnlyForSF_Reduction, P3c,
								goodOffset, True,
								MyScratch, OptRecordScratch, P3.WallSections, P3)

								If testout < 0 Then
									testout = testout
									FSrotExists = False
								End If

								If FSrotExists Then
									If FSrot < bestFS Then
										' revert back with another calculation
										BestFSMain = FSrot
										bestFS = FSrot
										BestFS1 = bestFS

										Call CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, veryBestSliceWA, veryBestOffset, Windex,
								UserSoilCase1, Xground, Zground, UseCustomLineMode, CenterPT, NewP1,
								AP_soil, PA_soil, tempSurf, UseSlopeCodeB, y3Dmin, y3Dmax,
								CalculateOnlyForSF_Reduction, P3c, goodOffset,
								MyScratch, OptRecordScratch, P3)

										If BestFSMain <= BestFS1 Then
											' change only if better

											BestFS1 = BestFSMain
											Call Copy(Me, SF)
											Call CopySlices(Me, SF)
											Call CopySoilNailForceToSoilNails(MyN, Me, DS)
											SF.DR_Side = DR_Side

										End If

										bestRSF.Copy(bestRSF, CustomSL2)


									End If

								End If
								' end the extraplated sliding surface

							End If

							' copy the custom surface
							CustomSL2.Copy(CustomSL2, CustomSL1)

						End If

						' Resetting the counter starts the next point's move sequence afresh.
						MovePointCounter = 0

					Else
						' Counter below 8: another move of the same point is tried before
						' re-analysis.
						GoTo 221
					End If

				Catch ex As Exception
					' Exceptions are swallowed so the search continues with the next iteration.
					OptimizeResult = OptimizeResult
				End Try
			Next

			' SF may not end above the FS held on entry. If the last analysis produced no FS, the
			' lower of the best and the entry surface is kept and marked as valid.
			If BestFoundOnceLast Then
				If FSrotExists Then
					' E.g. StartFS 1.35 and SF.FSrot 1.40 restore the entry surface and slices to
					' SF, with its FS set to 1.35.
					If SF.FSrot > StartFS Then
						SF.FSrot = StartFS

						' use the starting surface

						tempFS.CopyTo(SF)
						tempFS.CopySlicesTo(SF)
					End If

				Else
					' assume that the first force given is the best one, unless the search found a lower one
					If BestFS1 >= StartFS Then
						' E.g. StartFS 1.35 and BestFS1 1.28 keep the searched surface; equal or
						' higher values bring back the entry surface.
						tempFS.CopyTo(SF)
						tempFS.CopySlicesTo(SF)
					End If
					' Me is reloaded from SF so that its surface, slices and FSrot match the
					' result handed back.
					SF.CopyTo(Me)
					SF.CopySlicesTo(Me)
					FSrot = Math.Min(BestFS1, StartFS)
					FSrotExists = True
				End If
			End If

		End Sub


	End Class

End Module
End Namespace
