' Sets up driving (active) and resisting (passive) soil pressures on a wall's soil springs for one
' stage, and collects support-force and stress-check envelopes across stages.
' SetupActiveEarthPressuresInitial works in a fixed order: Drive_Ka, then a snapshot of Sa into
' SaNoFriction, then an optional wall-friction or RT-wall recalculation, then spring modification
' for soil changes, and finally a copy of R into Sa. The discrete-anisotropy routines then revisit
' springs whose soil uses AnisotropyModel 2, raising active values with Max and lowering passive
' values with Min. Each spring routine picks a side from its side integer: zero or below uses the
' left springs (SpLI/SpLJ with SvTL/WpresL), otherwise the right ones. The support routines reset
' or accumulate Rmax/Rmin and stress-check maxima over every stage index in SP(0).IsActive.
Option Explicit On

Imports Clipper2Lib
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModMain.Geom

Imports MathNet.Numerics.Distributions
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.Statistics
Imports Networker
Imports OpenTK.Graphics.OpenGL
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.AxHost
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.ModMain.PT
Imports DEEPEX2014.MOD_SurfaceClass
Imports Point = DEEPEX2014.ModMain.Point


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


	Sub SetupActiveEarthPressuresInitial(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Dr_Side As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef EchoString As String, ByRef MySpaceS As String, ByRef MyXML As MyXML_Result, ByRef MyWinst As WallInstance, ByRef Windex As Integer,
							   ByRef TXT_Up As System.Windows.Forms.TextBox, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef Soils As List(Of Soil))

		'set horizontal spring capacity

		Calc_Message = "Stage " & MyN & " Calculations " & vbNewLine
		Calc_Message &= "Conventional: Active Driving Pressure Calculations" & vbNewLine
		' Any exception from the textbox update or the scratch write is swallowed, so a display or
		' log failure never stops the pressure calculation.
		Try
			Update_TXTbox(TXT_Up, Calc_Message)
			If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MySpaceS & "Conventional: Active Driving Pressure Calculations")
		Catch ex As Exception
		End Try

		Drive_Ka(MyN, MyW, Dr_Side)

		' The snapshot runs after Drive_Ka and before any wall-friction recalculation below, so
		' SaNoFriction keeps the Sa values that existed at that point.
		PassSpringSaToSaInitial(MyN, MyW, Dr_Side)

		If Not MyWinst.UseRT_Wall Then
			' Without an RT wall, a recalculation happens only if the stage uses wall friction or
			' the wall is inclined. An inclined wall always takes the Bwall variant, even with
			' UseWallFRA off. With neither flag set, Sa is left as Drive_Ka produced it.
			If MyST.UseWallFRA Or MyWinst.WallIsInclined Then
				If MyWinst.WallIsInclined Then
					MyXML.Add_SimpleText("Wall friction is used on the driving side. Recalculate driving lateral soil pressures for vertical wall:")
					Drive_ReCALC_WallFriction_With_Bwall(MyN, Dr_Side, MyW, MyST, False, True, EchoString, MySpaceS & vbTab, MyWinst, Soils)
					If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
				Else
					MyXML.Add_SimpleText("Wall friction is used on the driving side. Recalculate driving lateral soil pressures for vertical wall:")
					' EchoString is cleared so that the scratch log receives only the text
					' produced by this recalculation.
					EchoString = ""
					Drive_ReCALC_WallFriction(MyN, Dr_Side, MyW, MyST, EchoString, MySpaceS & vbTab, True, MyXML, MyWinst, Soils, DS.ProjectInfo)
					If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
				End If
			End If
		Else
			If MyWinst.UseRT_Wall Then
				EchoString = ""
				' The RT wall angles for wall instance Windex are set first, so the following
				' Bwall recalculation sees them.
				Set_RT_Wall_Angles(DS.Staging(Windex).RT_Wal, MyW, MyWinst)
				Drive_ReCALC_WallFriction_With_Bwall(MyN, Dr_Side, MyW, MyST, False, True, EchoString, MySpaceS & vbTab, MyWinst, Soils)
				If MyScratch IsNot Nothing Then MyScratch.WriteMSG(EchoString)
				EchoString = ""
			End If
		End If

		' Runs after the friction and RT branches, so soil changes are applied on top of whichever
		' pressures those branches left.
		MODIFY_WALLsprings_ChangeKa(Windex, MyW, MyN, DS.Soil_Changes, MyST, DS.ProjectInfo.UnitSystem, MySoils, DS.ProjectInfo, True, MyWinst, 1.0)
		' The last step makes Sa equal the spring reaction R for every node on the driving side.
		PassSpringReactionsToSa(MyN, MyW, Dr_Side)

	End Sub

	Sub SetupActiveEarthPressuresAnisotropicDiscrete(ByRef MyN As Integer, ByRef MySoils As List(Of Soil), ByRef ST As Stage, ByRef MyWinst As WallInstance, ByRef w As WallResults, ByRef alphaSurDR As Double, ByRef DR_SIDE As Integer, ByRef tempUserCode As General_SoilCode, ByRef MyI As ProjectInformation)
		If Not Soil.SoilsHaveDiscreteAnisotropy(MySoils) Then Exit Sub '47.8.60

		Dim vd As New List(Of Integer)
		' The loop starts at 1, so soil index 0 is never added to vd, and springs pointing at soil
		' 0 are skipped by the per-spring routine.
		For i As Integer = 1 To MySoils.Count - 1
			If MySoils(i).AnisotropyModel = 2 Then vd.Add(i)
		Next

		Dim n As Double = w.GetNd

		If DR_SIDE <= 0 Then
			For i As Integer = 0 To CInt(n)

				SetupActiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpLI(i), ST:=ST, svt:=w.SvTL(i, MyN), u:=w.WpresL(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurDR:=alphaSurDR, DR_SIDE:=DR_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)
				SetupActiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpLJ(i), ST:=ST, svt:=w.SvTL(i, MyN), u:=w.WpresL(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurDR:=alphaSurDR, DR_SIDE:=DR_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)

			Next
			' After the loop, the J spring at the last node gets a reaction of zero for this
			' stage.
			w.SpLJ(CInt(n)).R(MyN) = 0
		Else

			For i As Integer = 0 To CInt(n)

				SetupActiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpRI(i), ST:=ST, svt:=w.SvTR(i, MyN), u:=w.WpresR(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurDR:=alphaSurDR, DR_SIDE:=DR_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)
				SetupActiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpRJ(i), ST:=ST, svt:=w.SvTR(i, MyN), u:=w.WpresR(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurDR:=alphaSurDR, DR_SIDE:=DR_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)

			Next

			w.SpRJ(CInt(n)).R(MyN) = 0
		End If

	End Sub
	''' <summary>
	''' Works on one spring and returns early if the spring is inactive this stage or its soil is
	''' not in vd. Otherwise it runs the discrete wedge solver and can only raise Sa and R.
	''' </summary>
	Sub SetupActiveEarthPressuresAnisotropicDiscreteSoilSpring(ByRef MyN As Integer, ByRef s As SoilSpring, ByRef ST As Stage, ByRef svt As Double, ByRef u As Double, ByRef MyWinst As WallInstance, ByRef w As WallResults, ByRef alphaSurDR As Double, ByRef DR_SIDE As Integer, ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef vd As List(Of Integer), ByRef MyI As ProjectInformation)

		If Not s.IsActive(MyN) Then Exit Sub
		If Not vd.Contains(s.SoilIndex(MyN)) Then Exit Sub


		'find usr
		Dim udr As Boolean = False
		' Undrained is decided only for soil-element springs. Undrained and UndrainedAll force it
		' on, Drained leaves it off, Soil defers to the soil's own IsUndrained, and any other code
		' leaves it off.
		If s.SoilType(MyN) = SoilCode.SoilElementType Then
			Select Case ST.UndrainedAnalysis
				Case UndrainedAnalysisCode.Undrained, UndrainedAnalysisCode.UndrainedAll
					udr = True
				Case UndrainedAnalysisCode.Drained
				Case UndrainedAnalysisCode.Soil
					If MySoils(s.SoilIndex(MyN)).IsUndrained Then udr = True
			End Select
		End If

		'find adbeseion
		Dim adh As Double = 0
		' adhesionPerSu is a percentage turned into a fraction, e.g. 50 becomes 0.5. It stays 0
		' unless the stage uses UseWallKaC.
		If ST.UseWallKaC Then adh = MyWinst.adhesionPerSu / 100.0

		'get modified soil
		Dim ModS As New Soil(False)
		' The solver reads the anisotropy layers of the copy ModS rather than the list entry.
		MySoils(s.SoilIndex(MyN)).CopyTo(ModS, False, False)

		'get soil spring ka
		Dim Ka As Double = 0
		' Despite its name, Ka holds the value returned by Return_ActiveWallFrictionDeltaRAD for
		' the spring's Fr, and that value is passed to the wedge solver.
		Ka = Return_ActiveWallFrictionDeltaRAD(MyWinst, s.Fr(MyN))

		'calculate ka
		Dim RKa As Double
		' Strength factors come only from the first entry of tempUserCode.S. The 0.0 and 2
		' arguments are fixed for every spring.
		RKa = ActivePassivePressureCalculator.ActiveSoilPressureWedgeDiscreteStrengthProfs(ModS.AnistropyLayers, DR_SIDE, Ka, 0.0, 2, alphaSurDR, svt, u, adh, udr, tempUserCode.S(0).F_C, tempUserCode.S(0).F_Su, tempUserCode.S(0).F_Fr, MyI)
		' Max means anisotropy can only increase the driving pressure. Example: Sa 10 and RKa 12
		' give 12, while RKa 8 leaves 10.
		s.Sa(MyN) = Math.Max(s.Sa(MyN), RKa)
		s.R(MyN) = Math.Max(s.R(MyN), RKa)


	End Sub

	Sub SetupPassiveEarthPressuresAnisotropicDiscrete(ByRef MyN As Integer, ByRef MySoils As List(Of Soil), ByRef ST As Stage, ByRef MyWinst As WallInstance, ByRef w As WallResults, ByRef alphaSurRES As Double, ByRef RS_SIDE As Integer, ByRef tempUserCode As General_SoilCode, ByRef MyI As ProjectInformation)

		' Mirrors the active routine on the resisting side, using the resisting surface angle and
		' side.
		If Not Soil.SoilsHaveDiscreteAnisotropy(MySoils) Then Exit Sub '47.8.60

		Dim vd As New List(Of Integer)
		For i As Integer = 1 To MySoils.Count - 1
			If MySoils(i).AnisotropyModel = 2 Then vd.Add(i)
		Next

		Dim n As Double = w.GetNd

		If RS_SIDE <= 0 Then
			For i As Integer = 0 To CInt(n)

				SetupPassiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpLI(i), ST:=ST, svt:=w.SvTL(i, MyN), u:=w.WpresL(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurRES:=alphaSurRES, RS_SIDE:=RS_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)
				SetupPassiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpLJ(i), ST:=ST, svt:=w.SvTL(i, MyN), u:=w.WpresL(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurRES:=alphaSurRES, RS_SIDE:=RS_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)

			Next
			' As on the active side, the J spring at the last node ends with zero reaction.
			w.SpLJ(CInt(n)).R(MyN) = 0
		Else

			For i As Integer = 0 To CInt(n)

				SetupPassiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpRI(i), ST:=ST, svt:=w.SvTR(i, MyN), u:=w.WpresR(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurRES:=alphaSurRES, RS_SIDE:=RS_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)
				SetupPassiveEarthPressuresAnisotropicDiscreteSoilSpring(MyN, s:=w.SpRJ(i), ST:=ST, svt:=w.SvTR(i, MyN), u:=w.WpresR(i, MyN), MyWinst:=MyWinst, w:=w, alphaSurRES:=alphaSurRES, RS_SIDE:=RS_SIDE, tempUserCode:=tempUserCode, MySoils:=MySoils, vd:=vd, MyI:=MyI)

			Next

			w.SpRJ(CInt(n)).R(MyN) = 0
		End If

	End Sub

	Sub SetupPassiveEarthPressuresAnisotropicDiscreteSoilSpring(ByRef MyN As Integer, ByRef s As SoilSpring, ByRef ST As Stage, ByRef svt As Double, ByRef u As Double, ByRef MyWinst As WallInstance, ByRef w As WallResults, ByRef alphaSurRES As Double, ByRef RS_SIDE As Integer, ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef vd As List(Of Integer), ByRef MyI As ProjectInformation)

		If Not s.IsActive(MyN) Then Exit Sub
		If Not vd.Contains(s.SoilIndex(MyN)) Then Exit Sub


		'find usr
		Dim udr As Boolean = False
		If s.SoilType(MyN) = SoilCode.SoilElementType Then
			Select Case ST.UndrainedAnalysis
				Case UndrainedAnalysisCode.Undrained, UndrainedAnalysisCode.UndrainedAll
					udr = True
				Case UndrainedAnalysisCode.Drained
				Case UndrainedAnalysisCode.Soil
					If MySoils(s.SoilIndex(MyN)).IsUndrained Then udr = True
			End Select
		End If

		'find adbeseion
		Dim adh As Double = 0
		' Adhesion here depends on UseWallKpC instead of UseWallKaC.
		If ST.UseWallKpC Then adh = MyWinst.adhesionPerSu / 100.0

		'get modified soil
		Dim ModS As New Soil(False)
		MySoils(s.SoilIndex(MyN)).CopyTo(ModS, False, False)

		'get soil spring ka
		Dim Ka As Double = 0
		' The angle passed to the solver comes from ReturnPassiveDFR rather than the active
		' friction helper.
		Ka = ReturnPassiveDFR(s.Fr(MyN), ST, MyWinst)

		'calculate ka
		Dim RKa As Double
		RKa = ActivePassivePressureCalculator.PassiveSoilPressureWedgeDiscreteStrengthProfs(ModS.AnistropyLayers, RS_SIDE, Ka, 0.0, 2, alphaSurRES, svt, u, adh, udr, tempUserCode.S(0).F_C, tempUserCode.S(0).F_Su, tempUserCode.S(0).F_Fr, MyI)
		' Min means anisotropy can only reduce the resisting capacity. Example: Sp 50 and RKa 40
		' give 40, while RKa 60 leaves 50.
		s.Sp(MyN) = Math.Min(s.Sp(MyN), RKa)
		s.R(MyN) = Math.Min(s.R(MyN), RKa)


	End Sub

	Sub PassSpringReactionsToSa(ByRef MyN As Integer, ByVal MyW As WallResults, ByRef DR_Side As Integer)
		Dim n As Double = MyW.GetNd

		If DR_Side <= 0 Then
			For i As Integer = 0 To CInt(n)
				MyW.SpLI(i).Sa(MyN) = MyW.SpLI(i).R(MyN)
				MyW.SpLJ(i).Sa(MyN) = MyW.SpLJ(i).R(MyN)

			Next
		Else

			For i As Integer = 0 To CInt(n)
				MyW.SpRI(i).Sa(MyN) = MyW.SpRI(i).R(MyN)
				MyW.SpRJ(i).Sa(MyN) = MyW.SpRJ(i).R(MyN)
			Next

		End If
	End Sub
	Sub PassSpringSaToSaInitial(ByRef MyN As Integer, ByVal MyW As WallResults, ByRef DR_Side As Integer)
		Dim n As Double = MyW.GetNd

		If DR_Side <= 0 Then
			For i As Integer = 0 To CInt(n)
				MyW.SpLI(i).SaNoFriction(MyN) = MyW.SpLI(i).Sa(MyN)
				MyW.SpLJ(i).SaNoFriction(MyN) = MyW.SpLJ(i).Sa(MyN)

			Next
		Else

			For i As Integer = 0 To CInt(n)
				MyW.SpRI(i).SaNoFriction(MyN) = MyW.SpRI(i).Sa(MyN)
				MyW.SpRJ(i).SaNoFriction(MyN) = MyW.SpRJ(i).Sa(MyN)
			Next

		End If
	End Sub

	''' <summary>
	''' With ResetAll, the global ModMain flag and every stage's five flags are cleared. Otherwise
	''' only stage MyN is cleared and the global flag is left unchanged.
	''' </summary>
	Sub ResetCalculated(ByRef MyST As List(Of Stage), ByVal MyN As Integer, ByVal ResetAll As Boolean)
		If ResetAll Then
			ModMain.IsCalculated = False
			For i As Integer = 0 To MyST.Count - 1
				MyST(i).IsCalculated = False
				MyST(i).SpringIsCalculated = False
				MyST(i).FlowNetIsCalculated = False
				MyST(i).FEM_IsCalculated = False
				MyST(i).FEM_ResultsAvailable = False
			Next
		Else
			MyST(MyN).IsCalculated = False
			MyST(MyN).SpringIsCalculated = False
			MyST(MyN).FlowNetIsCalculated = False
			MyST(MyN).FEM_IsCalculated = False
			MyST(MyN).FEM_ResultsAvailable = False
		End If

	End Sub

	''' <summary>
	''' Calculate the max tension of geosnythetic elements
	''' </summary>
	''' <param name="SP">List of suport spings</param>
	''' <remarks></remarks>
	Sub Calculate_RsupportEnvelopes(ByRef SP As List(Of Support), ByRef DS As DesignSection, ByRef MyScratch As ScratchWriter)

		'recalculating the max min envelops for the supporst


		Dim nSprings As Integer = SP.Count - 1

		' An empty list exits here. Otherwise the stage count is taken from the first support's
		' IsActive bounds and used for every support.
		If nSprings < 0 Then Exit Sub
		Dim numST As Integer
		Dim istage As Integer

		'Set the max min support forces for all elements
		For i = 0 To nSprings

			' Starting both envelopes at 0 keeps Rmax at 0 or above and Rmin at 0 or below. For
			' example, if every Fx is positive, Rmin stays 0.
			SP(i).Rmax = 0
			SP(i).Rmin = 0

		Next

		numST = CInt(SP(0).IsActive.GetUpperBound(0))

		'Find max support reinforcement in reinforced earth walls and tied back diaphragm walls
		If DS.UseFE Then
			For i = 0 To nSprings
				If SP(i).Type = SupportTypeBCode.SoilReinfAboveWall Or SP(i).Type = SupportTypeBCode.SoilReinfBelowWall Or SP(i).Type = SupportTypeBCode.TiedbackSpring Then
					' Entry is gated on FEMres but reads TmaxFE from SoilReinfResults. Any
					' exception for a stage is swallowed, so that stage adds nothing.
					If SP(i).FEMres IsNot Nothing Then
						For j = 0 To numST
							Try
								SP(i).Rmax = Math.Max(SP(i).Rmax, SP(i).SoilReinfResults(j).TmaxFE)
							Catch ex As Exception
							End Try

						Next
					End If
				End If

			Next
		End If


		If DS.UseConventional Then
			For i = 0 To nSprings
				If SP(i).Type = SupportTypeBCode.SoilReinfAboveWall Or SP(i).Type = SupportTypeBCode.SoilReinfBelowWall Or SP(i).Type = SupportTypeBCode.TiedbackSpring Then
					If SP(i).SoilReinfResults IsNot Nothing Then
						For j = 0 To numST
							Try
								' Conventional results contribute MobLEmax only for stages whose
								' MobLE array exists.
								If SP(i).SoilReinfResults(j).MobLE IsNot Nothing Then
									SP(i).Rmax = Math.Max(SP(i).Rmax, SP(i).SoilReinfResults(j).MobLEmax)
								End If
							Catch ex As Exception
							End Try

						Next
					End If
				End If

			Next
		End If


		'get max stress check
		For i = 0 To nSprings
			' The three maxima are reset per support before its stages are scanned. StressCheckGEO
			' and StressCheck themselves are not reset here.
			SP(i).StressCheckMax = 0
			SP(i).StressCheckMaxGEO = 0
			SP(i).StressCheckMaxSTR = 0

			For j = 0 To numST
				If SP(i).IsActive(j) Then
					' Fx always feeds the envelope for active stages. The FE flag adds ReturnFmax
					' and ReturnFmin on top.
					SP(i).Rmax = Math.Max(SP(i).Rmax, SP(i).Fx(j))
					SP(i).Rmin = Math.Min(SP(i).Rmin, SP(i).Fx(j))

					If DS.UseFE Then
						SP(i).Rmax = Math.Max(SP(i).Rmax, SP(i).ReturnFmax(j, False))
						SP(i).Rmin = Math.Min(SP(i).Rmin, SP(i).ReturnFmin(j))
					End If

					If DS.UseConventional Then '20171018 conventional
						If SP(i).Type = SupportTypeBCode.SoilReinfAboveWall Or SP(i).Type = SupportTypeBCode.SoilReinfBelowWall Or SP(i).Type = SupportTypeBCode.TiedbackSpring Then
							If SP(i).SoilReinfResults IsNot Nothing Then
								Try
									If SP(i).SoilReinfResults(j).MobLE IsNot Nothing Then
										' istage is the index of the largest MobLE entry, and only
										' indices above 0 are used.
										istage = Mod_Math.Array_FindMaxPoint(SP(i).SoilReinfResults(j).MobLE)
										If istage > 0 Then
											Dim fu As Double = SP(i).SoilReinfResults(j).sFu(istage)
											If fu > 0 Then
												' The utilisation is mobilised over ultimate, e.g.
												' 30 over 60 gives 0.5. A zero or negative sFu sets
												' it to 100.
												fu = SP(i).SoilReinfResults(j).MobLE(istage) / fu

											Else
												fu = 100
											End If

											' The GEO check and the overall check for the stage
											' can only be raised, never lowered.
											SP(i).StressCheckGEO(j) = Math.Max(SP(i).StressCheckGEO(j), fu)
											SP(i).StressCheck(j) = Math.Max(SP(i).StressCheck(j), SP(i).StressCheckGEO(j))
										End If
									End If
								Catch ex As Exception
								End Try

							End If
						End If
					End If

					' Using >= makes ties pick the later stage. If every check is 0, the index
					' ends at the last active stage.
					If SP(i).StressCheck(j) >= SP(i).StressCheckMax Then
						SP(i).StressCheckMax = Math.Max(SP(i).StressCheckMax, SP(i).StressCheck(j))
						SP(i).iSTmaxCHK = j
					End If
					If SP(i).StressCheckGEO(j) >= SP(i).StressCheckMaxGEO Then
						SP(i).StressCheckMaxGEO = Math.Max(SP(i).StressCheckMaxGEO, SP(i).StressCheckGEO(j))
						SP(i).iSTmaxGEO = j
					End If
					If SP(i).StressCheckSTR(j) >= SP(i).StressCheckMaxSTR Then
						SP(i).StressCheckMaxSTR = Math.Max(SP(i).StressCheckMaxSTR, SP(i).StressCheckSTR(j))
						SP(i).iSTmaxSTR = j
					End If


				End If
			Next

			' STRmax keeps the largest value over all supports and is not reset here, so earlier
			' values on DS carry over. It is logged once per support.
			DS.STRmax = Math.Max(DS.STRmax, SP(i).StressCheckMax)
			If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        examine max stress check bending and supports")
			If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        Max stress check: STRmax= " & DS.STRmax)

		Next


	End Sub

	''' <summary>
	''' Accumulates into the caller's arrays without resetting them, so repeated calls widen the
	''' envelopes. Each array must cover the support count and the stage bounds of SP(0).IsActive.
	''' </summary>
	Sub Calculate_RsupportMaxMin(ByRef SP As List(Of Support), ByRef ST As List(Of Stage), ByRef Rmax(,) As Double, ByRef Rmin(,) As Double, ByRef RmaxST(,) As Double, ByRef RminST(,) As Double, ByRef RmaxEND(,) As Double, ByRef RminEND(,) As Double, ByRef UseSprings As Boolean)

		If SP.Count = 0 Then Exit Sub

		' An exception anywhere, such as an array smaller than the loops expect, silently ends the
		' remaining updates.
		Try
			Dim nSprings As Integer = SP.Count - 1
			Dim numST As Integer
			Dim i, j As Integer

			numST = CInt(SP(0).IsActive.GetUpperBound(0))

			'get max stress check

			For i = 0 To nSprings
				For j = 0 To numST
					If SP(i).IsActive(j) Then

						' When springs are in use, stages whose springs are not yet calculated are
						' skipped. All other active stages update the Fx, FxST and FxEND max/min
						' pairs.
						If ST(j).SpringIsCalculated = False And UseSprings = True Then
							'skip not calculated springs

						Else
							Rmax(i, j) = Math.Max(Rmax(i, j), SP(i).Fx(j))
							Rmin(i, j) = Math.Min(Rmin(i, j), SP(i).Fx(j))

							RmaxST(i, j) = Math.Max(RmaxST(i, j), SP(i).FxST(j))
							RminST(i, j) = Math.Min(RminST(i, j), SP(i).FxST(j))

							RmaxEND(i, j) = Math.Max(RmaxEND(i, j), SP(i).FxEND(j))
							RminEND(i, j) = Math.Min(RminEND(i, j), SP(i).FxEND(j))

						End If
					End If
				Next
			Next
		Catch ex As Exception

		End Try


	End Sub
End Module


End Namespace
