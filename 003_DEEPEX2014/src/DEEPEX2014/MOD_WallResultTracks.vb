Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Math
Namespace DEEPEX2014
Module MOD_WallResultTracks

	''' <summary>
	''' One tracker per wall, addressed by the same wall index used for DS.Staging(iW); the module
	''' routines index it directly, so it must hold an entry for every index from 0 up to
	''' DS.GetNumberOfWalls().
	''' </summary>
	Public WallResultsTracker As New List(Of WallResultTracker)

	''' <summary>
	''' Rebuilds the list with nWalls + 1 fresh trackers because the loop bound is inclusive: nWalls
	''' = 2 adds trackers at indices 0, 1 and 2, matching For iW = 0 To DS.GetNumberOfWalls() in the
	''' routines below. nWalls = 0 still yields one tracker, and a negative count leaves the list
	''' empty. The argument is passed ByRef but is not changed.
	''' </summary>
	Public Sub ResetWallResultTrackers(ByRef nWalls As Integer)

		' Clearing first discards trackers holding graphs and selection flags from an earlier
		' section, so no old curve can be hit-tested after the reset.
		WallResultsTracker.Clear()
		For i = 0 To nWalls
			WallResultsTracker.Add(New WallResultTracker)
		Next

	End Sub

	''' <summary>
	''' Paints, for each active wall at stage MyN, the highlight of every enabled curve under pixel
	''' (MyX, MyY) and then its crosshair and value label onto g. DrawMyResults is the global flag
	''' array that decides which curve groups take part.
	''' </summary>
	Public Sub WallResultTracks_DetectDraw(ByRef g As Graphics,
										   ByRef DS As DesignSection,
										   ByRef MyN As Integer,
										   ByRef MyX As Integer,
										   ByRef MyY As Integer)
		' An uncalculated section has no loaded graphs to test, so nothing is drawn.
		If (DS.IsCalculated) = False Then Exit Sub
		' Only Staging(0) is tested for stage MyN, so this single check gates every wall in the
		' loop below; MyN must be a valid stage index for it.
		If (DS.Staging(0).S(MyN).IsCalculated) = False Then Exit Sub

		' Inclusive bound: walls 0 through GetNumberOfWalls() are visited, so WallResultsTracker
		' needs GetNumberOfWalls() + 1 entries or the indexing below fails.
		For iW = 0 To DS.GetNumberOfWalls()

			' Walls without an active wall at this stage are skipped, so their trackers keep
			' whatever pixel data they last held but are neither drawn nor tested.
			If DS.Staging(iW).S(MyN).AnyWallIsActive Then
				' The highlight pass runs before the readout pass so the crosshair and text are
				' painted over the highlighted path rather than under it. Both passes test every
				' enabled graph without stopping, so overlapping curves can all be drawn at once.
				WallResultsTracker(iW).DetectAndDrawPaths(g, DrawMyResults, MyX, MyY, DS)
				WallResultsTracker(iW).DetectDrawValueTracker(g, DrawMyResults, MyX, MyY, DS)
			End If

		Next
	End Sub

	''' <summary>
	''' Returns True as soon as one active wall's tracker reports a hit at (MyX, MyY), which also
	''' leaves that graph marked selected. Walls after the hit are not visited, so their trackers
	''' are not asked to clear their selection flags on this call.
	''' </summary>
	Public Function WallResultTracks_IsDetected(ByRef DS As DesignSection,
												ByRef MyN As Integer,
												ByRef MyX As Integer,
												ByRef MyY As Integer) As Boolean

		' Default result for the two early exits and for a loop in which no wall is active.
		WallResultTracks_IsDetected = False
		If (DS.IsCalculated) = False Then Exit Function
		If (DS.Staging(0).S(MyN).IsCalculated) = False Then Exit Function
		' Same inclusive wall range as in WallResultTracks_DetectDraw, with the same need for
		' GetNumberOfWalls() + 1 trackers.
		For iW = 0 To DS.GetNumberOfWalls()

			If DS.Staging(iW).S(MyN).AnyWallIsActive Then
				' The result is overwritten for each active wall; because the loop exits on the
				' first True, a final True belongs to the wall that was hit, and a final False
				' means every active wall missed.
				WallResultTracks_IsDetected = WallResultsTracker(iW).IsDetected(DrawMyResults, MyX, MyY, DS)
				If WallResultTracks_IsDetected Then Exit For
			End If
		Next

	End Function

	''' <summary>
	''' Reports True when any active wall's tracker has a graph whose IsSelected flag differs from
	''' its InitStateDetect flag, stopping at the first such wall. The same calculated-state gates
	''' as the other module routines apply, so an uncalculated section gives False.
	''' </summary>
	Public Function WallResultTracks_ChangeIsDetected(ByRef DS As DesignSection,
													  ByRef MyN As Integer,
													  ByRef MyX As Integer,
													  ByRef MyY As Integer) As Boolean


		' Default result for the early exits and for walls that report no change.
		WallResultTracks_ChangeIsDetected = False
		If (DS.IsCalculated) = False Then Exit Function
		If (DS.Staging(0).S(MyN).IsCalculated) = False Then Exit Function

		For iW = 0 To DS.GetNumberOfWalls()

			' Inactive walls are not consulted, so a flag change on a wall that became inactive at
			' this stage is not reported.
			If DS.Staging(iW).S(MyN).AnyWallIsActive Then
				' DS is not passed on; the tracker compares only the flags it has stored.
				WallResultTracks_ChangeIsDetected = WallResultsTracker(iW).ChangeIsDetected(DrawMyResults, MyX, MyY)
				If WallResultTracks_ChangeIsDetected Then Exit For
			End If
		Next
	End Function

	''' <summary>
	''' Holds one TrackGraph per plotted result quantity for a single wall, each labelled through
	''' its constructor argument. The SetFor methods load the graphs, IsDetected and
	''' ChangeIsDetected work on each graph's selection flags, and the two drawing methods read each
	''' graph's pixel coordinates and TrackVal values.
	''' </summary>
	Public Class WallResultTracker

		Public WallIndex As Integer
		''' <summary>
		''' Each graph is created here by its initialiser and then created again in the constructor,
		''' so a new tracker starts with fresh, unloaded graphs.
		''' </summary>
		Public M As New TrackGraph("Moment")
		Public DX As New TrackGraph("Displacement")
		Public V As New TrackGraph("Shear")
		Public SHL As New TrackGraph("Soil effective horizontal left side")
		Public SHR As New TrackGraph("Soil effective horizontal right side")
		Public UL As New TrackGraph("Water pressure left side")
		Public UR As New TrackGraph("Water pressure right side")
		Public Q As New TrackGraph("Surcharge stress")
		Public EQ As New TrackGraph("Earthquake stresses")
		Public SVEL As New TrackGraph("Vertical effective stress left")
		Public SVER As New TrackGraph("Vertical effective stress right")
		Public SVTL As New TrackGraph("Tptal vertical stress left")
		Public SVTR As New TrackGraph("Total vertical stress right")
		Public P As New TrackGraph("Axial load")
		Public MCAPL As New TrackGraph("Moment capacity left side")
		Public MCAPR As New TrackGraph("Moment capacity right side")
		Public VCAPL As New TrackGraph("Shear capacity left side")
		Public VCAPR As New TrackGraph("Shear capacity right side")
		Public QNET As New TrackGraph("Net loading")
		Public WNET As New TrackGraph("Net water loading")
		Public IHYDL As New TrackGraph("Hydraulic gradient left side")
		Public IHYDR As New TrackGraph("Hydraulic gradient right side")
		Public RATM As New TrackGraph("Moment stress check")
		Public RATV As New TrackGraph("Shear stress check")
		Public RATC As New TrackGraph("Combined M-N stress check")
		Public HOOP As New TrackGraph("Hoop force")
		Public SU_AL As New TrackGraph("Undrained shear strength active left")
		Public SU_PL As New TrackGraph("Undrained shear strength passive left")
		Public SU_AR As New TrackGraph("Undrained shear strength active right")
		Public SU_PR As New TrackGraph("Undrained shear strength passive right")
		''' <summary>
		''' TOTAPP is not reassigned in the constructor, so the instance created here is the one a
		''' new tracker keeps.
		''' </summary>
		Public TOTAPP As New TrackGraph("Total Apparent Pressures")

		''' <summary>
		''' Replaces every graph except TOTAPP with a new instance carrying the same label as its
		''' initialiser.
		''' </summary>
		Public Sub New()
			M = New TrackGraph("Moment")
			DX = New TrackGraph("Displacement")
			V = New TrackGraph("Shear")
			SHL = New TrackGraph("Soil effective horizontal left side")
			SHR = New TrackGraph("Soil effective horizontal right side")
			UL = New TrackGraph("Water pressure left side")
			UR = New TrackGraph("Water pressure right side")
			Q = New TrackGraph("Surcharge stress")
			EQ = New TrackGraph("Earthquake stresses")
			SVEL = New TrackGraph("Vertical effective stress left")
			SVER = New TrackGraph("Vertical effective stress right")
			SVTL = New TrackGraph("Tptal vertical stress left")
			SVTR = New TrackGraph("Total vertical stress right")
			P = New TrackGraph("Axial load")
			MCAPL = New TrackGraph("Moment capacity left side")
			MCAPR = New TrackGraph("Moment capacity right side")
			VCAPL = New TrackGraph("Shear capacity left side")
			VCAPR = New TrackGraph("Shear capacity right side")
			QNET = New TrackGraph("Net loading")
			WNET = New TrackGraph("Net water loading")
			IHYDL = New TrackGraph("Hydraulic gradient left side")
			IHYDR = New TrackGraph("Hydraulic gradient right side")
			RATM = New TrackGraph("Moment stress check")
			RATV = New TrackGraph("Shear stress check")
			RATC = New TrackGraph("Combined M-N stress check")
			HOOP = New TrackGraph("Hoop force")
			SU_AL = New TrackGraph("Undrained shear strength active left")
			SU_PL = New TrackGraph("Undrained shear strength passive left")
			SU_AR = New TrackGraph("Undrained shear strength active right")
			SU_PR = New TrackGraph("Undrained shear strength passive right")
		End Sub

		''' <summary>
		''' Loads the moment curve from MyW.RES.M at elevations MyW.RES.EL for stage MyN, drawn from
		''' origin (Xo, Yo) with x positions MyW.RES.x, the settings MyG and MyGS, and the scales
		''' MyG.ScaleX, MyG.ScaleY and MyGS.ScaleX. The second argument, -MyW.S, is the negation of
		''' the MyW.S passed by SetForShear and SetForAxialLoad. Every SetFor method in this class
		''' follows this same call shape.
		''' </summary>
		Public Sub SetForMoment(ByRef MyN As Integer,
								ByRef MyW As WallResults,
								ByRef Xo As Integer,
								ByRef Yo As Integer,
								ByRef Xplot As Double,
								ByRef MyG As GraphSetting,
								ByRef MyGS As GraphSetting)
			' Recreates the graph if the public field was set to Nothing, so SetFromGraph always
			' has an instance to fill.
			If M Is Nothing Then M = New TrackGraph("Moment")
			' Local alias for the x positions; every setter reads them from MyW.RES.x.
			Dim X = MyW.RES.x
			M.SetFromGraph(MyW.RES.M, -MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Left moment capacity comes from MyW.RES.MultL with the factor -MyW.S, while the right
		''' side uses MultR with +MyW.S; throughout this class the left-side graphs receive a
		''' negative factor and the right-side graphs a positive one.
		''' </summary>
		Public Sub SetForMomentCapLeft(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)
			If MCAPL Is Nothing Then MCAPL = New TrackGraph("Moment capacity left side")
			Dim X = MyW.RES.x
			MCAPL.SetFromGraph(MyW.RES.MultL, -MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right-side counterpart of SetForMomentCapLeft, reading MyW.RES.MultR with the positive
		''' factor MyW.S.
		''' </summary>
		Public Sub SetForMomentCapRight(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)
			If MCAPR Is Nothing Then MCAPL = New TrackGraph("Moment capacity right side")
			Dim X = MyW.RES.x
			MCAPR.SetFromGraph(MyW.RES.MultR, MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Displacement is read from MyW.dx rather than from the RES block, with a fixed factor of
		''' 1.0.
		''' </summary>
		Public Sub SetForDisplacement(ByRef MyN As Integer,
									  ByRef MyW As WallResults,
									  ByRef Xo As Integer,
									  ByRef Yo As Integer,
									  ByRef Xplot As Double,
									  ByRef MyG As GraphSetting,
									  ByRef MyGS As GraphSetting)
			If DX Is Nothing Then DX = New TrackGraph("Displacement")
			Dim X = MyW.RES.x
			DX.SetFromGraph(MyW.dx, 1.0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		Public Sub SetForNetLoading(ByRef MyN As Integer,
									ByRef MyW As WallResults,
									ByRef Xo As Integer,
									ByRef Yo As Integer,
									ByRef Xplot As Double,
									ByRef MyG As GraphSetting,
									ByRef MyGS As GraphSetting)
			If QNET Is Nothing Then QNET = New TrackGraph("Net loading")
			Dim X = MyW.RES.x
			QNET.SetFromDoubleGraph(MyW.WIL, MyW.WJL, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Net water loading uses the single array MyW.Wnet with factor 1.
		''' </summary>
		Public Sub SetForNetWaterLoading(ByRef MyN As Integer,
										 ByRef MyW As WallResults,
										 ByRef Xo As Integer,
										 ByRef Yo As Integer,
										 ByRef Xplot As Double,
										 ByRef MyG As GraphSetting,
										 ByRef MyGS As GraphSetting)
			If WNET Is Nothing Then WNET = New TrackGraph("Net water loading")
			Dim X = MyW.RES.x
			WNET.SetFromGraph(MyW.Wnet, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Left hydraulic gradient uses MyW.iHydL with factor -1; the readout prints gradient
		''' values as magnitudes to three decimals.
		''' </summary>
		Public Sub SetForHYDLeft(ByRef MyN As Integer,
								 ByRef MyW As WallResults,
								 ByRef Xo As Integer,
								 ByRef Yo As Integer,
								 ByRef Xplot As Double,
								 ByRef MyG As GraphSetting,
								 ByRef MyGS As GraphSetting)
			If IHYDL Is Nothing Then IHYDL = New TrackGraph("Hydraulic gradient left side")
			Dim X = MyW.RES.x
			IHYDL.SetFromGraph(MyW.iHydL, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right hydraulic gradient uses MyW.iHydR with the positive factor 1.
		''' </summary>
		Public Sub SetForHYDRight(ByRef MyN As Integer,
								  ByRef MyW As WallResults,
								  ByRef Xo As Integer,
								  ByRef Yo As Integer,
								  ByRef Xplot As Double,
								  ByRef MyG As GraphSetting,
								  ByRef MyGS As GraphSetting)
			If IHYDR Is Nothing Then IHYDR = New TrackGraph("Hydraulic gradient right side")
			Dim X = MyW.RES.x
			IHYDR.SetFromGraph(MyW.iHydR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		Public Sub SetForShear(ByRef MyN As Integer,
							   ByRef MyW As WallResults,
							   ByRef Xo As Integer,
							   ByRef Yo As Integer,
							   ByRef Xplot As Double,
							   ByRef MyG As GraphSetting,
							   ByRef MyGS As GraphSetting)
			If V Is Nothing Then V = New TrackGraph("Shear")
			Dim X = MyW.RES.x
			V.SetFromDoubleGraph(MyW.RES.VI, MyW.RES.VJ, MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)

		End Sub

		''' <summary>
		''' Left shear capacity from MyW.RES.VultL with -MyW.S; the right variant below uses VultR
		''' with +MyW.S.
		''' </summary>
		Public Sub SetForShearCapLeft(ByRef MyN As Integer,
									  ByRef MyW As WallResults,
									  ByRef Xo As Integer,
									  ByRef Yo As Integer,
									  ByRef Xplot As Double,
									  ByRef MyG As GraphSetting,
									  ByRef MyGS As GraphSetting)
			If VCAPL Is Nothing Then VCAPL = New TrackGraph("Shear capacity left side")
			Dim X = MyW.RES.x
			VCAPL.SetFromGraph(MyW.RES.VultL, -MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		Public Sub SetForShearCapRight(ByRef MyN As Integer,
									   ByRef MyW As WallResults,
									   ByRef Xo As Integer,
									   ByRef Yo As Integer,
									   ByRef Xplot As Double,
									   ByRef MyG As GraphSetting,
									   ByRef MyGS As GraphSetting)
			If VCAPR Is Nothing Then VCAPL = New TrackGraph("Shear capacity right side")
			Dim X = MyW.RES.x
			VCAPR.SetFromGraph(MyW.RES.VultR, MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Left effective soil pressure is built from the left spring arrays MyW.SpLI and SpLJ with
		''' factor -1 and a fourth argument of 0. The undrained strength graphs read the same spring
		''' arrays and differ only in that argument (36 or 37), so all of them depend on one spring
		''' data set.
		''' </summary>
		Public Sub SetForSoilHorizontalLeft(ByRef MyN As Integer,
											ByRef MyW As WallResults,
											ByRef Xo As Integer,
											ByRef Yo As Integer,
											ByRef Xplot As Double,
											ByRef MyG As GraphSetting,
											ByRef MyGS As GraphSetting)
			If SHL Is Nothing Then SHL = New TrackGraph("Soil horizontal left side")
			Dim X = MyW.RES.x
			SHL.SetFromDoubleNodeSpring(MyW.SpLI, MyW.SpLJ, -1, 0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right-side counterpart using MyW.SpRI and SpRJ with factor 1 and the same fourth
		''' argument 0.
		''' </summary>
		Public Sub SetForSoilHorizontalRight(ByRef MyN As Integer,
											ByRef MyW As WallResults,
											ByRef Xo As Integer,
											ByRef Yo As Integer,
											ByRef Xplot As Double,
											ByRef MyG As GraphSetting,
											ByRef MyGS As GraphSetting)

			If SHR Is Nothing Then SHL = New TrackGraph("Soil horizontal right side")
			Dim X = MyW.RES.x
			SHR.SetFromDoubleNodeSpring(MyW.SpRI, MyW.SpRJ, 1, 0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)

		End Sub

		''' <summary>
		''' UL is shared: the water, wave and flow pressure setters all load the same left graph, so
		''' whichever of them ran last decides what the UL curve shows and what its readout prints.
		''' UR works the same way on the right.
		''' </summary>
		Public Sub SetForWaterPressLeft(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)
			If UL Is Nothing Then UL = New TrackGraph("Water pressure left")
			Dim X = MyW.RES.x
			UL.SetFromGraph(MyW.WpresL, -1.0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right water pressure loads MyW.WpresR into UR with factor 1.
		''' </summary>
		Public Sub SetForWaterPressRight(ByRef MyN As Integer,
										 ByRef MyW As WallResults,
										 ByRef Xo As Integer,
										 ByRef Yo As Integer,
										 ByRef Xplot As Double,
										 ByRef MyG As GraphSetting,
										 ByRef MyGS As GraphSetting)
			If UR Is Nothing Then UL = New TrackGraph("Water pressure right")
			Dim X = MyW.RES.x
			UR.SetFromGraph(MyW.WpresR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Wave pressure loads MyW.uWaveL into UL with factor -1.0, replacing any water or flow
		''' curve loaded there earlier.
		''' </summary>
		Public Sub SetForWavePressLeft(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)
			If UL Is Nothing Then UL = New TrackGraph("Wave pressure left")
			Dim X = MyW.RES.x
			UL.SetFromGraph(MyW.uWaveL, -1.0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right wave pressure loads MyW.uWaveR into UR with factor 1, replacing an earlier water
		''' or flow curve in UR.
		''' </summary>
		Public Sub SetForWavePressRight(ByRef MyN As Integer,
										 ByRef MyW As WallResults,
										 ByRef Xo As Integer,
										 ByRef Yo As Integer,
										 ByRef Xplot As Double,
										 ByRef MyG As GraphSetting,
										 ByRef MyGS As GraphSetting)
			If UR Is Nothing Then UL = New TrackGraph("Wave pressure right")
			Dim X = MyW.RES.x
			UR.SetFromGraph(MyW.uWaveR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Flow pressure loads MyW.uFlowL into UL with factor -1.0, again replacing whatever UL
		''' held.
		''' </summary>
		Public Sub SetForFlowPressLeft(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)
			If UL Is Nothing Then UL = New TrackGraph("Flow pressure left")
			Dim X = MyW.RES.x
			UL.SetFromGraph(MyW.uFlowL, -1.0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Right flow pressure loads MyW.uFlowR into UR with factor 1.
		''' </summary>
		Public Sub SetForFlowPressRight(ByRef MyN As Integer,
										 ByRef MyW As WallResults,
										 ByRef Xo As Integer,
										 ByRef Yo As Integer,
										 ByRef Xplot As Double,
										 ByRef MyG As GraphSetting,
										 ByRef MyGS As GraphSetting)
			If UR Is Nothing Then UL = New TrackGraph("Flow pressure right")
			Dim X = MyW.RES.x
			UR.SetFromGraph(MyW.uFlowR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		Public Sub SetForSurcharge(ByRef MyN As Integer,
								   ByRef MyW As WallResults,
								   ByRef Xo As Integer,
								   ByRef Yo As Integer,
								   ByRef Xplot As Double,
								   ByRef MyG As GraphSetting,
								   ByRef MyGS As GraphSetting)

			If Q Is Nothing Then Q = New TrackGraph("Surcharge stress")
			Dim X = MyW.RES.x
			Q.SetFromDoubleGraph(MyW.QpresI, MyW.QpresJ, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Earthquake stress uses MyW.EQI and EQJ with factor -1, the same call shape as surcharge.
		''' </summary>
		Public Sub SetForEarthquake(ByRef MyN As Integer,
									ByRef MyW As WallResults,
									ByRef Xo As Integer,
									ByRef Yo As Integer,
									ByRef Xplot As Double,
									ByRef MyG As GraphSetting,
									ByRef MyGS As GraphSetting)

			If EQ Is Nothing Then EQ = New TrackGraph("Earthquake stress")
			Dim X = MyW.RES.x
			EQ.SetFromDoubleGraph(MyW.EQI, MyW.EQJ, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Left vertical effective stress from MyW.SvL with factor -1.
		''' </summary>
		Public Sub SetForVerticalEffectiveLeft(ByRef MyN As Integer,
							   ByRef MyW As WallResults,
							   ByRef Xo As Integer,
							   ByRef Yo As Integer,
							   ByRef Xplot As Double,
							   ByRef MyG As GraphSetting,
							   ByRef MyGS As GraphSetting)
			If SVEL Is Nothing Then SVEL = New TrackGraph("Vertical effective stress left side")
			Dim X = MyW.RES.x
			SVEL.SetFromGraph(MyW.SvL, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Right vertical effective stress from MyW.SvR with factor 1.
		''' </summary>
		Public Sub SetForVerticalEffectiveRight(ByRef MyN As Integer,
										   ByRef MyW As WallResults,
										   ByRef Xo As Integer,
										   ByRef Yo As Integer,
										   ByRef Xplot As Double,
										   ByRef MyG As GraphSetting,
										   ByRef MyGS As GraphSetting)
			If SVER Is Nothing Then SVER = New TrackGraph("Vertical effective stress right side")
			Dim X = MyW.RES.x
			SVER.SetFromGraph(MyW.SvR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Left total vertical stress from MyW.SvTL with factor -1; its readout negates the rounded
		''' TrackVal rather than taking its absolute value.
		''' </summary>
		Public Sub SetForVerticalTotalLeft(ByRef MyN As Integer,
							   ByRef MyW As WallResults,
							   ByRef Xo As Integer,
							   ByRef Yo As Integer,
							   ByRef Xplot As Double,
							   ByRef MyG As GraphSetting,
							   ByRef MyGS As GraphSetting)
			If SVTL Is Nothing Then SVTL = New TrackGraph("Total vertical stress left side")
			Dim X = MyW.RES.x
			SVTL.SetFromGraph(MyW.SvTL, -1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Right total vertical stress from MyW.SvTR with factor 1; its readout prints the value
		''' with its own sign.
		''' </summary>
		Public Sub SetForVerticalTotalRight(ByRef MyN As Integer,
										   ByRef MyW As WallResults,
										   ByRef Xo As Integer,
										   ByRef Yo As Integer,
										   ByRef Xplot As Double,
										   ByRef MyG As GraphSetting,
										   ByRef MyGS As GraphSetting)
			If SVTR Is Nothing Then SVTR = New TrackGraph("Total vertical stress right side")
			Dim X = MyW.RES.x
			SVTR.SetFromGraph(MyW.SvTR, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Axial load from MyW.RES.P with factor +MyW.S.
		''' </summary>
		Public Sub SetForAxialLoad(ByRef MyN As Integer,
								 ByRef MyW As WallResults,
								 ByRef Xo As Integer,
								 ByRef Yo As Integer,
								 ByRef Xplot As Double,
								 ByRef MyG As GraphSetting,
								 ByRef MyGS As GraphSetting)
			If P Is Nothing Then P = New TrackGraph("Axial load")
			Dim X = MyW.RES.x
			P.SetFromGraph(MyW.RES.P, MyW.S, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Moment stress check from MyW.RES.StressCheckM with factor 1; the readout shows it
		''' without a unit, to three decimals.
		''' </summary>
		Public Sub SetForRATM(ByRef MyN As Integer,
							  ByRef MyW As WallResults,
							  ByRef Xo As Integer,
							  ByRef Yo As Integer,
							  ByRef Xplot As Double,
							  ByRef MyG As GraphSetting,
							  ByRef MyGS As GraphSetting)
			If RATM Is Nothing Then RATM = New TrackGraph("Moment stress check")
			Dim X = MyW.RES.x
			RATM.SetFromGraph(MyW.RES.StressCheckM, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Shear stress check from MyW.RES.StressCheckV, loaded the same way as the moment check.
		''' </summary>
		Public Sub SetForRATV(ByRef MyN As Integer,
							  ByRef MyW As WallResults,
							  ByRef Xo As Integer,
							  ByRef Yo As Integer,
							  ByRef Xplot As Double,
							  ByRef MyG As GraphSetting,
							  ByRef MyGS As GraphSetting)
			If RATV Is Nothing Then RATV = New TrackGraph("Shear stress check")
			Dim X = MyW.RES.x
			RATV.SetFromGraph(MyW.RES.StressCheckV, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Combined check from MyW.RES.StressCheck, shown under DrawMyResults(30).
		''' </summary>
		Public Sub SetForRATC(ByRef MyN As Integer,
							  ByRef MyW As WallResults,
							  ByRef Xo As Integer,
							  ByRef Yo As Integer,
							  ByRef Xplot As Double,
							  ByRef MyG As GraphSetting,
							  ByRef MyGS As GraphSetting)
			If RATC Is Nothing Then RATC = New TrackGraph("Combined stress check")
			Dim X = MyW.RES.x
			RATC.SetFromGraph(MyW.RES.StressCheck, 1, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Hoop force from MyW.RES.HoopI and HoopJ with factor 1.0; it is hit-tested and shown only
		''' when the section shape is a circle.
		''' </summary>
		Public Sub SetForHoopForce(ByRef MyN As Integer,
							  ByRef MyW As WallResults,
							  ByRef Xo As Integer,
							  ByRef Yo As Integer,
							  ByRef Xplot As Double,
							  ByRef MyG As GraphSetting,
							  ByRef MyGS As GraphSetting)

			If HOOP Is Nothing Then HOOP = New TrackGraph("Hoop force")
			Dim X = MyW.RES.x
			HOOP.SetFromDoubleGraph(MyW.RES.HoopI, MyW.RES.HoopJ, 1.0, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Active left undrained strength reads the left spring arrays with factor -1.0 and fourth
		''' argument 36; all four undrained strength graphs are shown under DrawMyResults(36).
		''' </summary>
		Public Sub SetForSuActiveLeft(ByRef MyN As Integer,
									ByRef MyW As WallResults,
									ByRef Xo As Integer,
									ByRef Yo As Integer,
									ByRef Xplot As Double,
									ByRef MyG As GraphSetting,
									ByRef MyGS As GraphSetting)
			If SU_AL Is Nothing Then SU_AL = New TrackGraph("Undrained shear strength active left side")
			Dim X = MyW.RES.x
			SU_AL.SetFromDoubleNodeSpring(MyW.SpLI, MyW.SpLJ, -1.0, 36, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Active right variant: right spring arrays, factor 1.0, fourth argument 36.
		''' </summary>
		Public Sub SetForSuActiveRight(ByRef MyN As Integer,
									   ByRef MyW As WallResults,
									   ByRef Xo As Integer,
									   ByRef Yo As Integer,
									   ByRef Xplot As Double,
									   ByRef MyG As GraphSetting,
									   ByRef MyGS As GraphSetting)
			If SU_AR Is Nothing Then SU_AR = New TrackGraph("Undrained shear strength active right side")
			Dim X = MyW.RES.x
			SU_AR.SetFromDoubleNodeSpring(MyW.SpRI, MyW.SpRJ, 1.0, 36, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Passive left variant: left spring arrays, factor -1.0, fourth argument 37.
		''' </summary>
		Public Sub SetForSuPassLeft(ByRef MyN As Integer,
									ByRef MyW As WallResults,
									ByRef Xo As Integer,
									ByRef Yo As Integer,
									ByRef Xplot As Double,
									ByRef MyG As GraphSetting,
									ByRef MyGS As GraphSetting)
			If SU_PL Is Nothing Then SU_PL = New TrackGraph("Undrained shear strength passive left side")
			Dim X = MyW.RES.x
			SU_PL.SetFromDoubleNodeSpring(MyW.SpLI, MyW.SpLJ, -1.0, 37, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub

		''' <summary>
		''' Passive right variant: right spring arrays, factor 1.0, fourth argument 37.
		''' </summary>
		Public Sub SetForSuPassRight(ByRef MyN As Integer,
									 ByRef MyW As WallResults,
									 ByRef Xo As Integer,
									 ByRef Yo As Integer,
									 ByRef Xplot As Double,
									 ByRef MyG As GraphSetting,
									 ByRef MyGS As GraphSetting)
			If SU_PR Is Nothing Then SU_PR = New TrackGraph("Undrained shear strength passive right side")
			Dim X = MyW.RES.x
			SU_PR.SetFromDoubleNodeSpring(MyW.SpRI, MyW.SpRJ, 1.0, 37, MyW.RES.EL, MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
		End Sub


		''' <summary>
		''' Unlike the other setters, the arrays come from the stage entry
		''' MyW.TotalApparentEnv(MyN), so MyN must be a valid index into that collection as well as
		''' being passed to SetFromDoubleGraph.
		''' </summary>
		Public Sub SetForTotalApparent(ByRef MyN As Integer,
										ByRef MyW As WallResults,
										ByRef Xo As Integer,
										ByRef Yo As Integer,
										ByRef Xplot As Double,
										ByRef MyG As GraphSetting,
										ByRef MyGS As GraphSetting)

			If TOTAPP Is Nothing Then TOTAPP = New TrackGraph("Total apparent pressures")

			Dim X = MyW.RES.x
			TOTAPP.SetFromDoubleGraph(MyW.TotalApparentEnv(MyN).PressI,
									 MyW.TotalApparentEnv(MyN).PressJ,
									 -1,
									 MyW.RES.EL,
									 MyN, Xo, Yo, X, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)

		End Sub

		''' <summary>
		''' Draws the highlight of each enabled graph whose MyDetect reports a hit at (MyX, MyY),
		''' with a fixed colour per quantity. Every enabled graph is tested without an early exit,
		''' so both sides of a pair or several overlapping curves can be highlighted together. The
		''' undrained strength graphs have no block here; they get only value readouts.
		''' </summary>
		Public Sub DetectAndDrawPaths(ByRef g As Graphics,
										ByRef MyDrawResults() As Boolean,
										ByRef MyX As Integer,
										ByRef MyY As Integer,
										ByRef DS As DesignSection)


			' Flag 0 is the soil horizontal pair; the same index selects the same pair in the
			' readout and selection methods.
			If MyDrawResults(0) Then

				' Left and right are tested independently; a pointer near both draws both
				' highlights.
				If (SHL.MyDetect.IsDetected(MyX, MyY)) Then
					SHL.MyDetect.Draw(g, Color.LightYellow)
				End If
				If (SHR.MyDetect.IsDetected(MyX, MyY)) Then
					SHR.MyDetect.Draw(g, Color.LightYellow)
				End If
			End If
			' Flag 1 selects the total vertical stress pair, flag 2 below the effective vertical
			' pair.
			If MyDrawResults(1) Then

				If (SVTL.MyDetect.IsDetected(MyX, MyY)) Then
					SVTL.MyDetect.Draw(g, Color.SandyBrown)
				End If
				If (SVTR.MyDetect.IsDetected(MyX, MyY)) Then
					SVTR.MyDetect.Draw(g, Color.SandyBrown)
				End If
			End If

			If MyDrawResults(2) Then

				If (SVEL.MyDetect.IsDetected(MyX, MyY)) Then
					SVEL.MyDetect.Draw(g, Color.LightGreen)
				End If
				If (SVER.MyDetect.IsDetected(MyX, MyY)) Then
					SVER.MyDetect.Draw(g, Color.LightGreen)
				End If
			End If

			' Flags 3 and 4 each enable a single graph, net loading and net water loading.
			If MyDrawResults(3) Then
				If (QNET.MyDetect.IsDetected(MyX, MyY)) Then
					QNET.MyDetect.Draw(g, Color.PaleTurquoise)
				End If

			End If

			If MyDrawResults(4) Then
				If (WNET.MyDetect.IsDetected(MyX, MyY)) Then
					WNET.MyDetect.Draw(g, Color.PaleTurquoise)
				End If

			End If

			' Flag 6 shows UL and UR, which hold whichever water, wave or flow curve was loaded
			' last.
			If MyDrawResults(6) Then
				If (UL.MyDetect.IsDetected(MyX, MyY)) Then
					UL.MyDetect.Draw(g, Color.LightBlue)
				End If
				If (UR.MyDetect.IsDetected(MyX, MyY)) Then
					UR.MyDetect.Draw(g, Color.LightBlue)
				End If
			End If

			If MyDrawResults(7) Then
				If (Q.MyDetect.IsDetected(MyX, MyY)) Then
					Q.MyDetect.Draw(g, Color.Orange)
				End If
			End If

			If MyDrawResults(8) Then
				If (M.MyDetect.IsDetected(MyX, MyY)) Then
					M.MyDetect.Draw(g, Color.LightGreen)
				End If
				' Capacity graphs are tested only while the global Show_CapacityM is set and only
				' inside the moment block, so they never highlight while DrawMyResults(8) is off.
				If Show_CapacityM Then
					If (MCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						MCAPL.MyDetect.Draw(g, Color.Orange)
					End If

					If (MCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						MCAPR.MyDetect.Draw(g, Color.Orange)
					End If
				End If
			End If
			If MyDrawResults(9) Then
				If (V.MyDetect.IsDetected(MyX, MyY)) Then
					V.MyDetect.Draw(g, Color.LightSeaGreen)
				End If
				' Same rule for shear capacities: Show_CapacityV applies only within the
				' DrawMyResults(9) block.
				If Show_CapacityV Then
					If (VCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						VCAPL.MyDetect.Draw(g, Color.LightSalmon)
					End If

					If (VCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						VCAPR.MyDetect.Draw(g, Color.LightSalmon)
					End If
				End If

			End If
			' Single-graph groups follow: displacement (10), earthquake (23), axial load (28).
			If MyDrawResults(10) Then
				If (DX.MyDetect.IsDetected(MyX, MyY)) Then
					DX.MyDetect.Draw(g, Color.LightGray)
				End If
			End If

			If MyDrawResults(23) Then
				If (EQ.MyDetect.IsDetected(MyX, MyY)) Then
					EQ.MyDetect.Draw(g, Color.Orange)
				End If
			End If

			If MyDrawResults(28) Then
				If (P.MyDetect.IsDetected(MyX, MyY)) Then
					P.MyDetect.Draw(g, Color.LightPink)
				End If

			End If

			' Flag 29 is the hydraulic gradient pair; flags 30 to 32 are the three stress checks.
			If MyDrawResults(29) Then
				If (IHYDL.MyDetect.IsDetected(MyX, MyY)) Then
					IHYDL.MyDetect.Draw(g, Color.LightBlue)
				End If
				If (IHYDR.MyDetect.IsDetected(MyX, MyY)) Then
					IHYDR.MyDetect.Draw(g, Color.LightBlue)
				End If
			End If
			If MyDrawResults(30) Then
				If (RATC.MyDetect.IsDetected(MyX, MyY)) Then
					RATC.MyDetect.Draw(g, Color.LightGreen)
				End If
			End If

			If MyDrawResults(31) Then
				If (RATM.MyDetect.IsDetected(MyX, MyY)) Then
					RATM.MyDetect.Draw(g, Color.LightGreen)
				End If
			End If

			If MyDrawResults(32) Then
				If (RATV.MyDetect.IsDetected(MyX, MyY)) Then
					RATV.MyDetect.Draw(g, Color.LightGreen)
				End If
			End If

			If MyDrawResults(35) Then
				' Hoop force applies only to circular sections, so other shapes skip the test even
				' with flag 35 set.
				If (DS.ShapeType = eShapeType.Circle) Then
					If (HOOP.MyDetect.IsDetected(MyX, MyY)) Then
						HOOP.MyDetect.Draw(g, Color.LightYellow)
					End If
				End If
			End If

			' Flag 39 is the total apparent pressure graph, loaded from the stage envelope.
			If MyDrawResults(39) Then
				If (TOTAPP.MyDetect.IsDetected(MyX, MyY)) Then
					TOTAPP.MyDetect.Draw(g, Color.LightYellow)
				End If
			End If

		End Sub


		''' <summary>
		''' For each enabled graph hit at (MyX, MyY), finds the plotted point at pointer row MyY,
		''' draws a crosshair there and prints the rounded value with its unit beside it. Formatting
		''' differs by quantity: stresses use RoundF and UnitS, moments RoundM and UnitM/UnitL,
		''' forces RoundF and UnitF/UnitL, displacement RoundDX and UnitD, and gradients and stress
		''' checks a fixed three decimals.
		''' </summary>
		Public Sub DetectDrawValueTracker(ByRef g As Graphics,
										  ByRef MyDrawResults() As Boolean,
										  ByRef MyX As Integer,
										  ByRef MyY As Integer,
										  ByRef DS As DesignSection)
			Dim iSel As Integer
			' Crosshair size in pixels; DrawAllignedVal takes the same value so the label sits
			' just outside the crosshair.
			Dim S As Integer = 10
			' Filled from Double expressions; with Option Strict Off the numbers are converted to
			' text implicitly when assigned or concatenated.
			Dim Str As String
			If MyDrawResults(0) Then
				If (SHL.MyDetect.IsDetected(MyX, MyY)) Then
					' Picks the point index for the pointer row; a negative index is treated as no
					' point, so nothing is drawn and Xpixel and Ypixel are not indexed.
					iSel = SHL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SHL.Xpixel(iSel), SHL.Ypixel(iSel), S, Pens.Black)
						' Abs shows the magnitude of either side's soil pressure, while
						' DrawAllignedVal still gets the signed TrackVal to choose the label side.
						' Example: TrackVal -12.346 with RoundF = 2 gives "12.35" followed by
						' UnitS, drawn left of the crosshair.
						Str = Math.Abs(Math.Round(SHL.TrackVal(iSel), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SHL.Xpixel(iSel), SHL.Ypixel(iSel), S, Str, SHL.TrackVal(iSel), MyFontSmall)
					End If
				End If
				If (SHR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SHR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SHR.Xpixel(iSel), SHR.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(SHR.TrackVal(iSel), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SHR.Xpixel(iSel), SHR.Ypixel(iSel), S, Str, SHR.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If
			' Total vertical stress: the left value is negated and the right printed as is, rather
			' than both taking Abs.
			If MyDrawResults(1) Then
				If (SVTL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SVTL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SVTL.Xpixel(iSel), SVTL.Ypixel(iSel), S, Pens.Black)
						' Negation instead of Abs: TrackVal -12.346 with RoundF = 2 prints
						' "12.35", while a positive TrackVal would print with a minus sign.
						Str = -Math.Round(SVTL.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SVTL.Xpixel(iSel), SVTL.Ypixel(iSel), S, Str, SVTL.TrackVal(iSel), MyFontSmall)
					End If
				End If
				If (SVTR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SVTR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SVTR.Xpixel(iSel), SVTR.Ypixel(iSel), S, Pens.Black)
						' The right side keeps its own sign, so a negative TrackVal shows a minus
						' here.
						Str = Math.Round(SVTR.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SVTR.Xpixel(iSel), SVTR.Ypixel(iSel), S, Str, SVTR.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			' Effective vertical stresses print with their own signs on both sides.
			If MyDrawResults(2) Then
				If (SVEL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SVEL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SVEL.Xpixel(iSel), SVEL.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SVEL.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SVEL.Xpixel(iSel), SVEL.Ypixel(iSel), S, Str, SVEL.TrackVal(iSel), MyFontSmall)
					End If
				End If
				If (SVER.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SVER.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SVER.Xpixel(iSel), SVER.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SVER.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SVER.Xpixel(iSel), SVER.Ypixel(iSel), S, Str, SVER.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			' Net loading and, below, net water loading use the stress rounding and unit.
			If MyDrawResults(3) Then
				If (QNET.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = QNET.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, QNET.Xpixel(iSel), QNET.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(QNET.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, QNET.Xpixel(iSel), QNET.Ypixel(iSel), S, Str, QNET.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			If MyDrawResults(4) Then
				If (WNET.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = WNET.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, WNET.Xpixel(iSel), WNET.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(WNET.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, WNET.Xpixel(iSel), WNET.Ypixel(iSel), S, Str, WNET.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			' Water pressure readouts print magnitudes, so the UL and UR values read positive even
			' where TrackVal is negative.
			If MyDrawResults(6) Then
				If (UL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = UL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, UL.Xpixel(iSel), UL.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(UL.TrackVal(iSel), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, UL.Xpixel(iSel), UL.Ypixel(iSel), S, Str, UL.TrackVal(iSel), MyFontSmall)
					End If
				End If
				If (UR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = UR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, UR.Xpixel(iSel), UR.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(UR.TrackVal(iSel), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, UR.Xpixel(iSel), UR.Ypixel(iSel), S, Str, UR.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If


			' Surcharge prints signed with RoundF and UnitS.
			If MyDrawResults(7) Then
				If (Q.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = Q.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, Q.Xpixel(iSel), Q.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(Q.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, Q.Xpixel(iSel), Q.Ypixel(iSel), S, Str, Q.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			If MyDrawResults(8) Then
				If (M.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = M.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, M.Xpixel(iSel), M.Ypixel(iSel), S, Pens.Black)
						' Moments are rounded with RoundM and labelled UnitM, a slash and UnitL;
						' for example TrackVal 45.678 with RoundM = 1 gives "45.7" followed by the
						' two unit strings.
						Str = Math.Round(M.TrackVal(iSel), DS.ProjectInfo.RoundM) & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL
						DrawAllignedVal(g, M.Xpixel(iSel), M.Ypixel(iSel), S, Str, M.TrackVal(iSel), MyFontSmall)
					End If
				End If
				' Capacity readouts need both flag 8 and Show_CapacityM, matching the highlight
				' pass.
				If Show_CapacityM Then
					If (MCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						iSel = MCAPL.Return_IndexAtPixelY(MyY)
						If iSel >= 0 Then
							DrawCrossHair(g, MCAPL.Xpixel(iSel), MCAPL.Ypixel(iSel), S, Pens.Black)
							' Both moment capacities print as magnitudes, so the sign of the left
							' curve only affects which side the label goes.
							Str = Math.Abs(Math.Round(MCAPL.TrackVal(iSel), DS.ProjectInfo.RoundM)) & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL
							DrawAllignedVal(g, MCAPL.Xpixel(iSel), MCAPL.Ypixel(iSel), S, Str, MCAPL.TrackVal(iSel), MyFontSmall)
						End If
					End If
					If (MCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						iSel = MCAPR.Return_IndexAtPixelY(MyY)
						If iSel >= 0 Then
							DrawCrossHair(g, MCAPR.Xpixel(iSel), MCAPR.Ypixel(iSel), S, Pens.Black)
							Str = Math.Abs(Math.Round(MCAPR.TrackVal(iSel), DS.ProjectInfo.RoundM)) & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL
							DrawAllignedVal(g, MCAPR.Xpixel(iSel), MCAPR.Ypixel(iSel), S, Str, MCAPR.TrackVal(iSel), MyFontSmall)
						End If
					End If
				End If
			End If

			If MyDrawResults(9) Then
				If (V.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = V.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, V.Xpixel(iSel), V.Ypixel(iSel), S, Pens.Black)
						' Shear uses the force rounding RoundF with UnitF/UnitL rather than the
						' stress unit.
						Str = Math.Round(V.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
						DrawAllignedVal(g, V.Xpixel(iSel), V.Ypixel(iSel), S, Str, V.TrackVal(iSel), MyFontSmall)
					End If
				End If

				If Show_CapacityV Then

					If (VCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						iSel = VCAPL.Return_IndexAtPixelY(MyY)
						If iSel >= 0 Then
							DrawCrossHair(g, VCAPL.Xpixel(iSel), VCAPL.Ypixel(iSel), S, Pens.Black)
							' Left shear capacity prints as a magnitude.
							Str = Math.Abs(Math.Round(VCAPL.TrackVal(iSel), DS.ProjectInfo.RoundF)) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
							DrawAllignedVal(g, VCAPL.Xpixel(iSel), VCAPL.Ypixel(iSel), S, Str, VCAPL.TrackVal(iSel), MyFontSmall)
						End If
					End If
					If (VCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						iSel = VCAPR.Return_IndexAtPixelY(MyY)
						If iSel >= 0 Then
							DrawCrossHair(g, VCAPR.Xpixel(iSel), VCAPR.Ypixel(iSel), S, Pens.Black)
							' Right shear capacity is printed with its own sign, unlike the Abs
							' used for the left side and for both moment capacities.
							Str = Math.Round(VCAPR.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
							DrawAllignedVal(g, VCAPR.Xpixel(iSel), VCAPR.Ypixel(iSel), S, Str, VCAPR.TrackVal(iSel), MyFontSmall)
						End If
					End If
				End If
			End If

			If MyDrawResults(10) Then
				If (DX.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = DX.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, DX.Xpixel(iSel), DX.Ypixel(iSel), S, Pens.Black)
						' Displacement has its own rounding RoundDX and unit UnitD.
						Str = Math.Round(DX.TrackVal(iSel), DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD
						DrawAllignedVal(g, DX.Xpixel(iSel), DX.Ypixel(iSel), S, Str, DX.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If


			If MyDrawResults(23) Then
				If (EQ.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = EQ.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, EQ.Xpixel(iSel), EQ.Ypixel(iSel), S, Pens.Black)
						' Earthquake values are formatted with the stress rounding RoundF and
						' unit UnitS, the same as Q.
						Str = Math.Round(EQ.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, EQ.Xpixel(iSel), EQ.Ypixel(iSel), S, Str, EQ.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			' Axial load uses force formatting: RoundF with UnitF/UnitL.
			If MyDrawResults(28) Then
				If (P.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = P.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, P.Xpixel(iSel), P.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(P.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
						DrawAllignedVal(g, P.Xpixel(iSel), P.Ypixel(iSel), S, Str, P.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If
			If MyDrawResults(29) Then
				If (IHYDL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = IHYDL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, IHYDL.Xpixel(iSel), IHYDL.Ypixel(iSel), S, Pens.Black)
						' Gradients use a fixed three decimals rather than a project rounding and
						' print as UnitL/UnitL; for example -0.4567 becomes "0.457" followed by
						' the length unit, a slash and the length unit again.
						Str = Math.Abs(Math.Round(IHYDL.TrackVal(iSel), 3)) & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL
						DrawAllignedVal(g, IHYDL.Xpixel(iSel), IHYDL.Ypixel(iSel), S, Str, IHYDL.TrackVal(iSel), MyFontSmall)
					End If
				End If
				If (IHYDR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = IHYDR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, IHYDR.Xpixel(iSel), IHYDR.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(IHYDR.TrackVal(iSel), 3)) & DS.ProjectInfo.UnitL & "/" & DS.ProjectInfo.UnitL
						DrawAllignedVal(g, IHYDR.Xpixel(iSel), IHYDR.Ypixel(iSel), S, Str, IHYDR.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If
			If MyDrawResults(30) Then
				If (RATC.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = RATC.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, RATC.Xpixel(iSel), RATC.Ypixel(iSel), S, Pens.Black)
						' Stress check ratios carry no unit: Abs and rounding to three places turn
						' 0.87654 into 0.877, and the Double is converted to the string Str
						' implicitly.
						Str = Math.Abs(Math.Round(RATC.TrackVal(iSel), 3))
						DrawAllignedVal(g, RATC.Xpixel(iSel), RATC.Ypixel(iSel), S, Str, RATC.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			If MyDrawResults(31) Then
				If (RATM.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = RATM.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, RATM.Xpixel(iSel), RATM.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(RATM.TrackVal(iSel), 3))
						DrawAllignedVal(g, RATM.Xpixel(iSel), RATM.Ypixel(iSel), S, Str, RATM.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			If MyDrawResults(32) Then
				If (RATV.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = RATV.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, RATV.Xpixel(iSel), RATV.Ypixel(iSel), S, Pens.Black)
						Str = Math.Abs(Math.Round(RATV.TrackVal(iSel), 3))
						DrawAllignedVal(g, RATV.Xpixel(iSel), RATV.Ypixel(iSel), S, Str, RATV.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If

			If MyDrawResults(35) Then
				If (DS.ShapeType = eShapeType.Circle) Then
					If (HOOP.MyDetect.IsDetected(MyX, MyY)) Then
						' The hoop readout also repaints the hoop highlight in green, over the
						' light yellow drawn by DetectAndDrawPaths, since the module routine calls
						' the path pass first.
						HOOP.MyDetect.Draw(g, Color.Green)
						iSel = HOOP.Return_IndexAtPixelY(MyY)
						If iSel >= 0 Then
							DrawCrossHair(g, HOOP.Xpixel(iSel), HOOP.Ypixel(iSel), S, Pens.Black)
							' Hoop force uses force formatting with RoundF and UnitF/UnitL.
							Str = Math.Round(HOOP.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
							DrawAllignedVal(g, HOOP.Xpixel(iSel), HOOP.Ypixel(iSel), S, Str, HOOP.TrackVal(iSel), MyFontSmall)
						End If
					End If

				End If
			End If

			' All four undrained strength graphs share flag 36; each one hit gets its own
			' crosshair and label, in the order active left, active right, passive left, passive
			' right.
			If MyDrawResults(36) Then

				If (SU_AL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SU_AL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SU_AL.Xpixel(iSel), SU_AL.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SU_AL.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SU_AL.Xpixel(iSel), SU_AL.Ypixel(iSel), S, Str, SU_AL.TrackVal(iSel), MyFontSmall)
					End If
				End If

				If (SU_AR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SU_AR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SU_AR.Xpixel(iSel), SU_AR.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SU_AR.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SU_AR.Xpixel(iSel), SU_AR.Ypixel(iSel), S, Str, SU_AR.TrackVal(iSel), MyFontSmall)
					End If
				End If

				If (SU_PL.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SU_PL.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SU_PL.Xpixel(iSel), SU_PL.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SU_PL.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SU_PL.Xpixel(iSel), SU_PL.Ypixel(iSel), S, Str, SU_PL.TrackVal(iSel), MyFontSmall)
					End If
				End If

				If (SU_PR.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = SU_PR.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, SU_PR.Xpixel(iSel), SU_PR.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(SU_PR.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, SU_PR.Xpixel(iSel), SU_PR.Ypixel(iSel), S, Str, SU_PR.TrackVal(iSel), MyFontSmall)
					End If
				End If

			End If


			' Total apparent pressure is formatted as a stress with RoundF and UnitS.
			If MyDrawResults(39) Then
				If (TOTAPP.MyDetect.IsDetected(MyX, MyY)) Then
					iSel = TOTAPP.Return_IndexAtPixelY(MyY)
					If iSel >= 0 Then
						DrawCrossHair(g, TOTAPP.Xpixel(iSel), TOTAPP.Ypixel(iSel), S, Pens.Black)
						Str = Math.Round(TOTAPP.TrackVal(iSel), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS
						DrawAllignedVal(g, TOTAPP.Xpixel(iSel), TOTAPP.Ypixel(iSel), S, Str, TOTAPP.TrackVal(iSel), MyFontSmall)
					End If
				End If
			End If


		End Sub

		''' <summary>
		''' Finds the first enabled graph hit at (MyX, MyY) in a fixed priority order (soil
		''' horizontal, total vertical, effective vertical, net loading, net water, water pressure,
		''' surcharge, moment and capacities, shear and capacities, displacement, earthquake, axial,
		''' gradient, stress checks, hoop, undrained strength, total apparent), marks it selected
		''' and returns True. Each group's IsSelected flags are cleared just before that group is
		''' tested, even when its DrawMyResults flag is off, so a curve that is no longer shown
		''' loses its selection once the scan reaches it. Groups after a hit are not reached and
		''' keep their earlier flags.
		''' </summary>
		Public Function IsDetected(ByRef MyDrawResults() As Boolean,
									ByRef MyX As Integer,
									ByRef MyY As Integer,
									ByRef DS As DesignSection) As Boolean

			' Cleared before the flag test, so turning off flag 0 also drops a previous soil
			' selection.
			SHL.MyDetect.IsSelected = False
			SHR.MyDetect.IsSelected = False
			If MyDrawResults(0) Then
				If (SHL.MyDetect.IsDetected(MyX, MyY)) Then
					' On a hit the selection and InitStateDetect are both set to True and the scan
					' stops, so the left graph wins when left and right overlap.
					SHL.MyDetect.IsSelected = True
					SHL.InitStateDetect = True
					Return True
				End If
				If (SHR.MyDetect.IsDetected(MyX, MyY)) Then
					SHR.MyDetect.IsSelected = True
					SHR.InitStateDetect = True
					Return True
				End If
			End If

			SVTL.MyDetect.IsSelected = False
			SVTR.MyDetect.IsSelected = False
			If MyDrawResults(1) Then
				If (SVTL.MyDetect.IsDetected(MyX, MyY)) Then
					SVTL.MyDetect.IsSelected = True
					SVTL.InitStateDetect = True
					Return True
				End If
				If (SVTR.MyDetect.IsDetected(MyX, MyY)) Then
					SVTR.MyDetect.IsSelected = True
					SVTR.InitStateDetect = True
					Return True
				End If
			End If

			SVEL.MyDetect.IsSelected = False
			SVER.MyDetect.IsSelected = False
			If MyDrawResults(2) Then

				If (SVEL.MyDetect.IsDetected(MyX, MyY)) Then
					SVEL.MyDetect.IsSelected = True
					SVEL.InitStateDetect = True
					Return True
				End If
				If (SVER.MyDetect.IsDetected(MyX, MyY)) Then
					SVER.MyDetect.IsSelected = True
					SVER.InitStateDetect = True
					Return True
				End If
			End If

			' Net loading and net water loading set only IsSelected on a hit, not InitStateDetect.
			QNET.MyDetect.IsSelected = False
			If MyDrawResults(3) Then
				If (QNET.MyDetect.IsDetected(MyX, MyY)) Then
					QNET.MyDetect.IsSelected = True
					Return True
				End If
			End If

			WNET.MyDetect.IsSelected = False
			If MyDrawResults(4) Then
				If (WNET.MyDetect.IsDetected(MyX, MyY)) Then
					WNET.MyDetect.IsSelected = True
					Return True
				End If
			End If

			' UL and UR are tested here whatever curve was loaded into them last.
			UL.MyDetect.IsSelected = False
			UR.MyDetect.IsSelected = False
			If MyDrawResults(6) Then
				If (UL.MyDetect.IsDetected(MyX, MyY)) Then
					UL.MyDetect.IsSelected = True
					UL.InitStateDetect = True
					Return True
				End If
				If (UR.MyDetect.IsDetected(MyX, MyY)) Then
					UR.MyDetect.IsSelected = True
					UR.InitStateDetect = True
					Return True
				End If
			End If

			Q.MyDetect.IsSelected = False
			If MyDrawResults(7) Then
				If (Q.MyDetect.IsDetected(MyX, MyY)) Then
					Q.MyDetect.IsSelected = True
					Q.InitStateDetect = True
					Return True
				End If
			End If

			' Capacity flags are cleared together with the moment flag, so hiding capacities also
			' drops their selection on the next scan.
			M.MyDetect.IsSelected = False
			MCAPL.MyDetect.IsSelected = False
			MCAPR.MyDetect.IsSelected = False
			If MyDrawResults(8) Then
				If (M.MyDetect.IsDetected(MyX, MyY)) Then
					M.MyDetect.IsSelected = True
					M.InitStateDetect = True
					Return True
				End If

				' Capacities are only reachable after the moment curve itself missed, so the
				' moment curve takes priority where they overlap.
				If Show_CapacityM Then
					If (MCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						MCAPL.MyDetect.IsSelected = True
						MCAPL.InitStateDetect = True
						Return True
					End If
					If (MCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						MCAPR.MyDetect.IsSelected = True
						MCAPR.InitStateDetect = True
						Return True
					End If
				End If

			End If

			' Same clearing and priority for shear and its two capacities.
			V.MyDetect.IsSelected = False
			VCAPL.MyDetect.IsSelected = False
			VCAPR.MyDetect.IsSelected = False
			If MyDrawResults(9) Then
				If (V.MyDetect.IsDetected(MyX, MyY)) Then
					V.MyDetect.IsSelected = True
					V.InitStateDetect = True
					Return True
				End If

				If Show_CapacityV Then
					If (VCAPL.MyDetect.IsDetected(MyX, MyY)) Then
						VCAPL.MyDetect.IsSelected = True
						VCAPL.InitStateDetect = True
						Return True
					End If
					If (VCAPR.MyDetect.IsDetected(MyX, MyY)) Then
						VCAPR.MyDetect.IsSelected = True
						VCAPR.InitStateDetect = True
						Return True
					End If
				End If

			End If

			' Single-graph groups follow, each cleared and then tested under its own flag.
			DX.MyDetect.IsSelected = False
			If MyDrawResults(10) Then
				If (DX.MyDetect.IsDetected(MyX, MyY)) Then
					DX.MyDetect.IsSelected = True
					DX.InitStateDetect = True
					Return True
				End If
			End If

			EQ.MyDetect.IsSelected = False
			If MyDrawResults(23) Then
				If (EQ.MyDetect.IsDetected(MyX, MyY)) Then
					EQ.MyDetect.IsSelected = True
					EQ.InitStateDetect = True
					Return True
				End If
			End If

			P.MyDetect.IsSelected = False
			If MyDrawResults(28) Then
				If (P.MyDetect.IsDetected(MyX, MyY)) Then
					P.MyDetect.IsSelected = True
					P.InitStateDetect = True
					Return True
				End If
			End If

			' The gradient pair is tested left before right.
			IHYDL.MyDetect.IsSelected = False
			IHYDR.MyDetect.IsSelected = False
			If MyDrawResults(29) Then
				If (IHYDL.MyDetect.IsDetected(MyX, MyY)) Then
					IHYDL.MyDetect.IsSelected = True
					IHYDL.InitStateDetect = True
					Return True
				End If
				If (IHYDR.MyDetect.IsDetected(MyX, MyY)) Then
					IHYDR.MyDetect.IsSelected = True
					IHYDR.InitStateDetect = True
					Return True
				End If
			End If

			' The three stress checks are tested in the order combined, moment, shear.
			RATC.MyDetect.IsSelected = False
			If MyDrawResults(30) Then
				If (RATC.MyDetect.IsDetected(MyX, MyY)) Then
					RATC.MyDetect.IsSelected = True
					RATC.InitStateDetect = True
					Return True
				End If
			End If

			RATM.MyDetect.IsSelected = False
			If MyDrawResults(31) Then
				If (RATM.MyDetect.IsDetected(MyX, MyY)) Then
					RATM.MyDetect.IsSelected = True
					RATM.InitStateDetect = True
					Return True
				End If
			End If


			RATV.MyDetect.IsSelected = False
			If MyDrawResults(32) Then
				If (RATV.MyDetect.IsDetected(MyX, MyY)) Then
					RATV.MyDetect.IsSelected = True
					RATV.InitStateDetect = True
					Return True
				End If
			End If


			' The hoop flag is cleared for every shape; only a circular section can set it again.
			HOOP.MyDetect.IsSelected = False
			If MyDrawResults(35) Then
				If (DS.ShapeType = eShapeType.Circle) Then
					If (HOOP.MyDetect.IsDetected(MyX, MyY)) Then
						HOOP.MyDetect.IsSelected = True
						HOOP.InitStateDetect = True
						Return True
					End If
				End If
			End If


			' All four undrained strength flags are cleared together and tested in the order
			' active left, active right, passive left, passive right.
			SU_AL.MyDetect.IsSelected = False
			SU_AR.MyDetect.IsSelected = False
			SU_PL.MyDetect.IsSelected = False
			SU_PR.MyDetect.IsSelected = False
			If MyDrawResults(36) Then

				If (SU_AL.MyDetect.IsDetected(MyX, MyY)) Then
					SU_AL.MyDetect.IsSelected = True
					SU_AL.InitStateDetect = True
					Return True
				End If

				If (SU_AR.MyDetect.IsDetected(MyX, MyY)) Then
					SU_AR.MyDetect.IsSelected = True
					SU_AR.InitStateDetect = True
					Return True
				End If

				If (SU_PL.MyDetect.IsDetected(MyX, MyY)) Then
					SU_PL.MyDetect.IsSelected = True
					SU_PL.InitStateDetect = True
					Return True
				End If

				If (SU_PR.MyDetect.IsDetected(MyX, MyY)) Then
					SU_PR.MyDetect.IsSelected = True
					SU_PR.InitStateDetect = True
					Return True
				End If

			End If

			' Last group in the scan; if it misses, no enabled graph was hit and the result is
			' False.
			TOTAPP.MyDetect.IsSelected = False
			If MyDrawResults(39) Then
				If (TOTAPP.MyDetect.IsDetected(MyX, MyY)) Then
					TOTAPP.MyDetect.IsSelected = True
					TOTAPP.InitStateDetect = True
					Return True
				End If
				Return False
			End If

			Return False
		End Function


		''' <summary>
		''' Returns True at the first graph whose IsSelected differs from InitStateDetect; all 31
		''' graphs of the tracker are compared. IsDetected sets both flags on a hit but later clears
		''' only IsSelected, so a graph that was selected and is then cleared reports a change here.
		''' When nothing differs the function reaches its end and returns the Boolean default False.
		''' </summary>
		Public Function ChangeIsDetected(ByRef MyDrawResults() As Boolean,
										  ByRef MyX As Integer,
									      ByRef MyY As Integer) As Boolean

			If M.MyDetect.IsSelected <> M.InitStateDetect Then Return True
			If MCAPL.MyDetect.IsSelected <> MCAPL.InitStateDetect Then Return True
			If MCAPR.MyDetect.IsSelected <> MCAPR.InitStateDetect Then Return True
			If DX.MyDetect.IsSelected <> DX.InitStateDetect Then Return True
			If SHL.MyDetect.IsSelected <> SHL.InitStateDetect Then Return True
			If SHR.MyDetect.IsSelected <> SHR.InitStateDetect Then Return True
			If V.MyDetect.IsSelected <> V.InitStateDetect Then Return True
			If VCAPL.MyDetect.IsSelected <> VCAPL.InitStateDetect Then Return True
			If VCAPR.MyDetect.IsSelected <> VCAPR.InitStateDetect Then Return True
			If UL.MyDetect.IsSelected <> UL.InitStateDetect Then Return True
			If UR.MyDetect.IsSelected <> UR.InitStateDetect Then Return True
			If Q.MyDetect.IsSelected <> Q.InitStateDetect Then Return True
			If EQ.MyDetect.IsSelected <> EQ.InitStateDetect Then Return True
			If SVEL.MyDetect.IsSelected <> SVEL.InitStateDetect Then Return True
			If SVER.MyDetect.IsSelected <> SVER.InitStateDetect Then Return True
			If SVTL.MyDetect.IsSelected <> SVTL.InitStateDetect Then Return True
			If SVTR.MyDetect.IsSelected <> SVTR.InitStateDetect Then Return True
			If P.MyDetect.IsSelected <> P.InitStateDetect Then Return True
			If QNET.MyDetect.IsSelected <> QNET.InitStateDetect Then Return True
			If WNET.MyDetect.IsSelected <> WNET.InitStateDetect Then Return True
			If IHYDL.MyDetect.IsSelected <> IHYDL.InitStateDetect Then Return True
			If IHYDR.MyDetect.IsSelected <> IHYDR.InitStateDetect Then Return True
			If RATC.MyDetect.IsSelected <> RATC.InitStateDetect Then Return True
			If RATM.MyDetect.IsSelected <> RATM.InitStateDetect Then Return True
			If RATV.MyDetect.IsSelected <> RATV.InitStateDetect Then Return True
			If HOOP.MyDetect.IsSelected <> HOOP.InitStateDetect Then Return True
			If SU_AL.MyDetect.IsSelected <> SU_AL.InitStateDetect Then Return True
			If SU_AR.MyDetect.IsSelected <> SU_AR.InitStateDetect Then Return True
			If SU_PL.MyDetect.IsSelected <> SU_PL.InitStateDetect Then Return True
			If SU_PR.MyDetect.IsSelected <> SU_PR.InitStateDetect Then Return True
			If TOTAPP.MyDetect.IsSelected <> TOTAPP.InitStateDetect Then Return True


		End Function

		''' <summary>
		''' Draws an X-shaped mark of two diagonals across a square of side S centred on (Xo, Yo).
		''' With Xo = 100, Yo = 50 and S = 10 the lines run from (95,45) to (105,55) and from
		''' (95,55) to (105,45). S / 2 is a floating division and CInt rounds halves to even, so an
		''' odd S of 7 gives 96.5 to 96 and 103.5 to 104.
		''' </summary>
		Private Sub DrawCrossHair(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef S As Integer, ByRef MyPEN As Pen)
			Dim X1 = CInt(Xo - S / 2)
			Dim Y1 = CInt(Yo - S / 2)
			Dim X2 = CInt(Xo + S / 2)
			Dim Y2 = CInt(Yo + S / 2)
			g.DrawLine(MyPEN, X1, Y1, X2, Y2)
			g.DrawLine(MyPEN, X1, Y2, X2, Y1)
		End Sub

		''' <summary>
		''' Places the label beside the crosshair by the sign of MyVAL: positive values start 3
		''' pixels right of the crosshair's right edge, negative values end 5 pixels left of its
		''' left edge, both aligned with the crosshair's top. A value of exactly zero matches
		''' neither branch, so no label is drawn. Example: Xo = 100, Yo = 50, S = 10 puts a positive
		''' label at (108, 45), and a negative label 30 pixels wide starts at 95 - 30 - 5 = 60.
		''' </summary>
		Private Sub DrawAllignedVal(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef S As Integer, ByRef MyS As String, ByRef MyVAL As Double, ByRef MyFont As Font)

			Dim X1 = CInt(Xo - S / 2)
			Dim Y1 = CInt(Yo - S / 2)
			Dim X2 = CInt(Xo + S / 2)
			Dim Y2 = CInt(Yo + S / 2)
			If MyVAL > 0 Then
				X2 += 3
				g.DrawString(MyS, MyFont, Brushes.Black, X2, Y1)
			End If
			If MyVAL < 0 Then
				' Measuring the text lets a negative label end at a fixed gap from the crosshair
				' whatever its length; the width is rounded to whole pixels by CInt.
				Dim TextW = CInt(g.MeasureString(MyS, MyFont).Width)
				X1 = X1 - TextW - 5
				g.DrawString(MyS, MyFont, Brushes.Black, X1, Y1)
			End If

		End Sub

	End Class

End Module
End Namespace
