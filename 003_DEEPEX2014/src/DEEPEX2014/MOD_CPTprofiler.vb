' Turns CPT logs into layered soil profiles, new soils and borings. SetFromCPTlog turns each
' usable sample of a log into a CPTsoilProf in CP. SetSimilarSoilTypeLayers groups runs of samples
' of the same soil type into child CPTprofilers, each with an averaged AverageSL.
' RemoveMergeOddLayers and SplitCPTclayProfiles then thin out short layers and split clay by
' strength. SetSoilTypesAndBoring writes one log's layers into a boring.
' SetSoilsAndBoringsMultCPTS runs the pipeline on several logs, groups similar layers across logs
' with ProfileMatches, and appends one thickness-weighted soil per group. Because later steps read
' CP, StartDepth and EndDepth, SetFromCPTlog must run first.
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODGeology
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsectionAreas
Imports DEEPEX2014.MOD_DesignSectionClass
Namespace DEEPEX2014
Module MOD_CPTprofiler

	''' <summary>
	''' Plays two roles: a parent that holds every kept sample of a log in CP, and a child layer
	''' built from a consecutive slice of those samples with its averages in AverageSL.
	''' </summary>
	Public Class CPTprofiler

		''' <summary>
		''' Samples are kept in log order, so CP(0) and the last entry supply a layer's depth
		''' bounds.
		''' </summary>
		Public CP As New List(Of CPTsoilProf)
		Public StartDepth As Double
		Public EndDepth As Double
		''' <summary>
		''' Filled by SetAverageSoilProperties for layers, then read by ProfileMatches, the clay
		''' split and the merges.
		''' </summary>
		Public AverageSL As New Soil(False)
		''' <summary>
		''' Percent. It is divided by 100 in SetWithNormalStatRange and applied only when
		''' SetFromNormalDist is requested.
		''' </summary>
		Public RANGE_PERCENT As Double = 20 '%
		''' <summary>
		''' Percent. It is passed as SuDiffSTD after dividing by 100, so 25 gives 0.25 and a window
		''' averaging 100 tolerates a spread of 25.
		''' </summary>
		Public Su_Difference As Double = 25 'ERROR Percentage
		Public FR_Difference As Double = 2 'angle Difference
		Public EliminateExtremeHighSuValues As Boolean

		''' <summary>
		''' When positive, it replaces the default thin-layer thickness, which is 1, or 0.25 when
		''' UnitSystem &gt; 1.
		''' </summary>
		Public HlayerMax As Double
		''' <summary>
		''' When positive, it replaces the minimum clay split thickness, which otherwise is twice
		''' the thin-layer thickness.
		''' </summary>
		Public HsameLayer As Double

		''' <summary>
		''' Builds layers for every log, groups similar layers across logs, and appends the averaged
		''' soils to SL and one boring per log to B. It then links or adds a design section for each
		''' log. The tolerances are rerouted: MATCH_TOL_GAMMA goes to the gamma check, MATCH_TOL_SU
		''' to the Su check and MATCH_TOL_DEG to the friction-angle check. E is passed -1, which
		''' switches its check off.
		''' </summary>
		Public Sub SetSoilsAndBoringsMultCPTS(ByRef c As List(Of CPTlog), ByRef SL As List(Of Soil), ByRef B As List(Of Boring), _
												   ByVal MATCH_TOL_SU As Double, ByRef MATCH_TOL_DEG As Double, ByRef MATCH_TOL_GAMMA As Double, _
												   ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
			'Reset
			Dim N0 As Integer = c.Count - 1
			' One entry per log. An empty c gives a zero-length array, but DS must still hold at
			' least one section, because its first entry supplies the water unit weight.
			Dim CPa(N0) As CPTprofilerList
			Dim fz As DesignSection = DS(0)
			Dim GWATER As Double = fz.Water(0).g
			For i = 0 To N0
				CPa(i) = New CPTprofilerList
				' Each call reruns the whole pipeline on this same instance and overwrites its CP
				' and depths, so each log's result survives only in the returned layer list.
				CPa(i).c = SetCPSoilProfiles(ELref:=c(i).z, C:=c(i), gwater:=GWATER, MyI:=P3.GeneralInfo)
				' Sizes IsMatched to the layer count with every flag False.
				CPa(i).ResetMatched()
			Next
			'Set initial boring layers
			Dim BD() As Boring
			' Each boring starts with one layer at the ground elevation of its log. Its TotalDepth
			' is the end depth of the log's last sample, so every log needs at least one sample.
			ReDim BD(N0)
			For I1 = 0 To N0
				BD(I1) = New Boring(False, False)
				BD(I1).MyLayers.Clear()
				BD(I1).Name = c(I1).Name
				BD(I1).MyLayers.Add(New SoilLayer With {.EL = c(I1).z})
				BD(I1).Z = c(I1).z
				BD(I1).TotalDepth = c(I1).Samples(c(I1).Samples.GetUpperBound(0)).EndDepth
			Next

			'Check similar CPT and match
			Dim TOL As Double = MATCH_TOL_GAMMA
			Dim G_TOL As Double = MATCH_TOL_DEG
			Dim FR_TOL As Double = MATCH_TOL_SU
			Dim DEG_TOL As Double = -1
			Dim MatchedLayers As New List(Of CPTmatchLayer)
			' Greedy grouping. Each unmatched layer seeds a group, and every unmatched layer of a
			' later log that matches the seed joins it. A later log may add several layers to one
			' group. Candidates are compared with the seed, not with the group's average. The last
			' log is never a seed here.
			For i1 = 0 To CPa.GetUpperBound(0) - 1
				For i2 = 0 To CPa(i1).c.Count - 1
					If Not CPa(i1).IsMatched(i2) Then
						Dim ML As New CPTmatchLayer
						ML.v.Add(New CPT_profile_Index With {.CPT_Index = i1, .ProfileIndex = i2})
						CPa(i1).IsMatched(i2) = True
						For i3 = i1 + 1 To CPa.GetUpperBound(0)
							For i4 = 0 To CPa(i3).c.Count - 1
								If Not CPa(i3).IsMatched(i4) Then
									' ProfileMatches takes its tolerances in the order gamma, Su,
									' E (off), degrees. For example, gamma 0.1 on a seed gt of 18
									' allows a tolerance of 1.8.
									If CPTprofiler.ProfileMatches(CPa(i1).c(i2), CPa(i3).c(i4), TOL, FR_TOL, DEG_TOL, G_TOL) Then
										ML.v.Add(New CPT_profile_Index With {.CPT_Index = i3, .ProfileIndex = i4})
										CPa(i3).IsMatched(i4) = True
									End If
								End If
							Next
						Next
						MatchedLayers.Add(ML)
					End If
				Next
			Next
			'
			If CPa.GetUpperBound(0) >= 0 Then
				' Layers of the last log that no earlier seed claimed each become a group of one.
				Dim cpi As Integer = CPa.GetUpperBound(0)
				For i2 = 0 To CPa(cpi).c.Count - 1
					If Not CPa(cpi).IsMatched(i2) Then
						Dim ML As New CPTmatchLayer
						ML.v.Add(New CPT_profile_Index With {.CPT_Index = cpi, .ProfileIndex = i2})
						CPa(cpi).IsMatched(i2) = True
						MatchedLayers.Add(ML)
					End If
				Next
			End If

			' Every group holds at least its seed. iSoil counts up from the last SL index, so
			' soilType equals the index the group's soil gets when it is appended below in the
			' same order.
			Dim G As New List(Of Soil)
			Dim iSoil As Integer = SL.Count - 1
			For Each ml In MatchedLayers
				If ml.v.Count > 0 Then
					Dim SLINIT As New Soil(False)
					iSoil = iSoil + 1
					ml.soilType = iSoil
					' Thickness-weighted average. Layers 2 and 3 thick with Su 40 and 60 give a
					' sum of 80 + 180 = 260 over 5, so Su is 52.
					If ml.v.Count > 1 Then
						Dim SLINT0 As New Soil(False)
						' The first member's average soil serves as the template for fields that
						' SynthesizeSoil does not average.
						SLINT0 = CPa(ml.v(0).CPT_Index).c(ml.v(0).ProfileIndex).AverageSL
						Dim SL_SUM As New Soil(False)
						Dim THICKTOTAL As Double = 0
						'integrate
						Dim T0 As Double = CPa(ml.v(0).CPT_Index).c(ml.v(0).ProfileIndex).Thickness
						IntegrateSoilxThickness(SL_SUM, SLINT0, T0)
						THICKTOTAL += CPa(ml.v(0).CPT_Index).c(ml.v(0).ProfileIndex).Thickness
						'
						For i01 = 1 To ml.v.Count - 1
							Dim T1 As Double = CPa(ml.v(i01).CPT_Index).c(ml.v(i01).ProfileIndex).Thickness
							IntegrateSoilxThickness(SL_SUM, CPa(ml.v(i01).CPT_Index).c(ml.v(i01).ProfileIndex).AverageSL, T1)
							THICKTOTAL += T1
						Next
						'divide
						SLINIT = SynthesizeSoil(slInit:=SLINT0, slSUM:=SL_SUM, THICKTOTAL:=THICKTOTAL)
					Else
						CPa(ml.v(0).CPT_Index).c(ml.v(0).ProfileIndex).AverageSL.CopyTo(SLINIT, False, False)
					End If
					G.Add(SLINIT)
				End If
			Next

			' With no groups the routine exits here, so B and DS are left unchanged.
			If G.Count = 0 Then Exit Sub
			Dim Nadd As Integer = G.Count
			Dim i0 As Integer = SL.Count - 1
			For i01 = 0 To Nadd - 1
				SL.Add(New Soil(False))
				Dim ii As Integer = SL.Count - 1
				' The name prefix comes from SoilType: 1 gives C, 2 gives M, 3 gives G and any
				' other value gives S, followed by the SL index. If SL held 4 soils, the first new
				' clay becomes C4.
				G(i01).Name = "S" & CStr(ii)
				If G(i01).SoilType = 1 Then
					G(i01).Name = "C" & CStr(ii)
				ElseIf G(i01).SoilType = 3 Then
					G(i01).Name = "G" & CStr(ii)
				ElseIf G(i01).SoilType = 2 Then
					G(i01).Name = "M" & CStr(ii)
				End If
				' The colour follows the group order and is made semi-transparent with alpha 120.
				G(i01).Color = GetSystemColor(i01)
				G(i01).Color = Color.FromArgb(120, G(i01).Color)
				G(i01).Description = " "
				' ii equals the soilType already given to the matching group, because G and SL
				' grow in the same order.
				G(i01).CopyTo(SL(ii), False, False)
			Next

			'Set indexes
			For Each ML In MatchedLayers
				For Each pi As CPT_profile_Index In ML.v
					Dim ly As New SoilLayer With _
						{.LayerIndx = ML.soilType,
						.OCR = SL(ML.soilType).OCR}
					ly.Ko = SL(ML.soilType).KoNC * (ly.OCR ^ SL(ML.soilType).nOCR)
					ly.EL = BD(pi.CPT_Index).Z - CPa(pi.CPT_Index).c(pi.ProfileIndex).StartDepth
					BD(pi.CPT_Index).MyLayers.Add(ly)
				Next
			Next

			Dim cb() As Boring = BD
			For index As Integer = 0 To cb.Length - 1
				' Layers were added group by group rather than by depth, so each boring needs
				' sorting.
				cb(index).SortLayersBasedOnElevation()
			Next
			'Note: ADD or RESET BORINGS WITH MARKER FIELDS
			Dim I_exist As Integer = B.Count - 1
			' The new borings follow the existing ones, so log Ic lands at index I_exist + 1 + Ic.
			' If B held 3 borings, log 0 lands at index 3.
			B.AddRange(BD)
			Dim I_total As Integer = B.Count - 1
			For Ic = 0 To c.Count - 1
				Dim DSfound As Boolean = False
				' The first section already tied to this log is relinked, and its water level is
				' set to ground elevation minus the log's water depth.
				For i01 = 0 To DS.GetUpperBound(0)
					If DS(i01).CPTindex = Ic Then
						DS(i01).BoringIndex = I_exist + 1 + Ic
						DS(i01).CPTindex = Ic
						DS(i01).Staging(0).S(0).Water.Z = c(Ic).z - c(Ic).WaterDepth
						DS(i01).Staging(0).S(0).Water.Zexc = DS(i01).Staging(0).S(0).Water.Z
						DSfound = True
						Exit For
					End If
				Next
				' With no section for this log, a new one is appended. DS is ByRef, so the caller
				' sees the larger array. Its surface is levelled at the log's ground elevation for
				' every stage.
				If Not DSfound Then
					ADD_DesignSection(DS, False, P3)
					With DS(DS.GetUpperBound(0))
						.BoringIndex = I_exist + 1 + Ic
						.CPTindex = Ic
						.Staging(0).S(0).Water.Z = c(Ic).z - c(Ic).WaterDepth
						.Staging(0).S(0).Water.Zexc = .Staging(0).S(0).Water.Z
						.SetLevelSurface(c(Ic).z, True, 0, 0, _
										 .GetNumberOfStages, P3)
						.Name = c(Ic).Name
					End With
				End If
			Next
		End Sub

#Region "check if similar"
		''' <summary>
		''' Two layers match only when their soil types are equal. Their gt must also agree within
		''' the fraction MATCH_GAMMA_P of C1's value. Clays must agree in Su within the fraction
		''' MATCH_SU_P, other soils in FR within MATCH_DEG degrees, and both in E within the
		''' fraction MATCH_E_P. A tolerance ≤ 0 skips its check. Relative tolerances are based on
		''' C1, so swapping the layers can change the result.
		''' </summary>
		Public Shared Function ProfileMatches(ByRef C1 As CPTprofiler, ByRef C2 As CPTprofiler,
										   ByRef MATCH_GAMMA_P As Double,
										   ByRef MATCH_SU_P As Double,
										   ByRef MATCH_E_P As Double, ByRef MATCH_DEG As Double) As Boolean
			Dim MATCHRESULT As Boolean = True

			If Not C1.AverageSL.SoilType = C2.AverageSL.SoilType Then
				Return False
			Else
				'Match gamma
				If MATCH_GAMMA_P > 0 Then
					If Not VAL_IsWithinTolerance(C2.AverageSL.gt, C1.AverageSL.gt, C1.AverageSL.gt * MATCH_GAMMA_P) Then
						Return False
					End If
				End If
				'Match su or phi
				If C1.AverageSL.SoilType = 1 Then
					'CLAY
					If MATCH_SU_P > 0 Then
						If Not VAL_IsWithinTolerance(C2.AverageSL.Su, C1.AverageSL.Su, C1.AverageSL.Su * MATCH_SU_P) Then
							Return False
						End If
					End If
				Else
					'NONCLAY
					If MATCH_DEG > 0 Then
						If Not VAL_IsWithinTolerance(C2.AverageSL.FR, C1.AverageSL.FR, MATCH_DEG) Then
							Return False
						End If
					End If
				End If
				'Match E
				If MATCH_E_P > 0 Then
					If Not VAL_IsWithinTolerance(C2.AverageSL.E, C1.AverageSL.E, C1.AverageSL.E * MATCH_E_P) Then
						Return False
					End If
				End If
				Return MATCHRESULT
			End If

		End Function

