' Renders a stage's stability results onto a Graphics canvas: a table of toe and related safety
' factors, the circular slip surface, and the net line load along a wall. Draw_ToeFS first counts
' the table rows under the same conditions it later uses to fill them. It then sizes a two-column
' string array, fills it row by row, and hands it to DrawTableGR. A block summary table may be
' drawn below it. When the old format flag is set, it instead writes one line at a time with
' DrawString, moving down by FontSize + 2 per line. Draw_ToeCircularSurface hands the drawing to
' the stage's circular surface object. Draw_NetLineLoadonWall turns wall result arrays into paired
' plot points for Draw_NewSinglePointGraph.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Form
Imports DEEPEX2014.ModMain
Imports System.Math
Imports System.Drawing
Imports System.Runtime.Serialization.Formatters.Binary
Imports DEEPEX2014.ModStringFunc
Imports DEEPEX2014.MODTypeLine
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

#Region "DRAWING THE CURRENT DESIGN FROM DEEPEX RESULTS"

	Partial Public Class DrawDeepEX2D

		#Region "DRAW CIRCULAR SURFACE"
		''' <summary>Subroutine to draw the toe safety factors for a given stage</summary>
		Public Shared Sub Draw_ToeFS(ByRef g As Graphics, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef MyN As Integer, FontSize As Integer, ByRef Xt As Integer, ByRef Yt As Integer,
																	ByRef PrintInOldFormatB As Boolean, ByRef MyFont As Font, ByRef ShapeType As Integer, ByRef DS As DesignSection, ByRef Wres As WallResults, ByRef iW As Integer)

			#Region "VARIABLES"
			Dim str As String 'string to write in the canvas

			' Working copy of the start height, so the old format lines advance Yt0 while the
			' ByRef Yt passed by the caller stays unchanged.
			Dim Yt0 As Integer = Yt 'assign original value of y level to be retained
			Dim MyBrush As New SolidBrush(Color.Black) 'define solid brush for shading

			' Counts only the rows below the header row; index 0 is reserved for the "Wall Toe
			' Safety" title or the "Parameter"/"Value" placeholder.
			Dim nRows As Integer = 0 'number of rows of the results table after the header row
			Dim str_Table_FS_toe(,) As String 'results table: parameter and value
			Dim iRow As Integer 'current row of the results table

			#End Region


			' The old format branch is empty here; control falls through to the OLD FORMAT region
			' after this If block, while the new format path leaves through Exit Sub.
			If PrintInOldFormatB Then ' PRINT IN OLD WAY

				' HERE WE WILL USE THE OLD WAY TO DISPLAY RESULTS

			Else ' PRINT IN NEW WAY

				#Region "COUNT THE ROWS OF THE TABLE"

				' Every increment in this counting block must match a row written in the filling
				' block below, under the same conditions, or the writes would run past the array's
				' upper bound.
				If MyST.AnyWallIsActive Then

					If MyST.IsCalculated Then

						nRows = 0

						If DS.UseConventional Then

							If MyST.Use_FS_Embed Then
								nRows += 1
								' Both branches add one row: FS Embed for ordinary walls, FS
								' Bearing for walls using the RT wall option.
								If Not (MyW.UseRT_Wall) Then
									nRows += 1
								Else
									nRows += 1
								End If
								If MyST.Use_FS_PAS Then nRows += 1
								If MyST.Use_FS_ROT Then nRows += 1
								If MyST.Use_FS_Circular Then nRows += 1
								' A failed toe and a non-negative required toe each add two rows:
								' the required toe depth and the toe elevation.
								If MyST.HasFailed Then
									MyBrush.Color = Color.Red
									nRows += 2
								Else
									If MyST.ReqToe >= 0 Then nRows += 2
								End If
							End If

							' Adds one row for the "Note:" line, which is always written under
							' conventional design, plus one row for MSE sliding and two for MSE
							' bearing and rotation.
							If DS.UseConventional Then
								nRows += 1
								If MyST.HasMSE_FSsliding Then nRows += 1
								If MyST.HasMSE_FSbearing Then nRows += 2
							End If

							If MyST.Calculate_AxialGEO Then nRows += 1

						End If

					End If

					If MyST.Calculate_BasalFS And MyST.FS_BasalIsCalculated Then
						nRows += 1
						' With more than one basal method, each method gets its own row on top of
						' the summary row; with exactly one method, that method's label reuses the
						' summary row. For example, 3 methods give 1 + 3 = 4 rows.
						If MyST.BasalFS_Methods.Count > 1 Then nRows += MyST.BasalFS_Methods.Count
					End If

				End If

				If MyST.FShydIsCalculated Then nRows += 1

				If MyST.AnyWallIsActive Then
					If DS.UseSprings And MyST.SpringIsCalculated Then
						nRows += 2
						If ShapeType = 2 Then nRows += 1
					End If
				End If

				' A wave overtopping row is counted when both a design method and an EuroTop
				' equation are set; design method 13 also adds one row for each enabled
				' transmission, flow-through, reflection or damage option.
				If MyST.WaveSettings.DesignMethod > 0 And MyST.WaveSettings.EuroTopEquation > 0 Then nRows += 1

				If MyST.WaveSettings.DesignMethod = 13 Then
					If MyST.WaveSettings.WaveTranmissionMethod > 0 Then nRows += 1
					If MyST.WaveSettings.WaveFlowThroughMethod > 0 Then nRows += 1
					If MyST.WaveSettings.WaveReflectionEquation > 0 Then nRows += 1
					If MyST.WaveSettings.WaveDamageAssesment > 0 Then nRows += 1
				End If

				If MyST.AnyWallIsActive Then
					If DS.UseSprings Or DS.UseConventional Then
						If MyST.Use_FS_TipWedge Then nRows += 1
					End If
				End If

				If DS.UseFE Then
					If MyST.PerformStrengthReductionAnalysis Then nRows += 1
				End If

				#End Region

				' Column 0 holds labels and column 1 holds values; rows run from 0 to nRows, so
				' the header plus nRows result rows fit.
				ReDim str_Table_FS_toe(1, nRows)
				iRow = 0

				If MyST.AnyWallIsActive Then

					If MyST.IsCalculated Then

						#Region "TOE RESULTS: DEEXP FS and BASAL FS"

						str_Table_FS_toe(0, iRow) = "Wall Toe Safety: "
						str_Table_FS_toe(1, iRow) = MyW.Name

						If DS.UseConventional Then

							If MyST.Use_FS_Embed Then

								#Region "EMBEDMENT STABILITY RESULTS"

								#Region "DISPLAY THE : EMBED FS"

								' STR DISPLAY THE EMBEDMENT LENGTH RESILTS

								iRow += 1
								str_Table_FS_toe(0, iRow) = "Min FS= "
								' The required-FS text from ToeFSreqString is appended after the
								' value rounded to 3 decimals.
								str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFS, 3))
								str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_toe)

								iRow += 1
								If Not (MyW.UseRT_Wall) Then

									str_Table_FS_toe(0, iRow) = "FS Embed= "
									str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFSembed, 3))
									str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_toe_Length)

								Else

									str_Table_FS_toe(0, iRow) = "FS Bearing="
									str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_Bearing, 3))

								End If
								#End Region

								#Region "PASSIVE"
								' DISPLAY PASSIVE TOE RESULT
								If MyST.Use_FS_PAS Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "FS pas.="
									str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFSpas, 3))
									str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_toe_Passive)
								End If
								#End Region

								#Region "ROTATIONAL"
								' DISPLAY ROT
								If MyST.Use_FS_ROT Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "FS Rot.= "
									str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFSrot, 3))
									str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_toe_Rotation)
								End If
								#End Region

								#Region "CIRCULAR"
								' DISPLAY CIRCULAR
								If MyST.Use_FS_Circular Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "FScircular= "
									' A circular FS of zero or less counts as not computed and
									' shows "No calc." in place of a number.
									If MyST.ToeFS_Circular > 0 Then
										str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFS_Circular, 3))
										str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_toe_Circular)
									Else
										str_Table_FS_toe(1, iRow) = "No calc."
									End If
								End If
								#End Region

								#Region "REQUIRED TOE ElEV"
								If MyST.HasFailed Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "Req. toe FS=1:"
									str_Table_FS_toe(1, iRow) = "Fail"
									iRow += 1
									str_Table_FS_toe(0, iRow) = "Toe El. FS=1:"
									str_Table_FS_toe(1, iRow) = "Fail"
								Else
									'Add the required toe level with the specified FS
									'calculate the required toe for the specified FS
									If MyST.ReqToe >= 0 Then

										iRow += 1
										str_Table_FS_toe(0, iRow) = "Req. toe FS=1:"
										' The required toe is a depth in project length units; it
										' becomes an elevation in the next row.
										str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ReqToe, 3)) & " " & DS.ProjectInfo.UnitL

										iRow += 1
										str_Table_FS_toe(0, iRow) = "Toe El. FS=1: "
										'excavation level at the wall, limited to the extent of the wall
										Dim exc_level As Double = Min(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, MyST.SurfaceR(0).Y)
										exc_level = Max(MyW.Top - MyW.L, exc_level)
										exc_level = Min(MyW.Top, exc_level)
										str_Table_FS_toe(1, iRow) = CStr(Round(exc_level - MyST.ReqToe, 3)) & " " & DS.ProjectInfo.UnitL
									Else
										' DO NOTHING
									End If
								End If
								#End Region

								#End Region

							End If

							If DS.UseConventional Then

								#Region "HAS MSE - SHOW MSE SLIDING BEARING AND ROTATION"

								If MyST.HasMSE_FSsliding Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "MSE Sliding"
									' A value of -1 or lower is the "not available / not
									' calculated" case, shown as "N/A - N/C"; real values are
									' rounded to 1 decimal.
									If MyST.FS_Sliding_MSE > -1 Then
										str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_Sliding_MSE, 1))
									Else
										str_Table_FS_toe(1, iRow) = "N/A - N/C"
									End If
								End If

								If MyST.HasMSE_FSbearing Then
									iRow += 1
									str_Table_FS_toe(0, iRow) = "MSE Bearing"
									If MyST.FS_Bearing_MSE > -1 Then
										str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_Bearing_MSE, 1))
									Else
										str_Table_FS_toe(1, iRow) = "N/A - N/C"
									End If

									iRow += 1
									str_Table_FS_toe(0, iRow) = "MSE Rotation"
									If MyST.FS_ROT_MSE > -1 Then
										str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_ROT_MSE, 1))
									Else
										str_Table_FS_toe(1, iRow) = "N/A - N/C"
									End If
								End If
								#End Region

								'Determine if excavation toe has failed
								iRow += 1
								str_Table_FS_toe(0, iRow) = "Note:"

								If MyST.HasFailed Then
									str_Table_FS_toe(1, iRow) = "Toe has failed"
								Else
									str_Table_FS_toe(1, iRow) = "Toe FS >=1"
								End If

							End If

							If MyST.Calculate_AxialGEO Then

								#Region "CALCULATE AXIAL PILE COMPRESSION"
								iRow += 1
								str_Table_FS_toe(0, iRow) = "RAT.axial.comp"
								If Wres.RAT_PileComp IsNot Nothing Then
									' Result arrays in WallResults are indexed by the stage number
									' MyN.
									Dim RAT_pilecomp As Double = Wres.RAT_PileComp(MyN)
									str_Table_FS_toe(1, iRow) = CStr(Round(RAT_pilecomp, 3))
								Else
									str_Table_FS_toe(1, iRow) = "N/A"
								End If
								#End Region

							End If

						End If

						#End Region

					End If

					#Region "DRAW THE FS FOR THE 2ND ZERO DISPLACEMENT POINT"
					' The tip wedge row sits outside the IsCalculated check, so it can appear even
					' when the stage itself is not marked calculated; the counting block uses the
					' same nesting.
					If DS.UseSprings Or DS.UseConventional Then
						If MyST.Use_FS_TipWedge Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "FS tip wedge"
							' A negative tip wedge FS shows as N/A.
							If MyST.TipWedgeFS.FS >= 0 Then
								str_Table_FS_toe(1, iRow) = CStr(Round(MyST.TipWedgeFS.FS, 3))
							Else
								str_Table_FS_toe(1, iRow) = "N/A"
							End If
						End If
					End If
					#End Region

				End If

				#Region "FEM: PRINT THE SFRM FS"

				If DS.UseFE Then
					If MyST.PerformStrengthReductionAnalysis Then
						iRow += 1
						' The strength reduction (c-phi) factor from the finite element analysis,
						' labelled with the Greek phi constant.
						str_Table_FS_toe(0, iRow) = "FS.c-" & GREEK_PHI
						str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_FEM_C_PHI, 3))
					End If
				End If
				#End Region

				If MyST.AnyWallIsActive Then

					If MyST.Calculate_BasalFS And MyST.FS_BasalIsCalculated Then

						#Region "PRINT FS.BASAL"
						iRow += 1
						str_Table_FS_toe(0, iRow) = "FS Basal="
						str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_BasalStability, 3))
						' The basal value ends with vbNewLine after the required-FS text.
						str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal) & vbNewLine


						If MyST.BasalFS_Methods.Count > 1 Then

							For i As Integer = 0 To MyST.BasalFS_Methods.Count - 1

								iRow += 1
								str_Table_FS_toe(0, iRow) = "Basal "

								Dim temp_string As String

								' Equation codes map to labels as 0 standard, 3 Prandtl, 1 Prandtl
								' CN, 2 circular. Any other code keeps the generic "Basal " label
								' and appends no required-FS text, because temp_string stays
								' Nothing.
								Select Case MyST.BasalFS_Methods(i).BasalFS_equation

									Case 0

										str_Table_FS_toe(0, iRow) = "Basal standard"
										temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal)

									Case 3

										str_Table_FS_toe(0, iRow) = "Basal Prandtl"
										temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_Prandtl)

									Case 1

										str_Table_FS_toe(0, iRow) = "Basal Prandtl CN"
										temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_PrandtlCN)

									Case 2

										str_Table_FS_toe(0, iRow) = "Basal circular"
										temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_Circular)

								End Select

								str_Table_FS_toe(1, iRow) = CStr(Round(MyST.BasalFS_Methods(i).FSbasal, 3))
								str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & temp_string & vbNewLine

							Next


						ElseIf MyST.BasalFS_Methods.Count = 1 Then

							' In the single-method case, the summary row is reused: its label
							' becomes the method name, and its value is rebuilt below from that
							' method's own FS.
							str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal) & vbNewLine

							Dim temp_string As String

							Select Case MyST.BasalFS_Methods(0).BasalFS_equation

								Case 0

									str_Table_FS_toe(0, iRow) = "Basal standard"
									temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal)

								Case 3

									str_Table_FS_toe(0, iRow) = "Basal Prandtl"
									temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_Prandtl)

								Case 1

									str_Table_FS_toe(0, iRow) = "Basal Prandtl CN"
									temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_PrandtlCN)

								Case 2

									str_Table_FS_toe(0, iRow) = "Basal circular"
									temp_string = MyST.ToeFSreqString(MyST.ToeFS_required.FS_Basal_Circular)

							End Select


							' This assignment replaces everything appended to the value so far, so
							' the row ends up holding only the method's FS and its required-FS
							' text.
							str_Table_FS_toe(1, iRow) = CStr(Round(MyST.BasalFS_Methods(0).FSbasal, 3))
							str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & temp_string & vbNewLine

						End If
						#End Region

					End If

				End If

				#Region "HYDROLIC STABILTY DESIGN APPROACH"

				'Print HYD if calculated
				If MyST.FShydIsCalculated Then
					iRow += 1
					str_Table_FS_toe(0, iRow) = "FS HYD= "
					str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FShyd, 3))
					str_Table_FS_toe(1, iRow) = str_Table_FS_toe(1, iRow) & MyST.ToeFSreqString(MyST.ToeFS_required.FS_HYD) & vbNewLine
				End If

				#End Region

				If MyST.AnyWallIsActive Then

					#Region "SPRING MOBILIZATION FS WITH EI UE APPROACH "

					'Print passive FS and active FS if design with springs is used
					Try
						' Any exception in this block is swallowed, so the rows not yet written
						' stay empty and drawing continues.
						If DS.UseSprings And MyST.SpringIsCalculated Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "Passive Mob. FS= "
							str_Table_FS_toe(1, iRow) = CStr(Round(MyST.ToeFS_Mob, 3))

							iRow += 1
							str_Table_FS_toe(0, iRow) = "Active Mob. FS= "
							str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_Active, 3))

							' Shape type 2 adds a hoop buckling row; it shows N/A unless a
							' buckling FS exists.
							If ShapeType = 2 Then

								iRow += 1
								str_Table_FS_toe(0, iRow) = "Hoop Buckling FS= "

								If MyST.HasFS_Buckling_Hoop Then
									str_Table_FS_toe(1, iRow) = CStr(Round(MyST.FS_BucklingHoop, 3))
								Else
									str_Table_FS_toe(1, iRow) = "N/A"
								End If

							End If
						End If

					Catch ex As Exception

					End Try

					#End Region

				End If

				'DISPLAY WAVE RESULTS IF REQUIRED
				Try
					' Wave rows read per-stage arrays from WallResults; an exception here, such as
					' an index past an array's end, is swallowed by the surrounding Try and later
					' rows are left blank.
					If MyST.WaveSettings.DesignMethod > 0 And MyST.WaveSettings.EuroTopEquation > 0 Then

						#Region "OVERTOPPING"

						iRow += 1
						str_Table_FS_toe(0, iRow) = "q.Overtop l/(m sec)"
						str_Table_FS_toe(1, iRow) = CStr(Round(Wres.q_overtop(MyN), 1))

						#End Region

					End If

					If MyST.WaveSettings.DesignMethod = 13 Then

						'Wave transmitted, reflected and evere settings are accounted for in this design approach
						'At least one of the following methods was used
						'effect of the water flow thorugh (N/A for 2DOF method)
						'effect of the wave transmission (N/A for 2DOF method)
						'effect of the wave reflection (N/A for 2DOF method)
						'wave damage due to seepage

						#Region "WAVE TRANSMISSION"

						If MyST.WaveSettings.WaveTranmissionMethod > 0 Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "Wave transmission Ct"
							str_Table_FS_toe(1, iRow) = CStr(Round(Wres.WaveTranmissionCT(MyN), 4))
						End If

						#End Region

						#Region "REFLECTION"

						'check if reflection was used
						If MyST.WaveSettings.WaveReflectionEquation > 0 Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "Wave reflection Cr"
							str_Table_FS_toe(1, iRow) = CStr(Round(Wres.WaveReflectionCr(MyN), 4))
						End If

						#End Region

						#Region "FLOW THROUGH"

						'FLOW THROUGH RATE
						If MyST.WaveSettings.WaveFlowThroughMethod > 0 Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "q.FlowThrough m3/(m sec)"
							str_Table_FS_toe(1, iRow) = CStr(Round(Wres.waveFlowThroughQ(MyN), 4))
						End If

						#End Region

						#Region "DAMAGE"

						'Damage stability number
						If MyST.WaveSettings.WaveDamageAssesment > 0 Then
							iRow += 1
							str_Table_FS_toe(0, iRow) = "Wave damage nSTAB"
							str_Table_FS_toe(1, iRow) = CStr(Round(Wres.WaveDamageStabilityNumber(MyN), 3))
						End If

						#End Region

					End If


				Catch ex As Exception

				End Try


				Dim font_dimension As Integer = CInt(MyFont.Size)

				' When no titled first row was written (no active wall, or stage not calculated),
				' the table still gets a generic header so DrawTableGR has something to draw.
				If str_Table_FS_toe(0, 0) Is Nothing Then
					str_Table_FS_toe(0, 0) = "Parameter"
					str_Table_FS_toe(1, 0) = "Value"
				End If


				' DrawTableGR returns the y position below the drawn table, which sets where the
				' block table starts.
				Dim y_after_first_table As Integer = DrawTableGR(g, True, 0, 1, 0, Xt, Yt, str_Table_FS_toe, False, "Toe FS Table", font_dimension, 300, MyFont, MyFont, True, Color.White)

				#Region "BLOCK INFO"

				' The block summary is drawn 5 units below the toe table, and only for a wall
				' using the RT wall option with RT type 14 in an active stage with at least one
				' block.
				If MyW.UseRT_Wall And DS.Staging(iW).RT_Wal.Type = 14 Then
					If MyST.AnyWallIsActive Then
						If DS.Staging(iW).RT_Wal.Blocks.Count > 0 Then

							Dim Yt_blocktable As Integer = y_after_first_table + 5

							Dim str_blocks(,) As String = DS.Staging(iW).RT_Wal.GenerateBlockSummaryTableStage(MyN, DS.ProjectInfo)
							DrawTableGR(g, True, 0, 1, 0, Xt, Yt_blocktable, str_blocks, False, " ", font_dimension, 300, MyFont, MyFont, True, Color.White)

						End If
					End If
				End If

				#End Region

				' The brush is disposed here because Exit Sub skips the disposal at the end of the
				' method.
				MyBrush.Dispose()
				Exit Sub

			End If

			#Region "OLD FORMAT"

			' Old format: each result is drawn as its own text line, with values below 1 in red
			' and others in black.
			If IsCalculated And MyST.IsCalculated Then

				str = "Wall Toe Safety: " & MyW.Name
				g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
				Yt0 += FontSize + 2

				If DS.UseConventional Then

					If MyST.Use_FS_Embed Then

						str = "Min FS= " & Round(MyST.ToeFS, 3)
						If MyST.ToeFS < 1 Then
							MyBrush.Color = Color.Red
						Else
							MyBrush.Color = Color.Black
						End If
						g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
						Yt0 += FontSize + 2


						If Not (MyW.UseRT_Wall) Then

							str = "FS Embed= " & Round(MyST.ToeFSembed, 3) & vbNewLine
							If MyST.ToeFSembed < 1 Then
								MyBrush.Color = Color.Red
							Else
								MyBrush.Color = Color.Black
							End If

						Else

							str = "FS Bearing= " & Round(MyST.FS_Bearing, 3) & vbNewLine
							If MyST.FS_Bearing < 1 Then
								MyBrush.Color = Color.Red
							Else
								MyBrush.Color = Color.Black
							End If

						End If
						g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
						Yt0 += FontSize + 2

						' DISPLAY PASSIVE TOE RESULT
						If MyST.Use_FS_PAS Then
							str = "FS pas.= " & Round(MyST.ToeFSpas, 3) & vbNewLine
							If MyST.ToeFSpas < 1 Then
								MyBrush.Color = Color.Red
							Else
								MyBrush.Color = Color.Black
							End If
							g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
							Yt0 += FontSize + 2
						End If

						' DISPLAY ROT
						If MyST.Use_FS_ROT Then
							str = "FS Rot.= " & Round(MyST.ToeFSrot, 3) & vbNewLine
							If MyST.ToeFSrot < 1 Then
								MyBrush.Color = Color.Red
							Else
								MyBrush.Color = Color.Black
							End If
							g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
							Yt0 += FontSize + 2
						End If

						If MyST.HasFailed Then
							MyBrush.Color = Color.Red
							str = "Req. toe FS=1: " & " Fail"
							g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
							Yt0 += FontSize + 2
							str = "Toe El. FS=1: " & " Fail"
							g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
							Yt0 += FontSize + 2
						Else
							MyBrush.Color = Color.Black
							If MyST.ReqToe >= 0 Then

								str = "Req. toe FS=1: " & " " & Round(MyST.ReqToe, 3) & " " & DS.ProjectInfo.UnitL
								g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
								Yt0 += FontSize + 2

								' Here the toe elevation is measured from the result elevation at
								' the excavation node of stage MyN, not from the clamped surface
								' level used in the table.
								str = "Toe El. FS=1: " & " " & Round(Wres.RES.EL(Wres.RES.iExc(MyN)) - MyST.ReqToe, 3) & " " & DS.ProjectInfo.UnitL
								g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
								Yt0 += FontSize + 2
							Else
								' DO NOTHING
							End If
						End If

					End If

					If MyST.Calculate_BasalFS And MyST.FS_BasalIsCalculated Then
						str = "FS Basal= " & Round(MyST.FS_BasalStability, 3) & vbNewLine
						If MyST.FS_BasalStability < 1 Then
							MyBrush.Color = Color.Red
						Else
							MyBrush.Color = Color.Black
						End If
						g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
						Yt0 += FontSize + 2
					End If

					'Print HYD if calculated
					If MyST.FShydIsCalculated Then
						str = "FS HYD= " & Round(MyST.FShyd, 3) & vbNewLine
						If MyST.FShyd < 1 Then
							MyBrush.Color = Color.Red
						Else
							MyBrush.Color = Color.Black
						End If
						g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
						Yt0 += FontSize + 2
					End If

					If DS.UseConventional Then
						'Determine if excavation toe has failed
						If MyST.HasFailed Then
							str = "Toe has failed"
							MyBrush.Color = Color.Red
						Else
							str = "Toe FS >=1"
							MyBrush.Color = Color.Black
						End If
						g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
						Yt0 += FontSize + 2
					End If

				End If

			End If

			'Print passive mobilization FS if design with springs is used
			Try
				' Runs only for the old format, since the new format has already exited; the brush
				' starts black and turns red when the mobilized passive FS is below 1.
				If DS.UseSprings And MyST.SpringIsCalculated Then
					MyBrush.Color = Color.Black
					If MyST.ToeFS_Mob < 1 Then MyBrush.Color = Color.Red
					str = "Passive Mob. FS= " & Round(MyST.ToeFS_Mob, 3)
					g.DrawString(str, MyFont, MyBrush, Xt, Yt0)
					Yt0 += FontSize + 2
				End If
			Catch ex As Exception

			End Try

			#End Region

			MyBrush.Dispose()

		End Sub

		''' <summary>Subroutine to draw the circular stability surface for a given stage</summary>
		Public Shared Sub Draw_ToeCircularSurface(ByRef g As Graphics, ByRef MyST As Stage, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, Optional OptShowSlicesB As Boolean = False)

			'DRAW THE SLIDING SURFACE AND SLICES USED
			If Not MyST.IsCalculated Then Exit Sub
			' Nothing is drawn unless the stage is calculated, the circular check is enabled, a
			' non-negative circular FS exists and a surface object is present.
			If Not MyST.Use_FS_Circular Then Exit Sub
			If MyST.ToeFS_Circular < 0 Then Exit Sub
			If MyST.CircSurface Is Nothing Then Exit Sub

			' One dashed gray 1-pixel pen is shared by the slices and the slip surface.
			Dim MyP As New Pen(Brushes.Gray, 1)
			MyP.DashStyle = DashStyle.Dash

			If OptShowSlicesB Then

				' Slices are drawn before the surface, so the surface line appears on top of them.
				MyST.CircSurface.Draw_SlipSlices(g, MyST.CircSurface, MyG, Xo, Yo, False, False, False, False, False, False, MyP, MyP)

			End If

			'Draw the sliding surface
			MyST.CircSurface.Draw_SlipSurface(g, MyST.CircSurface, MyG, Xo, Yo, MyP)
			MyP.Dispose()

		End Sub

		Public Shared Sub Draw_NetLineLoadonWall(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

			Dim MyPen As New Pen(Color.Black)
			MyPen.Width = 2
			Dim TextBrush As New SolidBrush(Color.Black)


			Dim SolidBrush1 As New SolidBrush(Color.Black)
			' ALLOCATE GRAPH SCALES
			Dim scaleX As Double = MyG.ScaleX
			Dim scaleY As Double = MyG.ScaleY

			Dim UnitText As String
			Dim MaxDecimal As Integer
			' US_IP units are labelled ksf and shown with 3 decimals; other unit systems use the
			' project stress unit with 1 decimal.
			If (MyI.UnitSystem = MODprojectInfo.UnitSystemConstant.US_IP) Then
				UnitText = "ksf"
				MaxDecimal = 3
			Else
				UnitText = MyI.UnitS
				MaxDecimal = 1

			End If

			#Region "POINT DATA: BEM RESULTS AVAILABLE"

			Dim j, nEL As Integer
			' Each element contributes two plot points, one for each end, so the arrays hold 2 ×
			' (upper bound of M + 1) entries.
			nEL = 2 * MyWW.RES.M.GetUpperBound(0) + 1
			Dim PointM(nEL, 0) As Double
			Dim PointMValue(nEL) As Double

			For i As Integer = 0 To MyWW.WIL.GetUpperBound(0)
				' Element i fills rows 2i and 2i+1; for example, element 3 uses rows 6 and 7. Both
				' rows share the elevation EL(i), and the line loads are negated before plotting.
				' The loop runs to the upper bound of WIL, which must not exceed that of RES.M.
				j = i * 2
				PointM(j, 0) = -MyWW.WIL(i, MyN)
				PointM(j + 1, 0) = -MyWW.WJL(i, MyN)
				PointMValue(j) = MyWW.RES.EL(i)
				PointMValue(j + 1) = MyWW.RES.EL(i)
			Next

			' Plot style, fill brush and min/max display come from the shared net line load result
			' settings and global flags.
			Draw_NewSinglePointGraph(g, 0, PointM, PointMValue, 1.0R, MyG, DrawResultsSettings(ResultsR_NETLINELOAD), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitText, FontDimensionGlobalGraph, DrawResultsSettings(ResultsR_NETLINELOAD).MyFillBrush, False, MyGS, MaxDecimal, MyFont)
			MyPen.Dispose()
			TextBrush.Dispose()
			SolidBrush1.Dispose()

			#End Region

		End Sub


		#End Region


	End Class


#End Region

End Module
End Namespace
