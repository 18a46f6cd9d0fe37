' Event handlers for the main form edit the current design section. They cover ground-surface
' elevations, cost and auto-schedule flags, mesh spacing and soil bonds, and they open the cost,
' crew, stage-time, expense, unit and wizard dialogs. Geometry handlers resolve the parent section
' with GetMyDSparent and back up the project and its linked sections before changing anything.
' Afterwards they recheck stages, rebuild the stage tree, refresh the water boxes, re-examine
' links and redraw. Flag handlers repeat their change on the section returned by
' CheckLinkedDS_Limitations when it reports a template. Option Strict Off is relied on for the
' late-bound sender.value and sender.Text reads and the implicit String to Double conversions.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports DEEPEX2014.Reports
Imports Microsoft.VisualBasic.Devices
Imports WindowsDriveDrawer
Imports FileIO = Microsoft.VisualBasic.FileIO
''''''''''LIBRARY
Imports Networker
Imports Elegant.Ui
Imports Elegant.Ui.Utilities
Imports System.Security.Permissions

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
	Inherits Form

#Region "SurfaceEditing"
	''' <summary>
	''' Despite its name, this runs on every ValueChanged of the center elevation box, and the Enter
	''' key handler also calls it directly. It moves one end point of the stage's right surface, or
	''' the whole surface if that surface is level, and then syncs wall 1's left surface.
	''' </summary>
	Private Sub RTXT_SURFACE_C_Validated(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_Center.ValueChanged

		' Programmatic filling of the tabs also raises ValueChanged, so this guard keeps refreshes
		' from being written back into the model.
		If MyTabsAreUpdatingNow = True Then Exit Sub

		Dim nPts As Integer
		Dim nS As Integer, ds As Integer = nDesignSection
		Dim i As Integer
		Dim j As Integer

		Dim MyWall As Integer = -1
		Dim Zold As Double, ZNew As Double
		Dim bLevel As Boolean = True

		Dim MyMsg As String
		Try
			ds = nDesignSection
			' Geometry is edited on the parent section, but the stage number still comes from the
			' section that is currently selected.
			ds = GetMyDSparent(Project3D.DesignSections, ds)
			nS = Project3D.DesignSections(nDesignSection).StageCur
			i = CHK_UseWall.SelectedIndex
			' The wall choice is clamped to 0 through the wall count. For example, SelectedIndex
			' -1 becomes 0, and 3 with two walls becomes 2.
			i = Math.Min(i, Project3D.DesignSections(ds).GetNumberOfWalls)
			i = Math.Max(i, 0)

			nPts = 0
			ZNew = RTXT_SurfaceEL_Center.Value
			If i = 1 Then
				'center wall -> last is the one
				nPts = Project3D.DesignSections(ds).Stages(nS).SurfaceR.GetUpperBound(0)
			ElseIf i <> 1 Then
				' 0 or 2 -> first point is the one
			End If
			' Wall choice 1 targets the last point of SurfaceR, and any other choice targets point
			' 0. An unchanged value leaves before the backup, so no empty undo step is recorded,
			' but the refresh at the end is skipped too.
			Zold = Project3D.DesignSections(ds).Stages(nS).SurfaceR(nPts).Y
			If ZNew = Zold Then Exit Sub

			'check if ALL of this wall is level - if not, don't do anything!
			bLevel = CheckSurfaceIsLevel(Project3D.DesignSections(ds).Stages(nS).SurfaceR)
			' A level surface is reset as a whole through SetLevelSurface. With a right wall, a
			' second call covers the other side.
			If bLevel = True Then
				Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ds))
				Call Project3D.DesignSections(ds).SetLevelSurface(ZNew, 1, 0, nS, nS, Project3D)
				If Project3D.DesignSections(ds).UseRightWall = True Then
					Call Project3D.DesignSections(ds).SetLevelSurface(ZNew, -1, 1, nS, nS, Project3D)
				End If
			ElseIf bLevel = False Then
				' For wall 0 the chosen point is set first, and then the difference ZNew - Zold is
				' passed to MoveSurfaceEL with the whole array. For example, Zold 10 and ZNew 12
				' pass 2.
				If i = 0 Then
					'simple - wall and center both change together
					Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ds))
					Project3D.DesignSections(ds).Stages(nS).SurfaceR(nPts).Y = ZNew
					Call MoveSurfaceEL(Project3D.DesignSections(ds).Stages(nS).SurfaceR, ZNew - Zold)
				ElseIf i = 1 Then	'center wall, center surface not level
					MyMsg = "Center surface is not level." & vbCrLf
					'but do the other points anyway
					nPts = Project3D.DesignSections(ds).Stages(nS).SurfaceR.GetUpperBound(0)
				End If

				' Whatever the wall choice, every point of the stage's right surface is copied
				' into wall 1's left surface for the same stage, so both stay identical.
				For j = 0 To Project3D.DesignSections(ds).Stages(nS).SurfaceR.GetUpperBound(0)
					Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceL(j).X = Project3D.DesignSections(ds).Stages(nS).SurfaceR(j).X
					Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceL(j).Y = Project3D.DesignSections(ds).Stages(nS).SurfaceR(j).Y
				Next

				' The copied last point is clamped between wall 1's Top minus L and its Top. For
				' example, with Top 100 and L 30, a Y of 105 becomes 100 and a Y of 60 becomes 70.
				j = Project3D.DesignSections(ds).Stages(nS).SurfaceR.GetUpperBound(0)
				Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceL(j).Y = Math.Min(Project3D.DesignSections(ds).Stages(nS).SurfaceR(j).Y, Project3D.DesignSections(ds).Staging(1).MyWall.Top)
				Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceL(j).Y = Math.Max(Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceL(j).Y, Project3D.DesignSections(ds).Staging(1).MyWall.Top - Project3D.DesignSections(ds).Staging(1).MyWall.L)
			End If

			Call Recheck_StagesAndItems(Project3D.DesignSections(ds), i, Project3D)
			' A failure while rebuilding the tree is swallowed so that the water boxes and views
			' below still refresh.
			Try
				Call Update_GenTreeStageAssumptions(ds, nS, Project3D.DesignSections, TREE_ALL, Project3D)
			Catch exA As Exception

			End Try

		Catch ex As Exception
			MsgBox(ex.Message)
		End Try

		' This runs after any caught error as well. Only the early Exit Sub paths skip it.
		UpdateWaterTexts(Project3D.DesignSections(ds), nS)

		Call ExamineAllLinks(ds, Project3D.DesignSections)
		Call refreshViews()
		Me.Invalidate()
	End Sub
	''' <summary>
	''' KeyValue 13 is Enter. The handler is called with Nothing for its event args, which it never
	''' reads, and focus then moves to the next box.
	''' </summary>
	Private Sub RTXT_Surface_C_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_SurfaceEL_Center.KeyDown
		Dim s As String
		Try
			s = e.KeyValue.ToString
			If s = "13" Then
				Call RTXT_SURFACE_C_Validated(sender, Nothing)
				RTXT_Water_Center.Focus()
			End If
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' This sets the first point of the right-side surface. With no walls, i ends at 0 and the
	''' stage's own SurfaceR is edited; with one or more walls, i is 1 and wall 1's staging surface
	''' is edited.
	''' </summary>
	Private Sub RTXT_SURFACE_R_Validated(sender As Object, e As EventArgs) Handles RTXT_SurfaceEL_R.Validated

		If MyTabsAreUpdatingNow = True Then Exit Sub

		Dim nPts As Integer
		Dim nS As Integer, ds As Integer = nDesignSection
		Dim i As Integer

		Dim MyWall As Integer = -1
		Dim Zold As Double, ZNew As Double, Zdel As Double
		Dim bLevel As Boolean = True
		Try
			ds = nDesignSection
			ds = GetMyDSparent(Project3D.DesignSections, ds)
			nS = Project3D.DesignSections(nDesignSection).StageCur
			i = 0
			i = Math.Min(1, Project3D.DesignSections(ds).GetNumberOfWalls)
			i = Math.Max(i, 0)

			Select Case Math.Min(i, 1)
				Case 0		'there's one wall - it controls both
					nPts = 0
					ZNew = RTXT_SurfaceEL_R.Value
					Zold = Project3D.DesignSections(ds).Stages(nS).SurfaceR(nPts).Y
					If ZNew = Zold Then Exit Sub
					' In this branch the backup happens before the level test, so every real
					' change is recorded either way.
					Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ds))

					bLevel = CheckSurfaceIsLevel(Project3D.DesignSections(ds).Stages(nS).SurfaceR)
					If bLevel = True Then
						Call Project3D.DesignSections(ds).SetLevelSurface(ZNew, 1, 0, nS, nS, Project3D)
					Else
						If ZNew = Zold Then Exit Sub
						Zdel = Project3D.DesignSections(ds).Stages(nS).SurfaceR(nPts).Y
						Project3D.DesignSections(ds).Stages(nS).SurfaceR(nPts).Y = ZNew
					End If
				Case 1
					nPts = 0
					ZNew = RTXT_SurfaceEL_R.Value
					' For walls, the elevation is compared against wall 1's staging surface rather
					' than the stage surface used in case 0.
					Zold = Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceR(nPts).Y
					If ZNew = Zold Then Exit Sub

					bLevel = CheckSurfaceIsLevel(Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceR)
					If bLevel = True Then
						Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ds))
						Call Project3D.DesignSections(ds).SetLevelSurface(ZNew, 1, 1, nS, nS, Project3D)
						If Project3D.DesignSections(ds).GetNumberOfWalls > 1 Then
							' With a second wall, the level value is also applied through the
							' wall-2 side, so the ground on both sides of the shared wall matches.
							Call Project3D.DesignSections(ds).SetLevelSurface(ZNew, -1, 2, nS, nS, Project3D)
						End If
					Else
						Call MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, ds))
						Project3D.DesignSections(ds).Staging(1).S(nS).SurfaceR(nPts).Y = ZNew
						' This keeps wall 2's first left point equal to wall 1's first right point
						' when the surface is not level.
						If Project3D.DesignSections(ds).GetNumberOfWalls > 1 Then Project3D.DesignSections(ds).Staging(2).S(nS).SurfaceL(0).Y = ZNew
					End If
			End Select

			Call Recheck_StagesAndItems(Project3D.DesignSections(ds), i, Project3D)
			Try
				Call Update_GenTreeStageAssumptions(ds, nS, Project3D.DesignSections, TREE_ALL, Project3D)
			Catch exA As Exception

			End Try
		Catch ex As Exception

		End Try

		UpdateWaterTexts(Project3D.DesignSections(ds), nS)

		Call ExamineAllLinks(ds, Project3D.DesignSections)
		Call refreshViews()
		Me.Invalidate()
	End Sub
	Private Sub RTXT_Surface_R_KeyPressed(sender As Object, e As KeyEventArgs) Handles RTXT_SurfaceEL_R.KeyDown
		Dim s As String
		Try
			s = e.KeyValue.ToString
			If s = "13" Then
				Call RTXT_SURFACE_R_Validated(sender, Nothing)
				RTXT_SurfaceEL_EL.Focus()
			End If
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' This is shared by the three elevation boxes. If reading the late-bound value throws, Cancel
	''' keeps focus in the box and blocks the Validated and refresh path.
	''' </summary>
	Private Sub RTXT_SURFACE_EL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RTXT_SurfaceEL_EL.Validating, RTXT_SurfaceEL_Center.Validating, RTXT_SurfaceEL_R.Validating

		Try
			Dim mytestDbl As Double
			mytestDbl = sender.value
		Catch ex As Exception
			e.Cancel = True
			Exit Sub
		End Try
	End Sub
	''' <summary>
	''' Without a right wall, the left box shows Water(0).Z and the right box shows Water(0).Zexc.
	''' With a right wall, the center box takes Water(0).Zexc and the right box takes Water(1).Zexc.
	''' Excavation-side values are rounded to three decimals, so 12.34567 shows as 12.346. An
	''' exception stops the remaining assignments silently.
	''' </summary>
	Private Sub UpdateWaterTexts(ByRef DS As DesignSection, ByRef nST As Integer)
		Try
			If DS.UseRightWall = False Then
				RTXT_Water_Left.Value = DS.Water(0, nST).Z
				RTXT_Water_Right.Value = Math.Round(DS.Water(0, nST).Zexc, 3)
			Else
				RTXT_Water_Left.Value = DS.Water(0, nST).Z
				RTXT_Water_Center.Value = Math.Round(DS.Water(0, nST).Zexc, 3)
				RTXT_Water_Right.Value = Math.Round(DS.Water(1, nST).Zexc, 3)
			End If
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' This is bound to both Validated and Click, so it can run twice per change. Each run sets
	''' UseCost for stages 0 through GetNumberOfStages inclusive and clears CostIsCalculated, which
	''' marks the cost as needing recalculation.
	''' </summary>
	Private Sub CHK_Cost_Calc_Validated(sender As Object, e As EventArgs) Handles CHK_Cost_Calc.Validated, CHK_Cost_Calc.Click

		Dim i As Integer, n As Integer
		Dim Templated As Integer
		Dim bTemplate As Boolean

		Try
			n = Project3D.DesignSections(nDesignSection).GetNumberOfStages

			For i = 0 To n
				Project3D.DesignSections(nDesignSection).Staging(0).S(i).UseCost = CHK_Cost_Calc.Checked
				Project3D.DesignSections(nDesignSection).Staging(0).S(i).CostIsCalculated = False
				' Wall 1's staging copies wall 0's flag only when a right wall is used and at
				' least one wall exists.
				If Project3D.DesignSections(nDesignSection).UseRightWall And Project3D.DesignSections(nDesignSection).GetNumberOfWalls > 0 Then
					'wall2 = right wall
					Project3D.DesignSections(nDesignSection).Staging(1).S(i).UseCost = Project3D.DesignSections(nDesignSection).Staging(0).S(i).UseCost
				End If
			Next

			Templated = nDesignSection
			' The returned index replaces the preset one. Only when bTemplate comes back True is
			' the same flag pass repeated on that section, using this section's stage count n.
			Templated = CheckLinkedDS_Limitations(Project3D.DesignSections, nDesignSection, 0, 0, bTemplate, "CHK_Cost_Calc_Validated", True, False)
			Try
				If bTemplate = True Then
					For i = 0 To n
						Project3D.DesignSections(Templated).Staging(0).S(i).UseCost = CHK_Cost_Calc.Checked
						Project3D.DesignSections(Templated).Staging(0).S(i).CostIsCalculated = False
						If Project3D.DesignSections(Templated).UseRightWall And Project3D.DesignSections(Templated).GetNumberOfWalls > 0 Then
							'wall2 = right wall
							Project3D.DesignSections(Templated).Staging(1).S(i).UseCost = Project3D.DesignSections(Templated).Staging(0).S(i).UseCost
						End If
					Next
				End If
			Catch ex As Exception

			End Try

		Catch ex As Exception

		End Try
	End Sub
	Private Sub RBTN_CostOptions_Click(sender As Object, e As EventArgs) Handles RBTN_CostOptions.Click
		Dim frm3 As FRM_COST
		' The cost form is built for the current section and disposed right away, and nothing here
		' shows it.
		frm3 = New FRM_COST(nDesignSection)
		Try
			frm3.Dispose()
		Catch ex As Exception
		End Try
	End Sub
	Private Sub CHK_Schedule_Use_Validated(sender As Object, e As EventArgs) Handles CHK_Schedule_Use.Validated, CHK_Schedule_Use.Click

		Dim i As Integer, ds As Integer
		Dim a As Integer, b As Integer, TextTemp As String
		Dim lTemp As Integer, uTemp As Integer, Templated As Integer
		Dim bTemplate As Boolean

		Try
			ds = nDesignSection
			' MsgBox style 4 gives Yes/No buttons, and a result of 6 is Yes. Yes applies the flag
			' to every stage, from 0 through GetNumberOfStages, while No limits it to the current
			' stage.
			TextTemp = lstr(5123)
			a = MsgBox(TextTemp, 4, lstr(5124))
			If a = 6 Then
				'yes to all
				lTemp = 0
				uTemp = Project3D.DesignSections(ds).GetNumberOfStages
			Else
				'single stage only
				lTemp = Project3D.DesignSections(ds).StageCur
				uTemp = lTemp
			End If

			' Unlike the geometry handlers, this edits the selected section directly rather than
			' its parent.
			For i = lTemp To uTemp
				Project3D.DesignSections(ds).Staging(0).S(i).UseAutoSchedule = CHK_Schedule_Use.Checked
				If Project3D.DesignSections(ds).UseRightWall And Project3D.DesignSections(ds).GetNumberOfWalls > 0 Then
					'wall2 = back wall
					Project3D.DesignSections(ds).Staging(1).S(i).UseAutoSchedule = Project3D.DesignSections(ds).Staging(0).S(i).UseAutoSchedule
				End If
			Next

			Templated = nDesignSection
			Templated = CheckLinkedDS_Limitations(Project3D.DesignSections, nDesignSection, lTemp, 0, bTemplate, "Check_Schedule_Use.Validated", True, False)
			Try
				' The template pass reuses the same stage range chosen in the prompt.
				ds = Templated
				If bTemplate = True Then
					For i = lTemp To uTemp
						Project3D.DesignSections(ds).Staging(0).S(i).UseAutoSchedule = CHK_Schedule_Use.Checked
						If Project3D.DesignSections(ds).UseRightWall And Project3D.DesignSections(ds).GetNumberOfWalls > 0 Then
							'wall2 = back wall
							Project3D.DesignSections(ds).Staging(1).S(i).UseAutoSchedule = Project3D.DesignSections(ds).Staging(0).S(i).UseAutoSchedule
						End If
					Next
				End If
			Catch ex As Exception

			End Try

		Catch ex As Exception

		End Try
	End Sub
	Private Sub RBTN_Crews_Click(sender As Object, e As EventArgs) Handles RBTN_Crews.Click

		Dim b As Boolean
		Try
			' The flag passed in is still False here, and its value afterwards is not used.
			Dim frm4 As FRM_Crews = New FRM_Crews(-1, -1, b, nDesignSection)
			frm4.Dispose()
		Catch ex As Exception
		End Try
	End Sub
	Private Sub RBTN_StageTimes_Click(sender As Object, e As EventArgs) Handles RBTN_StageTimes.Click

		Try
			Dim newNum As Boolean
			Dim NS As Integer = Project3D.DesignSections(nDesignSection).StageCur
			Dim stTemp As Integer

			stTemp = nDesignSection
			' When the linked-section check reports a new number, the global nDesignSection is
			' switched to it. The switch lasts after the dialog closes, and the stage-time form is
			' built for that section.
			stTemp = CheckLinkedDS_Limitations(Project3D.DesignSections, nDesignSection, NS, 0, newNum, "RBTN_StageTimes.Click", True, False)
			Try
				If newNum = True Then nDesignSection = stTemp
			Catch exA As Exception
			End Try

			Dim myFRM_STAGETIME As New FRM_StageTime(Project3D.DesignSections(nDesignSection).StageCur, nDesignSection)
			myFRM_STAGETIME.Dispose()

		Catch ex As Exception
			' Unlike most handlers here, a failure is reported with the full exception text.
			MsgBox(ex.ToString, 0, lstr(5125))
		End Try

	End Sub
	Private Sub RBTN_Expenses_Click(sender As Object, e As EventArgs) Handles RBTN_Expenses.Click

		Try
			Dim frm22 As New FRM_ProjectExpenses
			frm22.Dispose()
		Catch ex As Exception
		End Try

	End Sub
