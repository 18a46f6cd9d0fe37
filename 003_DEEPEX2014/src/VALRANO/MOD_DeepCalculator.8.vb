' Fills the per-node soil strength and stiffness data of the wall's spring arrays for one stage,
' using borings generated along the first layer line. A boring is generated at the wall's X and
' its layers go to the left springs SpLI and SpLJ. A second boring is generated at the X of the
' first right surface point and its layers go to the right springs SpRI and SpRJ. Each spring gets
' a friction angle and cohesion divided by the stage's soil code factors, plus unit weights, e50,
' k, OCR, Ko, f and Kx. Afterwards activity flags come from the stage surfaces, submergence flags
' come from the stage water levels, and the wall elements may deactivate springs above the current
' wall top.
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


	''' <summary>
	''' Sets up the soil springs of one stage at slot MyN of the wall result arrays. MyB is passed
	''' to GenerateEquivalentBoringAtX twice, and its layers are read only after each call. Both
	''' soil lists are indexed by a layer's LayerIndx. The factored friction angles read FR and FRu
	''' from Soils, while every other property comes from MySoils.
	''' </summary>
	Public Sub SetUp_SoilSpringStrengthsOneStage_CustomLine(ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef MyGWT As MODwater.GroundWaterStageData, ByRef MySoils As List(Of MODsoils.Soil), ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep)

		Dim Nl As Integer
		Dim Nr As Integer

		Dim I As Integer
		Dim NumLayers As Integer = 1
		Dim N As Integer = MyB.Nlayers
		' MyA starts equal to MyN and indexes Fr and c in the spring loops. It is reassigned to
		' the last soil change index before the activity and submergence flags are written.
		Dim MyA As Integer = MyN
		Dim GenNumLayers As Integer

		' Divides cohesion for code case 0 and for soils other than type 1; the value 1 leaves
		' cohesion unchanged.
		Dim SecCode1 As Double = 1
		' Divides the tangent of the drained friction angle.
		Dim SoilCodeType1 As Double = 1
		' Divides Su in undrained cases 1 to 3, and tan(FRu) in case 3.
		Dim A1 As Double
		Dim Cequiv As Double

		' Friction angle in radians, as passed to Tan and Atan.
		Dim Phi As Double
		Dim MySoilElev As Double
		Dim MyWaterElev As Double
		' These starting values are replaced from the project settings before any use.
		Dim ConvC As Double = 1000
		Dim ConvK As Double = 72 * 2

		' ConvC becomes the reciprocal of the project factor, so each division by ConvC multiplies
		' by DS.ProjectInfo.ConvC. With that factor at 1000, C = 20 gives 20 / 0.001 = 20000.
		' ConvK is the square of ConvLD, so 12 gives 144, and it scales kReese.
		ConvC = 1 / DS.ProjectInfo.ConvC
		ConvK = DS.ProjectInfo.ConvLD ^ 2

		' Generates the boring at the wall's own X; its layers feed the left springs in the Select
		' below.
		DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.X, DS, MyB, MySoils, P3)


		' The layer count is read again after generation, so the Select works on the boring built
		' for this X. An N of 0 or less matches neither case and leaves the left springs
		' untouched.
		N = MyB.Nlayers

		Select Case N
			Case 1

				Try
					GenNumLayers = MyW.Nd
					' Nodes run from 0 to Nd inclusive, so every spring array needs Nd + 1
					' entries.
					For I = 0 To GenNumLayers


						SecCode1 = 1
						A1 = 1
						SoilCodeType1 = 1

						' NumLayers stays 1 for every node here, so all nodes share the same soil
						' values. Cohesion starts unfactored.
						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

						' The first branch takes its factors from the stage's own soil code case.
						' The second takes them from the first case of UserSoilCode1 when the
						' stage uses multiple codes. Both reduce phi through its tangent: FR = 30
						' and F_Fr = 1.25 give atan(0.5774 / 1.25) = atan(0.4619), about 24.8
						' degrees. And evaluates every operand, not short-circuiting.
						If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
							A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
							SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
							SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
							Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
						ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
							A1 = UserSoilCode1.S(0).F_Su
							SecCode1 = UserSoilCode1.S(0).F_C
							SoilCodeType1 = UserSoilCode1.S(0).F_Fr
							Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
						Else
							' Without factoring, the angle is only converted from degrees to
							' radians, and cohesion stays C / ConvC.
							Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
							Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
						End If


						' InitialUndrained follows the soil's IsUndrained flag only for soil type
						' 1; any other type starts drained.
						If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
							MyW.SpLI(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
							MyW.SpLJ(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
						Else
							MyW.SpLI(I).InitialUndrained(MyN) = False
							MyW.SpLJ(I).InitialUndrained(MyN) = False
						End If


						' SoilType(MyN) is written only for type-1 soils; for other types the
						' existing entry is left as it was.
						If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then


							MyW.SpLI(I).SoilType(MyN) = 1
							MyW.SpLJ(I).SoilType(MyN) = 1
							' UndrainedAnalysis picks the strength model for type-1 soils. Case 0
							' keeps phi and divides c by the cohesion factor. Case 1 sets phi to 0
							' and c to Su / A1. Case 2 does the same as case 1 only for soils
							' flagged undrained, and otherwise keeps phi and the undivided c. Case
							' 3 divides tan(FRu) and Su by A1. Any other value keeps phi and c
							' from above. For case 1, Su = 60, A1 = 1.5 and a project factor of 1
							' give c = 40.
							Select Case MyST.UndrainedAnalysis
								Case 0 'Critical Section
									Cequiv /= SecCode1

								Case 1 ' FRu =0 and c=Su/A1
									Phi = 0
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
								Case 2 'Based on YP input.
									If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
										Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
										Phi = 0
									End If

								Case 3
									Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
							End Select

						Else
							' Soils other than type 1 always have cohesion divided by the cohesion
							' factor, which is 1 when no code applies.
							Cequiv /= SecCode1
						End If


						MyW.SpLI(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
						' Fr and c are indexed by MyA, which still equals MyN here; the other
						' per-slot arrays use MyN directly.
						MyW.SpLI(I).Fr(MyA) = Phi


						MyW.SpLI(I).c(MyA) = Cequiv
						MyW.SpLJ(I).Fr(MyA) = Phi
						MyW.SpLJ(I).c(MyA) = Cequiv
						' Unit weights are multiplied by the project factor through the reciprocal
						' ConvC.
						MyW.SpLI(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
						MyW.SpLI(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
						' e50 is scaled by 1/100, so an input of 2 is stored as 0.02.
						MyW.SpLI(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
						' This gives k = kReese * ProjectInfo.ConvC * ConvLD^2. For example,
						' kReese = 100 with a factor of 1 and ConvLD = 12 gives 14400.
						MyW.SpLI(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
						' OCR is stored at index 0 rather than per slot, so each call replaces it.
						MyW.SpLI(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
						MyW.SpLI(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko

						MyW.SpLJ(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
						MyW.SpLJ(I).gT(MyN) = MyW.SpLI(I).gT(MyN)
						MyW.SpLJ(I).gD(MyN) = MyW.SpLI(I).gD(MyN)
						MyW.SpLJ(I).e50(MyN) = MyW.SpLI(I).e50(MyN)
						MyW.SpLJ(I).k(MyN) = MyW.SpLI(I).k(MyN)
						MyW.SpLJ(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
						MyW.SpLJ(I).Ko(MyN) = MyW.SpLI(I).Ko(MyN)

						' The Poisson ratio arrays belong to MyW rather than to one side, so the
						' right-side pass may write them again.
						MyW.nPoissonI(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
						MyW.nPoissonJ(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
						' fDM7 holds one value per spring and is not indexed by slot.
						MyW.SpLI(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
						MyW.SpLJ(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
						MyW.SpLI(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
						MyW.SpLJ(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
					Next I

				Catch ex As Exception
					' An exception stops the node loop at the failing node and shows its text
					' under a localized caption. Later nodes keep their earlier values, and the
					' method goes on to the right side.
					MsgBox(ex.ToString(), , lstr(5281))
				End Try

			Case Is > 1
				'Set the Left Springs
				NumLayers = 1
				GenNumLayers = MyW.Nd
				For I = 0 To GenNumLayers

					If NumLayers + 1 <= N Then
						If MyW.RES.EL(I) < MyB.MyLayers(NumLayers).EL And MyW.RES.EL(I) > MyB.MyLayers(NumLayers + 1).EL Then
							NumLayers = NumLayers ' Nothing lower so
						End If
						Do While NumLayers + 1 <= N AndAlso MyW.RES.EL(I) <= MyB.MyLayers(NumLayers + 1).EL
							NumLayers = NumLayers + 1
						Loop
					End If
					' Keeps the pointer no greater than N.
					NumLayers = System.Math.Min(NumLayers, N)


					SecCode1 = 1
					A1 = 1
					SoilCodeType1 = 1
					' Same factoring as the single-layer case, applied to the layer found for this
					' node.
					Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

					If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
						A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
						SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
						SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
						A1 = UserSoilCode1.S(0).F_Su
						SecCode1 = UserSoilCode1.S(0).F_C
						SoilCodeType1 = UserSoilCode1.S(0).F_Fr
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					Else
						Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
					End If


					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
						MyW.SpLJ(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
					Else
						MyW.SpLJ(I).InitialUndrained(MyN) = False
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then

						MyW.SpLJ(I).SoilType(MyN) = 1
						Select Case MyST.UndrainedAnalysis
							Case 0 'Critical Section
								Cequiv /= SecCode1
							Case 1
								Phi = 0
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (A1 * ConvC)
							Case 2
								If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (A1 * ConvC)
									Phi = 0
								End If
							Case 3
								Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (A1 * ConvC)
						End Select
					Else
						Cequiv /= SecCode1
					End If

					'Only assign to Left
					MyW.SpLJ(I).Fr(MyA) = Phi
					MyW.SpLJ(I).c(MyA) = Cequiv

					MyW.SpLJ(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
					MyW.SpLJ(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
					MyW.SpLJ(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
					MyW.SpLJ(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
					MyW.SpLJ(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
					MyW.SpLJ(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
					MyW.SpLJ(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko
					MyW.SpLJ(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
					MyW.SpLJ(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)


					MyW.nPoissonJ(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
				Next I

				NumLayers = 1
				GenNumLayers = MyW.Nd
				For I = 0 To GenNumLayers
					If NumLayers + 1 <= N Then
						If MyW.RES.EL(I) < MyB.MyLayers(NumLayers).EL And MyW.RES.EL(I) >= MyB.MyLayers(NumLayers + 1).EL Then
							NumLayers = NumLayers   ' Nothing lower so'
						End If
						Do While NumLayers + 1 <= N AndAlso MyW.RES.EL(I) < MyB.MyLayers(NumLayers + 1).EL
							NumLayers = NumLayers + 1
						Loop
					End If
					NumLayers = System.Math.Min(NumLayers, N)

					SecCode1 = 1
					A1 = 1
					SoilCodeType1 = 1

					Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

					If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
						A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
						SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
						SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
						A1 = UserSoilCode1.S(0).F_Su
						SecCode1 = UserSoilCode1.S(0).F_C
						SoilCodeType1 = UserSoilCode1.S(0).F_Fr
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					Else
						Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
						MyW.SpLI(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
					Else
						MyW.SpLI(I).InitialUndrained(MyN) = False
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then

						MyW.SpLI(I).SoilType(MyN) = 1
						Select Case MyST.UndrainedAnalysis
							Case 0 'Critical Section
								Cequiv /= SecCode1
							Case 1
								Phi = 0
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
							Case 2
								If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
									Phi = 0
								End If
							Case 3
								Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
						End Select
					Else
						Cequiv /= SecCode1
					End If


					MyW.SpLI(I).Fr(MyA) = Phi
					MyW.SpLI(I).c(MyA) = Cequiv


					MyW.SpLI(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
					MyW.SpLI(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
					MyW.SpLI(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
					MyW.SpLI(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
					MyW.SpLI(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
					MyW.SpLI(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
					MyW.SpLI(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko

					MyW.SpLI(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
					MyW.SpLI(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)

					MyW.nPoissonI(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
				Next I

		End Select

		' Generates a boring at the X of the first right surface point; the right springs take
		' their layers from it.
		DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyST.SurfaceR(0).X, DS, MyB, MySoils, P3)

		' Read again for the right boring; an N of 0 or less leaves the right springs untouched.
		N = MyB.Nlayers

		Select Case N
			Case 1

				' The pointer must be reset here, because the left multi-layer passes may have
				' moved it past 1.
				NumLayers = 1
				Try
					GenNumLayers = MyW.Nd
					For I = 0 To GenNumLayers


						SecCode1 = 1
						A1 = 1
						SoilCodeType1 = 1

						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

						If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
							A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
							SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
							SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
							Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
						ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
							A1 = UserSoilCode1.S(0).F_Su
							SecCode1 = UserSoilCode1.S(0).F_C
							SoilCodeType1 = UserSoilCode1.S(0).F_Fr
							Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
						Else
							Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
							Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
						End If


						' Same InitialUndrained rule as on the left, applied to both right
						' springs.
						If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
							MyW.SpRI(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
							MyW.SpRJ(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
						Else
							MyW.SpRI(I).InitialUndrained(MyN) = False
							MyW.SpRJ(I).InitialUndrained(MyN) = False
						End If


						If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then


							MyW.SpRI(I).SoilType(MyN) = 1
							MyW.SpRJ(I).SoilType(MyN) = 1
							Select Case MyST.UndrainedAnalysis
								Case 0 'Critical Section
									Cequiv /= SecCode1

								Case 1 ' FRu =0 and c=Su/A1
									Phi = 0
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
								Case 2 'Based on YP input.
									If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
										Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
										Phi = 0
									End If

								Case 3
									Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
							End Select

						Else
							Cequiv /= SecCode1
						End If


						' Right springs use the same indexing as the left: Fr and c by MyA, the
						' rest by MyN.
						MyW.SpRI(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
						MyW.SpRI(I).Fr(MyA) = Phi


						MyW.SpRI(I).c(MyA) = Cequiv
						MyW.SpRJ(I).Fr(MyA) = Phi
						MyW.SpRJ(I).c(MyA) = Cequiv
						MyW.SpRI(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
						MyW.SpRI(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
						MyW.SpRI(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
						MyW.SpRI(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
						MyW.SpRI(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
						MyW.SpRI(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko

						MyW.SpRJ(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
						MyW.SpRJ(I).gT(MyN) = MyW.SpRI(I).gT(MyN)
						MyW.SpRJ(I).gD(MyN) = MyW.SpRI(I).gD(MyN)
						MyW.SpRJ(I).e50(MyN) = MyW.SpRI(I).e50(MyN)
						MyW.SpRJ(I).k(MyN) = MyW.SpRI(I).k(MyN)
						MyW.SpRJ(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
						MyW.SpRJ(I).Ko(MyN) = MyW.SpRI(I).Ko(MyN)

						' For a single-layer right boring, the shared Poisson arrays are
						' overwritten with this soil's ratio, replacing the left values. With
						' several right layers they are not written on the right side.
						MyW.nPoissonI(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
						MyW.nPoissonJ(I) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).v)
						MyW.SpRI(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
						MyW.SpRJ(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
						MyW.SpRI(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
						MyW.SpRJ(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
					Next I

				Catch ex As Exception
					' Same handling as on the left; after a failure the method still goes on to
					' the flags below.
					MsgBox(ex.ToString(), , lstr(5281))
				End Try

			Case Is > 1
				'Set the Right Springs
				NumLayers = 1
				GenNumLayers = MyW.Nd
				For I = 0 To GenNumLayers


					If NumLayers + 1 <= N Then
						If MyW.RES.EL(I) < MyB.MyLayers(NumLayers).EL And MyW.RES.EL(I) > MyB.MyLayers(NumLayers + 1).EL Then
							NumLayers = NumLayers ' Nothing lower so
						End If
						' At or below the next layer's EL moves the J spring down, as on the left.
						Do While NumLayers + 1 <= N AndAlso MyW.RES.EL(I) <= MyB.MyLayers(NumLayers + 1).EL
							NumLayers = NumLayers + 1
						Loop
					End If
					NumLayers = System.Math.Min(NumLayers, N)


					SecCode1 = 1
					A1 = 1
					SoilCodeType1 = 1
					Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

					If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
						A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
						SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
						SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
						A1 = UserSoilCode1.S(0).F_Su
						SecCode1 = UserSoilCode1.S(0).F_C
						SoilCodeType1 = UserSoilCode1.S(0).F_Fr
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					Else
						Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
					End If


					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
						MyW.SpRJ(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
					Else
						MyW.SpRJ(I).InitialUndrained(MyN) = False
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then

						MyW.SpRJ(I).SoilType(MyN) = 1
						Select Case MyST.UndrainedAnalysis
							Case 0 'Critical Section
								Cequiv /= SecCode1
							Case 1
								Phi = 0
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (A1 * ConvC)
							Case 2
								If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (A1 * ConvC)
									Phi = 0
								End If
							Case 3
								Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
						End Select
					Else
						Cequiv /= SecCode1
					End If

					MyW.SpRJ(I).Fr(MyA) = Phi
					MyW.SpRJ(I).c(MyA) = Cequiv

					MyW.SpRJ(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
					MyW.SpRJ(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
					MyW.SpRJ(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
					MyW.SpRJ(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
					MyW.SpRJ(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
					MyW.SpRJ(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
					MyW.SpRJ(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko
					MyW.SpRJ(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
					MyW.SpRJ(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
				Next I

				NumLayers = 1
				GenNumLayers = MyW.Nd
				For I = 0 To GenNumLayers
					If NumLayers + 1 <= N Then
						If MyW.RES.EL(I) < MyB.MyLayers(NumLayers).EL And MyW.RES.EL(I) >= MyB.MyLayers(NumLayers + 1).EL Then
							NumLayers = NumLayers   ' Nothing lower so'
						End If
						Do While NumLayers + 1 <= N AndAlso MyW.RES.EL(I) < MyB.MyLayers(NumLayers + 1).EL
							NumLayers = NumLayers + 1
						Loop
					End If
					NumLayers = System.Math.Min(NumLayers, N)

					SecCode1 = 1
					A1 = 1
					SoilCodeType1 = 1

					Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC

					If MyST.SoilCode_Use And MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And Not MyST.UseMultipleCodes Then
						A1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su)
						SecCode1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C)
						SoilCodeType1 = (SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr)
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					ElseIf MySoils(MyB.MyLayers(NumLayers).LayerIndx).UseInVariation And MyST.UseMultipleCodes Then
						A1 = UserSoilCode1.S(0).F_Su
						SecCode1 = UserSoilCode1.S(0).F_C
						SoilCodeType1 = UserSoilCode1.S(0).F_Fr
						Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180)) / SoilCodeType1)
					Else
						Phi = MySoils(MyB.MyLayers(NumLayers).LayerIndx).FR * PI / 180
						Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).C) / ConvC
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then
						MyW.SpRI(I).InitialUndrained(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained
					Else
						MyW.SpRI(I).InitialUndrained(MyN) = False
					End If

					If MySoils(MyB.MyLayers(NumLayers).LayerIndx).SoilType = 1 Then

						MyW.SpRI(I).SoilType(MyN) = 1
						Select Case MyST.UndrainedAnalysis
							Case 0 'Critical Section
								Cequiv /= SecCode1
							Case 1
								Phi = 0
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
							Case 2
								If MySoils(MyB.MyLayers(NumLayers).LayerIndx).IsUndrained Then
									Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
									Phi = 0
								End If
							Case 3
								Phi = Atan(Tan((Soils(MyB.MyLayers(NumLayers).LayerIndx).FRu * PI / 180)) / A1)
								Cequiv = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Su) / (ConvC * A1)
						End Select
					Else
						Cequiv /= SecCode1
					End If


					MyW.SpRI(I).Fr(MyA) = Phi
					MyW.SpRI(I).c(MyA) = Cequiv


					MyW.SpRI(I).SoilIndex(MyN) = MyB.MyLayers(NumLayers).LayerIndx
					MyW.SpRI(I).gT(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gt) / ConvC
					MyW.SpRI(I).gD(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).gd) / ConvC
					MyW.SpRI(I).e50(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).e50) / 100
					MyW.SpRI(I).k(MyN) = MySoils(MyB.MyLayers(NumLayers).LayerIndx).kReese / ConvC * ConvK
					MyW.SpRI(I).OCR(0) = MyB.MyLayers(NumLayers).OCR
					MyW.SpRI(I).Ko(MyN) = MyB.MyLayers(NumLayers).Ko

					MyW.SpRI(I).fDM7 = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).f)
					MyW.SpRI(I).Kx(MyN) = (MySoils(MyB.MyLayers(NumLayers).LayerIndx).Kx)
				Next I

		End Select


		Try
			' MyA becomes the index of the last entry in DS.Soil_Changes and indexes IsActive and
			' IsSubmerged below. If Soil_Changes is Nothing, the exception is swallowed and MyA
			' keeps MyN's value.
			MyA = DS.Soil_Changes.Count - 1
			If MyA >= 0 Then
			End If
		Catch ex As Exception

		End Try


		' Left activity is judged against the last left surface point, and right activity against
		' the first right surface point.
		Nl = MyST.SurfaceL.GetUpperBound(0)
		Nr = 0
		' MySoilElev serves as the water level for the left springs, and MyWaterElev for the right
		' springs.
		MySoilElev = MyST.Water.Z
		MyWaterElev = MyST.Water.Zexc
		If MyST.Water.UseCustomSurface = True Then
			' A custom water surface replaces both levels with its height at the wall's X and at
			' the first right surface point's X.
			MySoilElev = MyST.Water.CustomSurface.Y_Surface(MyW.RES.X)
			MyWaterElev = MyST.Water.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
		End If
		' For each node, both springs are active below the surface and inactive above it. Exactly
		' on the surface only the J spring is active. With surface Y = 0, a node at -1 has both
		' active, a node at 0 only J, and a node at 1 neither.
		For I = 0 To MyW.Nd
			If MyW.RES.EL(I) < MyST.SurfaceL(Nl).Y Then
				MyW.SpLI(I).IsActive(MyA) = True
				MyW.SpLJ(I).IsActive(MyA) = True
			End If
			If MyW.RES.EL(I) > MyST.SurfaceL(Nl).Y Then
				MyW.SpLI(I).IsActive(MyA) = False
				MyW.SpLJ(I).IsActive(MyA) = False
			End If
			If MyW.RES.EL(I) = MyST.SurfaceL(Nl).Y Then
				MyW.SpLI(I).IsActive(MyA) = False
				MyW.SpLJ(I).IsActive(MyA) = True
			End If
			If MyW.RES.EL(I) < MyST.SurfaceR(Nr).Y Then
				MyW.SpRI(I).IsActive(MyA) = True
				MyW.SpRJ(I).IsActive(MyA) = True
			End If
			If MyW.RES.EL(I) > MyST.SurfaceR(Nr).Y Then
				MyW.SpRI(I).IsActive(MyA) = False
				MyW.SpRJ(I).IsActive(MyA) = False
			End If
			If MyW.RES.EL(I) = MyST.SurfaceR(Nr).Y Then
				MyW.SpRI(I).IsActive(MyA) = False
				MyW.SpRJ(I).IsActive(MyA) = True
			End If

			' Flags are cleared first, so a node at or above the level ends up not submerged
			' whatever it held before. The strict < means a node exactly at the water level is not
			' submerged.
			MyW.SpLI(I).IsSubmerged(MyA) = False
			MyW.SpLJ(I).IsSubmerged(MyA) = False
			If MyW.RES.EL(I) < MySoilElev Then
				MyW.SpLI(I).IsSubmerged(MyA) = True
				MyW.SpLJ(I).IsSubmerged(MyA) = True
			End If
			MyW.SpRI(I).IsSubmerged(MyA) = False
			MyW.SpRJ(I).IsSubmerged(MyA) = False
			If MyW.RES.EL(I) < MyWaterElev Then
				MyW.SpRI(I).IsSubmerged(MyA) = True
				MyW.SpRJ(I).IsSubmerged(MyA) = True
			End If
		Next I


		Try
			' Runs after the activity flags are set, so any changes it makes to them are not
			' overwritten here. It is skipped when WallElements is Nothing, and any exception it
			' raises is swallowed.
			If DS.WallElements Is Nothing = False Then DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(MyA, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
		Catch ex As Exception

		End Try

	End Sub

End Module
End Namespace