#End Region
		''' <summary>
		''' Runs the single-log pipeline and returns the layers, or an empty list when no sample was
		''' kept. Thin layers are first merged upward, then clays are split by Su, then any layer
		''' still thin is dropped. With UnitSystem ≤ 1 and no overrides, Hmax is 1, upward merging
		''' is allowed into layers up to 3 thick, and clay pieces must be at least 2 thick.
		''' </summary>
		Public Function SetCPSoilProfiles(ByRef ELref As Double, ByRef C As CPTlog, ByRef gwater As Double,
								   ByRef MyI As ProjectInformation) As List(Of CPTprofiler)
			SetFromCPTlog(C, MyI, False, True, True)
			Dim SLProfiles As New List(Of CPTprofiler)
			SetSimilarSoilTypeLayers(SLProfiles, MyI)
			If Not SLProfiles.Count > 0 Then Return SLProfiles
			Dim Hmax As Double = 1
			If MyI.UnitSystem > 1 Then Hmax = 0.25
			If Me.HlayerMax > 0 Then Hmax = Me.HlayerMax

			RemoveMergeOddLayers(
				  SLP:=SLProfiles,
				  Hmax:=Hmax,
				  HmaxAbove:=Hmax * 3,
				  gwater:=gwater,
				  MyI:=MyI)

			Dim Hx As Double = Hmax * 2
			If HsameLayer > 0 Then Hx = HsameLayer

			SplitCPTclayProfiles(
				  SLP:=SLProfiles,
				  SuDiffSTD:=Su_Difference / 100,
				  Hmax:=Hx,
				  gwater:=gwater,
				  MyI:=MyI)

			'Final operation
			RemoveMergeOddLayers(
				  SLP:=SLProfiles,
				  Hmax:=Hmax)
			Return SLProfiles
		End Function
		''' <summary>
		''' Divides each summed property by THICKTOTAL, which must be positive, and takes the
		''' remaining fields from slInit. FRcv is recomputed from the averaged FRpeak as
		''' atan(tan(FRpeak)/1.5), so 36° gives about 25.8°. The Rankine coefficients are then
		''' derived from the averaged angles.
		''' </summary>
		Public Shared Function SynthesizeSoil(ByRef slInit As Soil, ByRef slSUM As Soil, ByRef THICKTOTAL As Double) As Soil
			Dim SL As New Soil(False)
			slInit.CopyTo(SL, False, False)
			SL.FR = slSUM.FR / THICKTOTAL
			SL.FRpeak = slSUM.FRpeak / THICKTOTAL
			SL.FRcv = slSUM.FRcv / THICKTOTAL
			SL.FRcv = System.Math.Atan(Math.Tan(SL.FRpeak * System.Math.PI / 180) / 1.5) * 180 / System.Math.PI
			SL.E = slSUM.E / THICKTOTAL
			SL.Su = slSUM.Su / THICKTOTAL
			SL.c = slSUM.c / THICKTOTAL
			SL.OCR = slSUM.OCR / THICKTOTAL
			SL.KoNC = slSUM.KoNC / THICKTOTAL
			SL.gt = slSUM.gt / THICKTOTAL
			SL.gd = slSUM.gd / THICKTOTAL
			SL.v = slSUM.v / THICKTOTAL
			SL.VAR_C = slSUM.VAR_C / THICKTOTAL
			SL.VAR_Su = slSUM.VAR_Su / THICKTOTAL
			SL.VAR_FR = slSUM.VAR_FR / THICKTOTAL
			SL.VAR_E = slSUM.VAR_E / THICKTOTAL
			SL.nOCR = slSUM.nOCR / THICKTOTAL
			SL.KaCV = Rankine_Ka(SL.FRcv, False)
			SL.KaP = Rankine_Ka(SL.FRpeak, False)
			SL.KpCV = Rankine_Kp(SL.FRcv, False)
			SL.KpP = Rankine_Kp(SL.FRpeak, False)
			Return SL
		End Function
		''' <summary>
		''' Adds each property times thickness into the running sum MySL. The FRcv and Rankine
		''' values set on the sum are only intermediate, since SynthesizeSoil recomputes them from
		''' the averages.
		''' </summary>
		Public Shared Sub IntegrateSoilxThickness(ByRef MySL As Soil, ByRef sl As Soil, ByRef thick As Double)

			MySL.FR += sl.FR * thick
			MySL.FRpeak += sl.FRpeak * thick
			MySL.FRcv += sl.FRcv * thick
			MySL.FRcv = System.Math.Atan(Math.Tan(MySL.FRpeak * System.Math.PI / 180) / 1.5) * 180 / System.Math.PI
			MySL.E += sl.E * thick
			MySL.Su += sl.Su * thick
			MySL.c += sl.c * thick
			MySL.OCR += sl.OCR * thick
			MySL.KoNC += sl.KoNC * thick
			MySL.gt += sl.gt * thick
			MySL.gd += sl.gd * thick
			MySL.v += sl.v * thick
			MySL.VAR_C += CInt(sl.VAR_C) * thick
			MySL.VAR_Su += CInt(sl.VAR_Su) * thick
			MySL.VAR_FR += CInt(sl.VAR_FR) * thick
			MySL.VAR_E += CInt(sl.VAR_E) * thick
			MySL.nOCR += sl.nOCR * thick
			MySL.KaCV = Rankine_Ka(MySL.FRcv, False)
			MySL.KaP = Rankine_Ka(MySL.FRpeak, False)
			MySL.KpCV = Rankine_Kp(MySL.FRcv, False)
			MySL.KpP = Rankine_Kp(MySL.FRpeak, False)

		End Sub
		''' <summary>
		''' Absolute value, so the result is the same whichever depth is larger.
		''' </summary>
		Public Function Thickness() As Double
			Return Math.Abs(EndDepth - StartDepth)
		End Function
		''' <summary>
		''' Single-log version of the pipeline. It rebuilds MyB from scratch with a leading default
		''' layer, then appends one new soil to SL per layer.
		''' </summary>
		Public Sub SetSoilTypesAndBoring(ByRef ELref As Double, ByRef SL As List(Of Soil),
										 ByRef C As CPTlog, ByRef MyB As Boring, ByRef gwater As Double,
										 ByRef MyI As ProjectInformation,
										 Optional ByVal ResetSoils As Boolean = False, Optional ByVal SetFromNormalDist As Boolean = False)

			SetFromCPTlog(C, MyI, False, True, True)
			Dim SLProfiles As New List(Of CPTprofiler)
			SetSimilarSoilTypeLayers(SLProfiles, MyI)
			If Not SLProfiles.Count > 0 Then Exit Sub
			Dim Hmax As Double = 1
			If MyI.UnitSystem > 1 Then Hmax = 0.25
			If Me.HlayerMax > 0 Then Hmax = Me.HlayerMax

			RemoveMergeOddLayers(
				  SLP:=SLProfiles,
				  Hmax:=Hmax,
				  HmaxAbove:=Hmax * 3,
				  gwater:=gwater,
				  MyI:=MyI)

			Dim Hx As Double = Hmax * 2
			If HsameLayer > 0 Then Hx = HsameLayer

			SplitCPTclayProfiles(
				  SLP:=SLProfiles,
				  SuDiffSTD:=Su_Difference / 100,
				  Hmax:=Hx,
				  gwater:=gwater,
				  MyI:=MyI)

			'Final operation
			RemoveMergeOddLayers(
				  SLP:=SLProfiles,
				  Hmax:=Hmax)


			'Set boring and soil profile
			'--------------------------------
			MyB.MyLayers.Clear()
			MyB.MyLayers.Add(New SoilLayer)
			Dim Sx As New List(Of Soil)


			If ResetSoils Then Soil.RedimPreserve(SL, 0, False)
			For I01 = 0 To SLProfiles.Count - 1
				Dim l As New SoilLayer
				Dim i As Integer = SL.Count - 1

				SL.Add(New Soil(False))
				SLProfiles(I01).AverageSL.CopyTo(SL(i + 1), False, False)
				' Replaces the averages with values read from the distribution at RANGE_PERCENT.
				If SetFromNormalDist Then SL(i + 1) = SetWithNormalStatRange(SL(i + 1), RANGE_PERCENT)

				SL(i + 1).Name = SL(i + 1).Name & "-" & CStr(i + 1)
				SL(i + 1).Color = GetSystemColor(i + 1)

				' Elevation is rounded to one decimal, so ELref 10 and start depth 2.34 give 7.7.
				l.EL = Math.Round(ELref - SLProfiles(I01).StartDepth, 1)
				l.LayerIndx = i + 1
				' OCR is floored at 1 before Ko is derived from it.
				l.OCR = Math.Max(SLProfiles(I01).AverageSL.OCR, 1)
				l.Ko = SLProfiles(I01).AverageSL.KoNC * (l.OCR ^ SLProfiles(I01).AverageSL.nOCR)
				MyB.MyLayers.Add(l)
			Next
			MyB.SortLayersBasedOnElevation()
			MyB.Z = ELref
		End Sub

		''' <summary>
		''' Only samples with SBTn &gt; 0 are kept, and a sample whose conversion throws is skipped
		''' silently. If nothing is kept, StartDepth and EndDepth keep their previous values.
		''' </summary>
		Public Sub SetFromCPTlog(ByRef C As CPTlog, ByRef MyI As ProjectInformation,
								 Optional ByVal IsRad As Boolean = False, Optional ByVal OptAdjustE As Boolean = True,
								 Optional ByVal AdjustKoOCR As Boolean = True)
			CP.Clear()
			For I01 = 0 To C.Samples.GetUpperBound(0)
				If C.Samples(I01).SBTn > 0 Then
					Try
						Dim CPI As New CPTsoilProf

						C.Samples(I01).AdjustSoilProp(CPI.SL, MyI, IsRad, OptAdjustE, AdjustKoOCR)

						' Clay is set to undrained behaviour with c = 0 and Eu = E, and its
						' coefficients are 0/1 with m = 1. Other soils get 1/0 with m = 0.4.
						If CPI.SL.SoilType = 1 Then
							CPI.SL.IsUndrained = True
							CPI.SL.IsDrained = False
							CPI.SL.Coefh = 0
							CPI.SL.Coefv = 1
							CPI.SL.m = 1
							CPI.SL.Eu = CPI.SL.E
							CPI.SL.c = 0
						Else
							CPI.SL.Coefh = 1
							CPI.SL.Coefv = 0
							CPI.SL.m = 0.4
						End If

						' c and Su are divided by ConvC after AdjustSoilProp has set them.
						CPI.SL.c *= (1 / MyI.ConvC)
						CPI.SL.Su *= (1 / MyI.ConvC)
						CPI.SL.Model = ConstitutiveModel.Undefined
						CPI.SL.SpringType = CPI.SL.SpringType
						CPI.SL.rEur = 3
						'
						Dim mclay As Integer = 1
						Dim mbond As Integer = 1
						Dim dimBond As Double = 1
						Select Case CPI.SL.SoilType
							Case MODsoils.SOILtype.CLAY
								mclay = 3
								mbond = 2
							Case MODsoils.SOILtype.GRAVEL
								dimBond = 1.45
							Case MODsoils.SOILtype.SILT
								dimBond = 0.7
						End Select
						Dim PLi As Double = EstimatePLfromSPT(C.Samples(I01).MeanN60, MyI.UnitSystem, mbond)
						CPI.SL.Bond = dimBond * Soil_EST_BondPL_Bustamante(PLi, MyI.UnitSystem, mclay)

						CPI.StartDepth = C.Samples(I01).StartDepth
						CPI.EndDepth = C.Samples(I01).EndDepth
						CP.Add(CPI)
					Catch ex As Exception

					End Try
				End If
			Next
			If CP.Count > 0 Then
				StartDepth = CP(0).StartDepth
				EndDepth = CP(CP.Count - 1).EndDepth
			End If
		End Sub
		''' <summary>
		''' Cuts CP into runs of equal soil type. Types [1,1,2,2,2,1] give runs 0–1, 2–4 and 5–5.
		''' Assigning i01 = i02 makes Next resume just after each run. An exception stops the
		''' grouping but keeps the runs already added.
		''' </summary>
		Public Sub SetSimilarSoilTypeLayers(ByRef SLP As List(Of CPTprofiler), ByRef MyI As ProjectInformation)
			SLP.Clear()
			Dim i01 As Integer
			Try
				For i01 = i01 To CP.Count - 1
					Dim i02 As Integer = FindNextLastSimilarSLtype(i01)
					Dim SLPx As New CPTprofiler
					SLPx.StartDepth = CP(i01).StartDepth
					SLPx.EndDepth = CP(i02).EndDepth
					For idp = i01 To i02
						SLPx.CP.Add(CP(idp))
					Next
					SLPx.AverageSL = SLPx.SetAverageSoilProperties(MyI)
					SLP.Add(SLPx)
					i01 = i02
				Next
			Catch ex As Exception

			End Try
		End Sub

		''' <summary>
		''' Scans from the bottom to index 1 and drops every layer no thicker than Hmax, so the top
		''' layer always stays. The dropped depth range is not given to any neighbour here.
		''' </summary>
		Public Sub RemoveMergeOddLayers(ByRef SLP As List(Of CPTprofiler), ByRef Hmax As Double)
			If Not SLP.Count > 1 Then Exit Sub
			For I02 = SLP.Count - 1 To 1 Step -1
				If SLP(I02).Thickness <= Hmax Then
					If SLP.Count > 1 Then
						SLP.RemoveAt(I02)
					End If
				End If
			Next
		End Sub
		''' <summary>
		''' Like the two-argument overload, except that a thin layer is first merged into the layer
		''' above when that one is no thicker than HmaxAbove. Going bottom-up keeps the remaining
		''' indices valid after RemoveAt. With Hmax 1 and HmaxAbove 3, layers [4, 2.5, 0.8] become
		''' [4, 3.3].
		''' </summary>
		Public Sub RemoveMergeOddLayers(ByRef SLP As List(Of CPTprofiler), ByRef Hmax As Double,
										ByRef HmaxAbove As Double, ByRef gwater As Double,
										ByRef MyI As ProjectInformation)
			If Not SLP.Count > 1 Then Exit Sub
			For I02 = SLP.Count - 1 To 1 Step -1
				If SLP(I02).Thickness <= Hmax Then
					If SLP.Count > 1 Then
						'MERGE WITH PREVIOUS layer (do it because this is a transient layer)
						If Not I02 < 1 Then
							If SLP(I02 - 1).Thickness <= HmaxAbove Then
								SLP(I02 - 1) = MergeCPTprofilers(SL1:=SLP(I02 - 1), SL2:=SLP(I02), gwater:=gwater,
																 MyI:=MyI, ResetAverage:=True)
							End If
						End If
						SLP.RemoveAt(I02)
					End If
				End If
			Next
		End Sub
		''' <summary>
		''' Returns the last index of the run of equal soil type that starts at i1. If the loop
		''' finishes without a break, i2 ends at CP.Count and is pulled back to the last index. For
		''' types [1,1,2] and i1 = 0 it returns 1.
		''' </summary>
		Public Function FindNextLastSimilarSLtype(ByRef i1 As Integer) As Integer
			'Finds the last similar profile consecutively
			Dim i2 As Integer = i1
			If Not i1 = CP.Count - 1 Then
				For i2 = i1 + 1 To CP.Count - 1
					If Not CP(i2).SL.SoilType = CP(i1).SL.SoilType Then
						i2 = i2 - 1
						Exit For
					End If
				Next
				If i2 = CP.Count Then i2 = CP.Count - 1
			End If

			Return i2
		End Function
		''' <summary>
		''' Keeps all of SL1's samples plus those of SL2 that do not overlap SL1's last end depth.
		''' The span runs from SL1's start to SL2's end. With ResetAverage, the averages are
		''' recomputed from the combined samples. If either part is clay, c and FR come from the
		''' clay blend helpers and the type is taken from the other part, so two clays stay clay.
		''' Rankine values are always refreshed.
		''' </summary>
		Public Function MergeCPTprofilers(ByRef SL1 As CPTprofiler, ByRef SL2 As CPTprofiler, ByRef gwater As Double,
								   ByRef MyI As ProjectInformation, Optional ByRef ResetAverage As Boolean = False) As CPTprofiler
			Dim M As New CPTprofiler
			Dim ek As Double
			If SL1.StartDepth > SL2.StartDepth Then
				M.CP.AddRange(SL1.CP)
				ek = SL1.CP(SL1.CP.Count - 1).EndDepth
				For I01 = 0 To SL2.CP.Count - 1
					If SL2.CP(I01).StartDepth <= ek Then
						M.CP.Add(SL2.CP(I01))
					End If
				Next

				M.StartDepth = SL1.StartDepth
				M.EndDepth = SL2.EndDepth
			Else
				M.CP.AddRange(SL1.CP)
				ek = SL1.CP(SL1.CP.Count - 1).EndDepth
				For I01 = 0 To SL2.CP.Count - 1
					If SL2.CP(I01).StartDepth >= ek Then
						M.CP.Add(SL2.CP(I01))
					End If
				Next

				M.StartDepth = SL1.StartDepth
				M.EndDepth = SL2.EndDepth
			End If
			If ResetAverage Then
				M.AverageSL = M.SetAverageSoilProperties(MyI)
				If SL1.AverageSL.SoilType = 1 Or SL2.AverageSL.SoilType = 1 Then
					If SL1.AverageSL.SoilType = 1 Then
						M.AverageSL.c = AverageSLclayC(SLclay:=SL1, SLnonclay:=SL2)
						M.AverageSL.SoilType = SL2.AverageSL.SoilType
						M.AverageSL.FR = AverageSLclayPHI(SLclay:=SL1, SLnonclay:=SL2)
					End If
					If SL2.AverageSL.SoilType = 1 Then
						M.AverageSL.c = AverageSLclayC(SLclay:=SL2, SLnonclay:=SL1)
						M.AverageSL.SoilType = SL1.AverageSL.SoilType
						M.AverageSL.FR = AverageSLclayPHI(SLclay:=SL2, SLnonclay:=SL1)
					End If
				End If

			End If
			ResetSoilsToRankine(M.AverageSL)
			Return M
		End Function
		''' <summary>
		''' Thickness-weighted c in which clay contributes half its Su. Clay Su 40 over 1 and
		''' non-clay c 0 over 3 give (20 + 0)/4 = 5.
		''' </summary>
		Public Function AverageSLclayC(ByRef SLclay As CPTprofiler, ByRef SLnonclay As CPTprofiler) As Double
			Dim sCparts As Double = 0.5 * SLclay.AverageSL.Su * Math.Abs(SLclay.EndDepth - SLclay.StartDepth) + SLnonclay.AverageSL.c * Math.Abs(SLnonclay.EndDepth - SLnonclay.StartDepth)
			sCparts /= (Math.Abs(SLclay.EndDepth - SLclay.StartDepth) + Math.Abs(SLnonclay.EndDepth - SLnonclay.StartDepth))
			Return sCparts
		End Function
		''' <summary>
		''' Thickness-weighted FR in which clay contributes a quarter of its FR. Clay 20° over 1 and
		''' sand 32° over 3 give (5 + 96)/4 = 25.25°.
		''' </summary>
		Public Function AverageSLclayPHI(ByRef SLclay As CPTprofiler, ByRef SLnonclay As CPTprofiler) As Double
			Dim sCparts As Double = 0.25 * SLclay.AverageSL.FR * Math.Abs(SLclay.EndDepth - SLclay.StartDepth) + SLnonclay.AverageSL.FR * Math.Abs(SLnonclay.EndDepth - SLnonclay.StartDepth)
			sCparts /= (Math.Abs(SLclay.EndDepth - SLclay.StartDepth) + Math.Abs(SLnonclay.EndDepth - SLnonclay.StartDepth))
			Return sCparts
		End Function
		''' <summary>
		''' Runs bottom-up so that inserting split pieces does not shift clay layers still to be
		''' visited. A layer is replaced only when its split yields more than one piece.
		''' </summary>
		Public Sub SplitCPTclayProfiles(ByRef SLP As List(Of CPTprofiler), ByRef SuDiffSTD As Double, ByRef Hmax As Double,
										ByRef gwater As Double,
										ByRef MyI As ProjectInformation)
			For i = SLP.Count - 1 To 0 Step -1
				If SLP(i).AverageSL.SoilType = 1 Then
					Dim MINTER As New List(Of CPTprofiler)
					MINTER = SLP(i).SplitCPTclayProfile(SuDiffSTD, Hmax, gwater, MyI)
					If MINTER.Count > 1 Then
						SLP.RemoveAt(i)
						SLP.InsertRange(i, MINTER)
					End If
				End If
			Next
		End Sub
		''' <summary>
		''' Splits this clay layer where its moving-average Su shifts by more than SuDiffSTD. NT is
		''' the sample count spanning Hmax, based on the first sample's length, and is at least 2.
		''' Hmax 2 with 0.05 samples gives NT 40.
		''' </summary>
		Public Function SplitCPTclayProfile(ByRef SuDiffSTD As Double, ByRef Hmax As Double,
											ByRef gwater As Double, ByRef MyI As ProjectInformation) As List(Of CPTprofiler)
			Dim Pro As New List(Of CPTprofiler)
			'Make a list of similar valued Su's and split the clay profile accordingly
			'Set minimum thickness
			Dim NT As Integer = Hmax / (CP(0).EndDepth - CP(0).StartDepth)
			NT = Math.Max(NT, 2)
			If NT <= 0 Then Return Pro
			'
			Dim SuPerThickness_max As Double = AverageSL.Su
			Dim CP2 As Integer = CP.Count - 1
			Dim SuList As New List(Of Double)
			Dim SuActualList As New List(Of Double)

			' A non-positive Su is replaced by this default, or by gwater × 1.5 when UnitSystem >
			' 1.
			Dim SuMaxDefault As Double = 300
			If MyI.UnitSystem > 1 Then SuMaxDefault = gwater * 1.5 'kPa

			For CX = 0 To CP2
				If CP(CX).SL.Su > 0 Then
					SuActualList.Add(CP(CX).SL.Su)
				Else
					SuActualList.Add(SuMaxDefault)
				End If
			Next

			Dim i As Integer
			Dim VALave As Double

			' Forward windows [i, i+NT] are followed by backward windows [i−NT, i], so the tail of
			' the profile also gets averages.
			For i = 0 To Math.Max(CP2 - NT, 0)
				Dim i2 As Integer = SuActualList.Count - 1
				i2 = Math.Min(i + NT, i2)
				VALave = List_FindAverage(SuActualList, i, i2)
				SuList.Add(VALave)
			Next

			For i = CP2 To Math.Max(CP2 - NT + 1, 1) Step -1
				VALave = List_FindAverage(SuActualList, Math.Max(i - NT, 0), i)
				If VALave > 0 Then
					SuList.Add(VALave)
				End If
			Next


			Dim ix2, ix1 As Integer
			Dim ix_start As Integer = 0
			' For each start, the run of similar window averages is found, then extended over the
			' raw Su values with a tolerance of SuDiffSTD times the start average (50 × 0.25 =
			' 12.5). A piece thinner than Hmax is not cut, so its samples join the next piece.
			' Setting i = ix2 makes the next pass start after the run. Errors in a pass are
			' swallowed.
			For i = 0 To SuList.Count - 1
				Try

					Dim THIS_TOL As Double = SuList(i) * SuDiffSTD
					'Parent profile of CP with the index range i1,i2
					ix1 = ListFindLastNextNumberWithinRange(L:=SuList, i1:=i, VALave:=SuList(i),
															TOL:=THIS_TOL)
					ix2 = ListFindLastNextNumberWithinRange(L:=SuActualList, i1:=ix1, VALave:=SuList(i),
															TOL:=THIS_TOL)

					Dim CPx As New CPTprofiler
					CPx = SetFromExisting(ix_start, ix2, MyI)
					CPx.ResetDepths()
					If CPx.Thickness >= Hmax Then
						Pro.Add(CPx)
						ix_start = ix2 + 1
					End If
					i = ix2
					If i = SuList.Count - 1 Then Exit For
				Catch ex As Exception

				End Try
			Next

			' The last piece is stretched to the parent's end depth so the pieces reach the
			' bottom.
			If Pro.Count > 0 Then
				Dim i01 As Integer = Pro.Count - 1
				Pro(i01).EndDepth = EndDepth
			End If

			Return Pro
		End Function
		''' <summary>
		''' Builds a new layer from copies of samples i1..i2 and recomputes its depths and averages.
		''' </summary>
		Public Function SetFromExisting(ByRef i1 As Integer, ByRef i2 As Integer, ByRef MyI As ProjectInformation) As CPTprofiler
			Dim NEWcp As New CPTprofiler
			For I01 = i1 To i2
				Dim c As New CPTsoilProf
				CP(I01).Copy(c)
				NEWcp.CP.Add(c)
			Next
			NEWcp.ResetDepths()
			NEWcp.AverageSL = NEWcp.SetAverageSoilProperties(MyI)
			Return NEWcp
		End Function

		''' <summary>
		''' Returns the index just before the first value after i1 that falls outside VALave ± TOL,
		''' or the last index if none does. For [50, 52, 70], i1 0, VALave 50 and TOL 12.5, it
		''' returns 1. L(i1) itself is not tested.
		''' </summary>
		Public Function ListFindLastNextNumberWithinRange(ByRef L As List(Of Double), ByRef i1 As Integer,
															ByRef VALave As Double, ByRef TOL As Double) As Integer
			Dim INDX As Integer = i1
			For i = i1 + 1 To L.Count - 1
				If Not VAL_IsWithinTolerance(L(i), VALave, TOL) Then
					INDX = i - 1
					Return INDX
				End If
			Next
			INDX = L.Count - 1
			Return INDX
		End Function
		''' <summary>
		''' Leaves the depths unchanged when CP is empty.
		''' </summary>
		Public Sub ResetDepths()
			If Not CP.Count > 0 Then Exit Sub
			StartDepth = CP(0).StartDepth
			EndDepth = CP(CP.Count - 1).EndDepth
		End Sub
		''' <summary>
		''' CP must be non-empty. The middle sample, at CInt(N/2) with VB rounding (N = 3 gives 2),
		''' is the template, and arithmetic means then override the numeric fields. Non-clay FRcv is
		''' set to the mean FR. The VAR_ fields record whether the matching standard deviation is
		''' nonzero.
		''' </summary>
		Public Function SetAverageSoilProperties(ByRef MyI As ProjectInformation, Optional ByVal DoRound As Boolean = True) As Soil
			Dim S0 As New Soil(False)

			Dim N As Integer = CP.Count - 1
			N = CInt(N / 2)
			CP(N).SL.CopyTo(S0, False, False)
			'add other paramaters
			S0.FR = ReturnAveragePHI()
			S0.FRpeak = ReturnAveragePHIpeak()
			S0.FRcv = ReturnAveragePHIcv()
			S0.FRcv = System.Math.Atan(Math.Tan(S0.FRpeak * System.Math.PI / 180) / 1.5) * 180 / System.Math.PI

			S0.E = ReturnAverageE()
			S0.Su = ReturnAverageSu()
			S0.c = ReturnAverageC()
			S0.OCR = ReturnAverageOCR()
			S0.KoNC = ReturnAverageKoNC()
			S0.gt = ReturnAverageGT()
			S0.gd = ReturnAverageGD()
			S0.v = ReturnAverageV()
			If Not S0.SoilType = 1 Then
				S0.FRcv = S0.FR
			End If
			If DoRound Then
				S0.FR = Math.Round(S0.FR, 1)
				S0.FRcv = Math.Round(S0.FRcv, 1)
				S0.FRpeak = Math.Round(S0.FRpeak, 1)
				S0.gd = Math.Round(S0.gd, 1)
				S0.gt = Math.Round(S0.gt, 1)
				S0.Su = Math.Round(S0.Su, MyI.RoundF)
				S0.c = Math.Round(S0.c, MyI.RoundF)
				S0.E = Math.Round(S0.E, 0)
				S0.OCR = Math.Round(S0.OCR, 2)
			End If
			S0.KaCV = Rankine_Ka(S0.FRcv, False)
			S0.KaP = Rankine_Ka(S0.FRpeak, False)
			S0.KpCV = Rankine_Kp(S0.FRcv, False)
			S0.KpP = Rankine_Kp(S0.FRpeak, False)
			S0.VAR_C = Not ReturnStandardDevC() = 0
			S0.VAR_Su = Not ReturnStandardDevSu() = 0
			S0.VAR_FR = Not ReturnStandardDevPHI() = 0
			S0.VAR_E = Not ReturnStandardDevE() = 0
			'
			'set name and description
			Dim Name As String = "", NameS As String = ""
			' Soil types not listed leave the name and type label empty.
			Select Case S0.SoilType
				Case SOILtype.SAND
					Name = "Sand"
					NameS = "S"
				Case SOILtype.SILT
					Name = "Silt"
					NameS = "ML"
				Case SOILtype.IGM
					Name = "IGM"
					NameS = "IGM"
				Case SOILtype.GRAVEL
					Name = "Gravel"
					NameS = "GR"
				Case SOILtype.ROCK
					Name = "Rock"
					NameS = "R"
				Case SOILtype.CLAY
					Name = "Clay"
					NameS = "CL"
			End Select
			S0.Name = NameS
			S0.Description = Name & ", from depth " & CStr(Math.Round(StartDepth, 2)) & " to " & CStr(Math.Round(EndDepth, 2))
			Return S0
		End Function
		''' <summary>
		''' Reads FR, c, E and, for clay only, Su at RP from distributions centred on their values,
		''' using the VAR_ fields as spread. FR, c and E are floored at 0. Su cannot fall below a
		''' third of its starting value, so 60 stays at least 20.
		''' </summary>
		Public Function SetWithNormalStatRange(ByRef MySL As Soil, ByRef RANGE_PERCENT As Double) As Soil
			Dim SL As Soil = MySL
			Dim RP As Double = RANGE_PERCENT / 100
			SL.FR = CDbl(xAtCumulativeDensityFunction(MySL.FR, MySL.VAR_FR, RP))
			SL.FR = Math.Max(SL.FR, 0)

			SL.c = CDbl(xAtCumulativeDensityFunction(SL.c, MySL.VAR_C, RP))
			SL.c = Math.Max(SL.c, 0)

			If SL.SoilType = 1 Then
				Dim Su0 As Double = SL.Su
				SL.Su = CDbl(xAtCumulativeDensityFunction(SL.Su, MySL.VAR_Su, RP))
				SL.Su = Math.Max(SL.Su, Su0 / 3) 'in KPA
			End If

			SL.E = CDbl(xAtCumulativeDensityFunction(SL.E, MySL.VAR_E, RP))
			SL.E = Math.Max(SL.E, 0) 'in KPA
			Return SL
		End Function
		''' <summary>
		''' Each ReturnAverage function collects one property from every sample of CP and returns
		''' its mean via List_FindAverage.
		''' </summary>
		Public Function ReturnAveragePHI() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.FR)
			Next
			ReturnAveragePHI = List_FindAverage(L1)
		End Function
		''' <summary>
		''' The standard deviation functions feed only the VAR_ flags in SetAverageSoilProperties.
		''' </summary>
		Public Function ReturnStandardDevPHI() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.FR)
			Next
			ReturnStandardDevPHI = GetStandardDeviation(L1)
		End Function
		Public Function ReturnAveragePHIcv() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.FRcv)
			Next
			ReturnAveragePHIcv = List_FindAverage(L1)
		End Function
		Public Function ReturnAveragePHIpeak() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.FRpeak)
			Next
			ReturnAveragePHIpeak = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageGT() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.gt)
			Next
			ReturnAverageGT = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageGD() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.gd)
			Next
			ReturnAverageGD = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageE() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.E)
			Next
			ReturnAverageE = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageOCR() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.OCR)
			Next
			ReturnAverageOCR = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageKoNC() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.KoNC)
			Next
			ReturnAverageKoNC = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageSu() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.Su)
			Next
			ReturnAverageSu = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageC() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.c)
			Next
			ReturnAverageC = List_FindAverage(L1)
		End Function
		Public Function ReturnAverageV() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.v)
			Next
			ReturnAverageV = List_FindAverage(L1)
		End Function
		Public Function ReturnStandardDevC() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.c)
			Next
			ReturnStandardDevC = GetStandardDeviation(L1)
		End Function
		Public Function ReturnStandardDevSu() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.Su)
			Next
			ReturnStandardDevSu = GetStandardDeviation(L1)
		End Function
		Public Function ReturnStandardDevE() As Double
			Dim L1 As New List(Of Double)
			For i = 0 To CP.Count - 1
				L1.Add(CP(i).SL.E)
			Next
			ReturnStandardDevE = GetStandardDeviation(L1)
		End Function
	End Class

	''' <summary>
	''' Pairs a log's layers with per-layer matched flags of the same length. IsMatched is Nothing
	''' when there are no layers, and the matching loops then never index it.
	''' </summary>
	Public Class CPTprofilerList
		Public c As New List(Of CPTprofiler)
		Public IsMatched() As Boolean
		Public Sub ResetMatched()
			Dim i01 As Integer = c.Count - 1
			If Not i01 < 0 Then
				ReDim IsMatched(i01)
			Else
				IsMatched = Nothing
			End If
		End Sub
	End Class
	''' <summary>
	''' One CPT sample: its converted soil and the depth interval it covers.
	''' </summary>
	Public Class CPTsoilProf

		Public SL As New Soil(False)
		Public StartDepth As Double
		Public EndDepth As Double
		Public SBTNtype As Integer

		''' <summary>
		''' Creates the target when it is Nothing, which the caller sees because the argument is
		''' ByRef.
		''' </summary>
		Public Sub Copy(ByRef C2 As CPTsoilProf)
			If C2 Is Nothing Then C2 = New CPTsoilProf
			Me.SL.CopyTo(C2.SL, False, False)
			C2.StartDepth = Me.StartDepth
			C2.EndDepth = Me.EndDepth
			C2.SBTNtype = Me.SBTNtype
		End Sub

	End Class

	''' <summary>
	''' A group of layers matched across logs. soilType is -1 until it is set to the index of the
	''' group's soil in SL.
	''' </summary>
	Public Class CPTmatchLayer
		Public v As New List(Of CPT_profile_Index)
		Public soilType As Integer = -1
	End Class
	Public Structure CPT_profile_Index
		Public CPT_Index As Integer
		Public ProfileIndex As Integer
	End Structure
End Module
End Namespace