#End Region

#Region "General settings"
	''' <summary>
	''' This runs on both Validated and LostFocus. The text is converted implicitly to a Double and
	''' stored as the parent section's PARATIE_Mesh. It is then written back, so input such as
	''' "0.50" is normalized to "0.5". Links and views refresh even if the conversion throws.
	''' </summary>
	Private Sub TXT_DELTAZ_Validated(sender As Object, e As EventArgs) Handles TXT_DeltaZ.Validated, TXT_DeltaZ.LostFocus

		Dim ds As Integer
		Try
			ds = nDesignSection
			ds = GetMyDSparent(Project3D.DesignSections, ds)

			Dim newDbl As Double = sender.Text
			Project3D.DesignSections(ds).PARATIE_Mesh = newDbl
			sender.Text = newDbl
		Catch ex As Exception

		End Try
		Call ExamineAllLinks(ds, Project3D.DesignSections)
		Call refreshViews()
		Me.Invalidate()
	End Sub

	Private Sub TXT_DELTAZ_KeyPressed(sender As Object, e As KeyEventArgs) Handles TXT_DeltaZ.KeyDown

		Dim s As String
		Try
			s = e.KeyValue.ToString
			If s = "13" Then
				' Enter applies the mesh value immediately, without waiting for focus to leave.
				Call TXT_DELTAZ_Validated(sender, Nothing)
			End If
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' For unit system values below 2, the accepted range is 0.2 to 1 with 0.5 suggested; otherwise
	''' it is 0.1 to 0.5 with 0.2 suggested. For example, 1.5 under unit system 0 triggers the
	''' prompt, and Yes replaces the text with 0.5. A value outside the range is still accepted if
	''' the user answers No. Text that is not numeric throws and cancels validation.
	''' </summary>
	Private Sub TXT_DELTAZ_Validating(sender As Object, e As CancelEventArgs) Handles TXT_DeltaZ.Validating
		Dim n As Integer, ss As String, dMin As Double, dMax As Double, dOpt As Double

		Try
			Call ValidatePositiveNumber(sender)
			Dim myTestDbl As Double
			myTestDbl = sender.text
			If Project3D.GeneralInfo.UnitSystem < 2 Then
				dMin = 0.2
				dMax = 1
				dOpt = 0.5
			Else
				dMin = 0.1
				dMax = 0.5
				dOpt = 0.2
			End If
			If myTestDbl < dMin Or myTestDbl > dMax Then
				ss = lstr(5126) & vbNewLine
				ss = ss & lstr(5127) & dMin & " " & Project3D.GeneralInfo.UnitL & lstr(5128) & dMax & " " & Project3D.GeneralInfo.UnitL & vbNewLine
				ss = ss & lstr(5129) & dOpt & " " & Project3D.GeneralInfo.UnitL & "?"
				n = MsgBox(ss, 4, lstr(5130))
				If n = 6 Then
					TXT_DeltaZ.Text = dOpt
				End If
			End If

		Catch ex As Exception
			e.Cancel = True
			Exit Sub
		End Try

	End Sub
	Private Sub CHK_UseSoilBond_Validated(sender As Object, e As EventArgs) Handles CHK_UseSoilBond.Validated, CHK_UseSoilBond.Click


		Dim ds As Integer = nDesignSection
		ds = GetMyDSparent(Project3D.DesignSections, ds)
		Try
			' The soil bond flag is stored on the parent section, as the other general settings
			' are.
			Project3D.DesignSections(ds).UseSoilBonds = CHK_UseSoilBond.Checked
			'check the view settings? probably dont want to
		Catch ex As Exception
		End Try
		Call ExamineAllLinks(ds, Project3D.DesignSections)
		Call refreshViews()
		Me.Invalidate()
	End Sub
#End Region

#Region "WizardStart"
	''' <summary>
	''' Both the start button and the second getting-started button use the same routine.
	''' </summary>
	Private Sub BTN_START_WIZ_Click(sender As Object, e As EventArgs) Handles BTN_START_WIZ.Click, btn_getstartedWiz2.Click
		Call HandleGettingStarted()
	End Sub
	Private Sub RBTN_Wizard_Click(sender As Object, e As EventArgs) Handles SPLT_Wizard2D.ButtonClick, BTN_SOE_Wizard.Click

		' The unit system is captured before the units dialog opens, so a change made through the
		' dialog can be detected afterwards.
		Dim unitTemp As Integer = Project3D.GeneralInfo.UnitSystem

		Dim oldUnitSys As Integer
		Dim frm25 As New FRM_UnitsChange(Project3D.GeneralInfo.UnitSystem)
		Dim bUnitsOk As Boolean = frm25.GetVals
		frm25.Dispose()
		' If the units dialog returns False, the wizard never opens.
		If Not bUnitsOk Then Exit Sub

		oldUnitSys = Project3D.GeneralInfo.UnitSystem
		' Warnings are reloaded with the current unit system only when it differs from the
		' captured one, and a load failure does not stop the wizard.
		If oldUnitSys <> unitTemp Then
			Try
				Call Warning.LoadWarnings(LangNumber, StandardWarnings, oldUnitSys, UnitConvert)
			Catch ex As Exception
			End Try
		End If
		Dim frm10 As New FRM_Wizard(nDesignSection)
		' MyProblemType is read for the tab regeneration before the wizard form is disposed.
		Call WizardTabsRegen(nDesignSection, frm10.MyProblemType)
		frm10.Dispose()
	End Sub
#End Region

End Class
End Namespace
