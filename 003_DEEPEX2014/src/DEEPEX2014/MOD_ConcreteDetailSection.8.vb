' Computes strains, stresses and forces for every part of a concrete section under a strain state,
' and from them its plastic moment strength. The strain state is given by two reference nodes
' (sCmax, sTmax) carrying end strains (eCmax, eTmax). Each slice centroid, rebar or strand gets
' its strain by projecting its position onto a line at the given angle and interpolating between
' those ends. Positive strain means tension and negative means compression.
' ReturnPlasticMomentStrengths drives the plastic path: GenerateAllSectionStressStrainsPlastic
' fills the shared MyRB, MyRBprestress and PolyBeams results in place, and these are then
' integrated into an axial force and a moment.
Imports MathNet.Numerics
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection

	Partial Public Class ConcreteDetailedSection

		''' <summary>
		''' Projects the bar onto the line through S1 at angle ang and takes its distance from S1
		''' along that line as the position between S1 (strain e1) and S2 (strain e2). When no
		''' projection is found, Result keeps its default of 0.
		''' </summary>
		Public Function ReturnStrainAtRebar(ByRef R As RebarPositioned, ByRef S1 As sNodeCl, ByRef ang As Double, ByRef S2 As sNodeCl, ByRef e1 As Double, ByRef e2 As Double) As Double
			Dim n1 As New sNodeCl
			Dim generated As Boolean
			Dim Result As Double
			Dim n2 As New sNodeCl

			n2.x = R.X
			n2.y = R.Y
			generated = Snode_FindProjectionPointToLine(S1, ang, n2, n1)
			If generated = True Then
				' This is an unsigned distance, so a bar projecting behind S1 still gets a
				' positive position.
				Dim dx1 As Double = DistanceBetweenNodes(n1, S1)
				Dim DXtot As Double = DistanceBetweenNodes(S1, S2)
				Dim x1, x2 As Double
				x1 = 0
				x2 = DXtot
				Result = Find_VALinBetweenX(dx1, x1, e1, x2, e2)
				' Clamps the value to the range spanned by the two end strains. For example, with
				' e1 = -0.003 and e2 = 0.01, a value of 0.012 for a bar beyond S2 becomes 0.01.
				Result = Math.Min(Result, Math.Max(e1, e2))
				Result = Math.Max(Result, Math.Min(e1, e2))
			End If
			Return Result
		End Function
		''' <summary>
		''' The projection here only gates the call; the strain itself comes from
		''' ReturnStrainAtNodePlastic at the bar's own position, and nPLASTIC is passed through. It
		''' returns 0 when no projection exists.
		''' </summary>
		Public Function ReturnStrainAtRebarPlastic(ByRef R As RebarPositioned, ByRef S1 As sNodeCl, ByRef ang As Double, ByRef S2 As sNodeCl, ByRef e1 As Double, ByRef e2 As Double, ByRef nPLASTIC As sNodeCl) As Double
			Dim n1 As New sNodeCl
			Dim generated As Boolean
			Dim Result As Double
			Dim n2 As New sNodeCl

			n2.x = R.X
			n2.y = R.Y
			generated = Snode_FindProjectionPointToLine(S1, ang, n2, n1)
			If generated = True Then
				Result = ReturnStrainAtNodePlastic(n2, S1, ang, S2, e1, e2, nPLASTIC)
			End If
			Return Result
		End Function
		''' <summary>
		''' Same clamp and interpolation as ReturnStrainAtRebar, but dx1 is the distance from the
		''' point to its own projection (its offset from the line), not the distance from S1 along
		''' the line.
		''' </summary>
		Public Function ReturnStrainAtNode(ByVal x1 As Double, ByVal y1 As Double, ByRef S1 As sNodeCl, ByRef ang As Double, ByRef S2 As sNodeCl, ByRef e1 As Double, ByRef e2 As Double) As Double
			Dim n1 As New sNodeCl
			Dim generated As Boolean
			Dim Result As Double
			Dim n2 As New sNodeCl

			n2.x = x1
			n2.y = y1
			generated = Snode_FindProjectionPointToLine(S1, ang, n2, n1)
			If generated = True Then
				Dim dx1 As Double = DistanceBetweenNodes(n1, n2)
				Dim DXtot As Double = DistanceBetweenNodes(S1, S2)
				Dim x0, x2 As Double
				x0 = 0
				x2 = DXtot
				Result = Find_VALinBetweenX(dx1, x0, e1, x2, e2)
				Result = Math.Min(Result, Math.Max(e1, e2))
				Result = Math.Max(Result, Math.Min(e1, e2))
			End If
			Return Result
		End Function
		''' <summary>
		''' Concrete in tension carries nothing. A negative strain gives a stress of minus
		''' Concrete_SigmaC divided by the concrete partial factor gConc. The force is area times
		''' stress times the project unit factor ConvFY.
		''' </summary>
		Public Sub CalculateConcreteStressOnSliceDueToStrain(ByRef SL As sPolygonCl, ByRef C As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ECQ_TYPE As Integer, ByRef ecMax As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
			Dim conv1 As Double = MyI.ConvFY
			If SL.ResultS.strain < 0 Then
				SL.ResultS.stress = -Concrete_SigmaC(SL.ResultS.strain, ECQ_TYPE, C, Beta1, alpha1, ecMax) / CD.gConc
			Else
				SL.ResultS.stress = 0
			End If
			SL.ResultS.Force = SL.area * SL.ResultS.stress * conv1
		End Sub
		''' <summary>
		''' Compression follows the plain slice rule. Tension rises linearly to sigmaCrack at eCR
		''' and then holds at fru. For example, with eCR = 0.0001 and sigmaCrack = 3, a strain of
		''' 0.00005 gives 1.5, and a strain of 0.0002 gives fru.
		''' </summary>
		Public Sub CalculateConcreteStressOnSliceDueToStrainWithFiberReinforcement(ByRef SL As sPolygonCl, ByRef C As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ECQ_TYPE As Integer, ByRef ecMax As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef eCR As Double, ByRef sigmaCrack As Double, ByRef fru As Double)
			Dim conv1 As Double = MyI.ConvFY
			If SL.ResultS.strain < 0 Then
				SL.ResultS.stress = -Concrete_SigmaC(SL.ResultS.strain, ECQ_TYPE, C, Beta1, alpha1, ecMax) / CD.gConc
			Else
				If SL.ResultS.strain <= eCR Then
					SL.ResultS.stress = SL.ResultS.strain * sigmaCrack / eCR
				Else
					SL.ResultS.stress = fru
				End If
			End If
			SL.ResultS.Force = SL.area * SL.ResultS.stress * conv1
		End Sub
		Public Sub CalculateAllRebarStressesAndStrains(ByRef RM As MOD_Materials.StructuralMaterial,
	ByRef RC As MOD_Materials.StructuralMaterial,
	ByRef CD As MOD_ConcreteCode.ConcreteCode,
	ByRef eCmax As Double,
	ByRef eTmax As Double,
	ByRef sCmax As sNodeCl,
	ByRef sTmax As sNodeCl,
	ByRef ang As Double,
	ByRef Beta1 As Double,
	ByRef alpha1 As Double,
	ByRef EQC_Type As Integer,
	ByRef MyI As MODprojectInfo.ProjectInformation)
			Dim i As Integer
			' With On Error Resume Next, a failing statement is skipped, so a bar that errors
			' keeps whatever values were set before the error.
			On Error Resume Next
			' The strain line runs at a right angle to ang. Every bar and strand routine receives
			' this rotated angle as angNormal.
			Dim ang90 As Double = ang + Math.PI / 2

			If Not (MyRB Is Nothing) Then
				For i = 0 To MyRB.GetUpperBound(0)

					Call CalculateRebarsStressesAndStrains(MyRB(i), RM, RC, CD, eCmax, eTmax, sCmax, sTmax, ang90, Beta1, alpha1, EQC_Type, MyI)
				Next i
			End If
			If Not (MyRBprestress Is Nothing) Then

				For i = 0 To MyRBprestress.GetUpperBound(0)
					Dim rebarMAT As New StructuralMaterial
					' Each strand gets its own material. Its strength is the strand ultimate force
					' divided by its area, its modulus is the user value, and its rupture strain
					' is 0.1. These values feed the cap and rupture checks in
					' Return_SteelStressAtStrain.
					rebarMAT.Fb = MyRBprestress(i).Pu_strand / MyRBprestress(i).RB.Ast
					rebarMAT.E = MyRBprestress(i).Euser
					rebarMAT.eru = 0.1
					Call CalculateRebarsStressesAndStrainsPrestress(MyRBprestress(i), rebarMAT, RC, CD, eCmax, eTmax, sCmax, sTmax, ang90, Beta1, alpha1, EQC_Type, MyI)
				Next i
			End If
		End Sub
		Public Sub CalculateAllRebarStressesAndStrainsPlastic(ByRef RM As MOD_Materials.StructuralMaterial,
ByRef RC As MOD_Materials.StructuralMaterial,
ByRef CD As MOD_ConcreteCode.ConcreteCode,
ByRef eCmax As Double,
ByRef eTmax As Double,
ByRef sCmax As sNodeCl,
ByRef sTmax As sNodeCl,
ByRef ang As Double,
ByRef Beta1 As Double,
ByRef alpha1 As Double,
ByRef EQC_Type As Integer,
ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nPLASTIC As sNodeCl)
			Dim i As Integer
			' Errors on one bar are skipped rather than stopping the loop.
			On Error Resume Next
			Dim ang90 As Double = ang + Math.PI / 2

			If Not (MyRB Is Nothing) Then
				For i = 0 To MyRB.GetUpperBound(0)

					' Ordinary bars use the plastic strain routine with nPLASTIC.
					Call CalculateRebarsStressesAndStrainsPlastic(MyRB(i), RM, RC, CD, eCmax, eTmax, sCmax, sTmax, ang90, Beta1, alpha1, EQC_Type, MyI, nPLASTIC)
				Next i
			End If
			If Not (MyRBprestress Is Nothing) Then
				For i = 0 To MyRBprestress.GetUpperBound(0)
					Dim rebarMAT As New StructuralMaterial
					rebarMAT.Fb = MyRBprestress(i).Pu_strand / MyRBprestress(i).RB.Ast
					rebarMAT.E = MyRBprestress(i).Euser
					rebarMAT.eru = 0.1
					' Prestress strands still go through the non-plastic prestress routine, so
					' nPLASTIC does not affect them.
					Call CalculateRebarsStressesAndStrainsPrestress(MyRBprestress(i), rebarMAT, RC, CD, eCmax, eTmax, sCmax, sTmax, ang90, Beta1, alpha1, EQC_Type, MyI)
				Next i
			End If
		End Sub
		Public Sub CalculateRebarsStressesAndStrains(ByRef R As MOD_ConcreteDetailSection.RebarPositioned, ByRef RM As MOD_Materials.StructuralMaterial, ByRef RC As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef EQC_Type As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
			' All result fields are reset before use, so a bar whose strain lookup fails ends with
			' zero force rather than stale values.
			On Error Resume Next
			Dim kYield As Double = 1
			R.e = 0
			R.e = ReturnStrainAtRebar(R, sCmax, angNormal, sTmax, eCmax, eTmax)
			R.F = 0
			R.Fcalc = 0
			R.s = 0
			R.scalc = 0
			' A strain of exactly 0 takes the compression branch and marks the bar as not tensile.
			If R.e > 0 Then
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				R.IsTensile = True
			Else
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				' Slices store minus Concrete_SigmaC as their stress, while here the same term is
				' added. Fcalc therefore differs from the bare steel force F by the slice-style
				' concrete stress times Ast.
				R.scalc = R.scalc + Concrete_SigmaC(R.e, EQC_Type, RC, Beta1, alpha1, eCmax) / CD.gConc
				R.IsTensile = False
			End If
			' F is the bare steel force; Fcalc carries the concrete adjustment in compression and
			' equals F in tension.
			R.F = R.RB.Ast * R.s * MyI.ConvFY
			R.Fcalc = R.RB.Ast * R.scalc * MyI.ConvFY
		End Sub
		''' <summary>
		''' Identical to CalculateRebarsStressesAndStrains except that the bar strain comes from the
		''' plastic lookup with nPLASTIC.
		''' </summary>
		Public Sub CalculateRebarsStressesAndStrainsPlastic(ByRef R As MOD_ConcreteDetailSection.RebarPositioned, ByRef RM As MOD_Materials.StructuralMaterial, ByRef RC As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef EQC_Type As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nPLASTIC As sNodeCl)
			On Error Resume Next
			Dim kYield As Double = 1
			R.e = 0
			R.e = ReturnStrainAtRebarPlastic(R, sCmax, angNormal, sTmax, eCmax, eTmax, nPLASTIC)
			R.F = 0
			R.Fcalc = 0
			R.s = 0
			R.scalc = 0
			If R.e > 0 Then
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				R.IsTensile = True
			Else
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				R.scalc = R.scalc + Concrete_SigmaC(R.e, EQC_Type, RC, Beta1, alpha1, eCmax) / CD.gConc
				R.IsTensile = False
			End If
			R.F = R.RB.Ast * R.s * MyI.ConvFY
			R.Fcalc = R.RB.Ast * R.scalc * MyI.ConvFY
		End Sub
		Public Sub CalculateRebarsStressesAndStrainsPrestress(ByRef R As MOD_ConcreteDetailSection.RebarPositioned, ByRef RM As MOD_Materials.StructuralMaterial, ByRef RC As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef EQC_Type As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
			On Error Resume Next
			Dim kYield As Double = 1
			R.e = 0
			' The strand's own strain ep_f is added to the section strain before the stress
			' lookup. So, for example, a section strain of -0.001 with ep_f = 0.006 gives a net
			' tensile 0.005.
			R.e = ReturnStrainAtRebar(R, sCmax, angNormal, sTmax, eCmax, eTmax) + R.ep_f
			R.F = 0
			R.Fcalc = 0
			R.s = 0
			R.scalc = 0
			If R.e > 0 Then
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				R.IsTensile = True
			Else
				R.s = Return_SteelStressAtStrain(R.e, CD.gSteel, RM, kYield)
				R.scalc = R.s
				R.scalc = R.scalc + Concrete_SigmaC(R.e, EQC_Type, RC, Beta1, alpha1, eCmax) / CD.gConc
				R.IsTensile = False
			End If
			R.F = R.RB.Ast * R.s * MyI.ConvFY
			R.Fcalc = R.RB.Ast * R.scalc * MyI.ConvFY
		End Sub
		''' <summary>
		''' Each slice of the steel polygon gets its strain, stress and force written into its
		''' ResultS.
		''' </summary>
		Public Sub CalculatePolySteelStressStrain(ByRef MyPOL As classPolygonSlice, ByRef RM As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
			Dim i As Integer
			Dim Fdes As Double
			Fdes = 0


			Dim k As Integer
			If MyPOL.slicedPolygons IsNot Nothing Then
				For k = 0 To MyPOL.slicedPolygons.Count - 1
					CalculatePolySliceSteelStressStrain(MyPOL.slicedPolygons(k), RM, CD, eCmax, eTmax, sCmax, sTmax, angNormal, MyI)
				Next k
			End If
			Dim SliceY() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceStrain() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceStress() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceArea() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			For i = 1 To MyPOL.slicedPolygons.Count - 1
				SliceY(i) = MyPOL.slicedPolygons(i).centroid.y
				SliceStrain(i) = MyPOL.slicedPolygons(i).ResultS.strain
				SliceStress(i) = MyPOL.slicedPolygons(i).ResultS.stress
				SliceArea(i) = MyPOL.slicedPolygons(i).area
			Next i

		End Sub

		''' <summary>
		''' Strain is taken at the slice centroid. A zero strain skips the material call and leaves
		''' stress and force at 0.
		''' </summary>
		Public Sub CalculatePolySliceSteelStressStrain(ByRef R As sPolygonCl,
	 ByRef RM As MOD_Materials.StructuralMaterial,
	 ByRef CD As MOD_ConcreteCode.ConcreteCode,
	 ByRef eCmax As Double,
	 ByRef eTmax As Double,
	 ByRef sCmax As sNodeCl,
	 ByRef sTmax As sNodeCl,
	 ByRef angNormal As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
			On Error Resume Next
			Dim kYield As Double = 1
			R.ResultS.strain = ReturnStrainAtNode(R.centroid.x, R.centroid.y, sCmax, angNormal, sTmax, eCmax, eTmax)
			R.ResultS.Force = 0
			R.ResultS.stress = 0
			If Not (R.ResultS.strain = 0) Then
				R.ResultS.stress = Return_SteelStressAtStrain(R.ResultS.strain, CD.gSteel, RM, kYield)
				R.ResultS.Force = R.area * R.ResultS.stress * MyI.ConvFY
			End If

		End Sub
		''' <summary>
		''' Uses an elastic, then plateau, then rupture curve on the strain magnitude and restores
		''' the sign at the end. The design yield strain is Fb / (E * gammaS), and E itself is not
		''' factored. Example with Fb = 60, E = 29000 and gammaS = 1, so ey is about 0.00207: a
		''' strain of 0.001 gives 29, a strain of 0.01 gives 60, and a strain above eru gives 0.
		''' </summary>
		Public Function Return_SteelStressAtStrain(ByRef e As Double, ByRef gammaS As Double, ByRef RM As MOD_Materials.StructuralMaterial, ByRef kYield As Double) As Double
			Dim Result As Double
			Dim ey As Double = RM.Fb / (RM.E * gammaS)
			Result = Math.Abs(e) * RM.E
			' Both sides are rounded to 6 decimals so strains equal to ey at that precision stay
			' elastic. The Min caps them at ey * E, which equals Fb / gammaS, so the curve has no
			' jump.
			If Math.Abs(Math.Round(e, 6)) <= Math.Round(ey, 6) Then
				Result = Math.Abs(Math.Min(Math.Abs(e), ey)) * RM.E
			Else
				If Math.Abs(e) > RM.eru Then
					Result = 0
				Else
					' The hardening slope scales with kYield - 1. Every caller in this class
					' passes kYield = 1, which gives a flat plateau at Fb / gammaS.
					Dim Slope2 As Double = RM.Fb * (kYield - 1.0) / (gammaS * (RM.eru - ey))
					Result = RM.Fb / gammaS + (Math.Abs(e) - ey) * Slope2
				End If
			End If
			If e < 0 Then
				Result = Result * -1
			End If
			Return Result
		End Function


		''' <summary>
		''' Same as CalculatePolySteelStressStrain, but each slice strain comes from the plastic
		''' lookup about nPLASTICCenter.
		''' </summary>
		Public Sub CalculatePolySteelStressStrainPlastic(ByRef MyPOL As classPolygonSlice, ByRef RM As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nPLASTICCenter As sNodeCl)
			Dim i As Integer
			Dim Fdes As Double
			Fdes = 0


			Dim k As Integer
			If MyPOL.slicedPolygons IsNot Nothing Then
				For k = 0 To MyPOL.slicedPolygons.Count - 1
					CalculatePolySliceSteelStressStrainPlastic(MyPOL.slicedPolygons(k), RM, CD, eCmax, eTmax, sCmax, sTmax, angNormal, MyI, nPLASTICCenter)
				Next k
			End If
			Dim SliceY() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceStrain() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceStress() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			Dim SliceArea() As Single = New Single(MyPOL.slicedPolygons.Count - 1) {}
			For i = 1 To MyPOL.slicedPolygons.Count - 1
				SliceY(i) = MyPOL.slicedPolygons(i).centroid.y
				SliceStrain(i) = MyPOL.slicedPolygons(i).ResultS.strain
				SliceStress(i) = MyPOL.slicedPolygons(i).ResultS.stress
				SliceArea(i) = MyPOL.slicedPolygons(i).area
			Next i

		End Sub
		Public Sub CalculatePolySliceSteelStressStrainPlastic(ByRef R As sPolygonCl, ByRef RM As MOD_Materials.StructuralMaterial, ByRef CD As MOD_ConcreteCode.ConcreteCode, ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nPLASTICCenter As sNodeCl)
			On Error Resume Next
			Dim kYield As Double = 1
			' The centroid node is passed directly, so no projection gate is applied here.
			R.ResultS.strain = ReturnStrainAtNodePlastic(R.centroid, sCmax, angNormal, sTmax, eCmax, eTmax, nPLASTICCenter)
			R.ResultS.Force = 0
			R.ResultS.stress = 0
			If Not (R.ResultS.strain = 0) Then
				R.ResultS.stress = Return_SteelStressAtStrain(R.ResultS.strain, CD.gSteel, RM, kYield)
				R.ResultS.Force = R.area * R.ResultS.stress * MyI.ConvFY
			End If

		End Sub
		''' <summary>
		''' Stores in d the signed distance from the line through S at angle ang for slices with
		''' positive area, rebars, strands and steel beam slices.
		''' </summary>
		Public Sub PlaceMomentArmsToSlicesAndRebars(ByRef S As sNodeCl, ByRef ang As Double)
			Dim i As Integer

			For i = 1 To MyPoly.slicedPolygons.Count - 1
				If MyPoly.slicedPolygons(i).area > 0 Then
					MyPoly.slicedPolygons(i).centroid.d = Return_MomentArmFromLine(MyPoly.slicedPolygons(i).centroid, S, ang)
				End If
			Next i
			If Not (MyRB Is Nothing) Then
				' A single scratch node is reused for every bar; only its coordinates change each
				' pass.
				Dim R As New sNodeCl
				For i = 0 To MyRB.GetUpperBound(0)
					R.x = MyRB(i).X
					R.y = MyRB(i).Y
					MyRB(i).d = Return_MomentArmFromLine(R, S, ang)
				Next i
			End If

			If Not (MyRBprestress Is Nothing) Then
				Dim R As New sNodeCl
				For i = 0 To MyRBprestress.GetUpperBound(0)
					R.x = MyRBprestress(i).X
					R.y = MyRBprestress(i).Y
					MyRBprestress(i).d = Return_MomentArmFromLine(R, S, ang)
				Next i
			End If

			If PolyBeams.Count > 0 Then
				For k = 0 To PolyBeams.Count - 1
					For i = 0 To PolyBeams(k).slicedPolygons.Count - 1
						If PolyBeams(k).slicedPolygons(i).area > 0 Then
							PolyBeams(k).slicedPolygons(i).centroid.d = Return_MomentArmFromLine(PolyBeams(k).slicedPolygons(i).centroid, S, ang)
						End If
					Next i
				Next k
			End If

		End Sub
		''' <summary>
		''' Returns the distance from M to its projection on the line, made negative when M lies to
		''' the left of the line. It returns 0 if the projection is not found.
		''' </summary>
		Public Function Return_MomentArmFromLine(ByRef M As sNodeCl, ByRef S As sNodeCl, ByRef ang As Double) As Double
			Dim n As New sNodeCl
			Dim generated As Boolean, Result As Double
			generated = Snode_FindProjectionPointToLine(S, ang, M, n)
			If generated = True Then
				Result = DistanceBetweenNodes(M, n)
				If Snode_IsLeftFromLine(S, ang, M) = True Then
					Result = Result * -1
				End If
			End If
			Return Result
		End Function
		''' <summary>
		''' Derives the strain limits and asks ReturnPlasticMoment to fill the left and right
		''' capacities by reference. It returns the smaller magnitude; for example, left -120 and
		''' right 95 give 95.
		''' </summary>
		Public Function ReturnPlasticMomentStrengths(ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef CS As ConcreteSection, ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef PHI_GFRP As Double, ByRef MyI As ProjectInformation, ByRef MPLcapLeft As Double, ByRef MPLcapRight As Double, Optional ByVal IgnoreConc As Boolean = False) As Double
			Dim eTension As Double = RebarSteel(RebarMatIndex).eru

			' The code tension limit is in per mille, so dividing by 1000 turns it into a strain;
			' 0 falls back to 0.0675. This overwrites the rebar rupture strain read just above.
			eTension = CC.eTension / 1000
			If eTension = 0 Then eTension = 0.0675

			Dim Prestress As Boolean = False
			Dim eComp As Double = Concrete(ConcMatIndex).eru
			If eComp = 0 Then eComp = 0.003
			If CC.IsACI = True Then eComp = 0.003
			' EC2 is checked after ACI, so if both flags are set the limit is 0.0035.
			If CC.IsEC2 = True Then eComp = 0.0035

			' With an external casing, the tension limit is also used as the compression limit.
			If CS.HasExternalCasing = True Then
				ReturnPlasticMoment(Incline, -eTension, eTension, Concrete(ConcMatIndex), RebarSteel(RebarMatIndex), CC, Prestress, CS, Concrete, RebarSteel, MyI, MPLcapLeft, MPLcapRight)
			Else
				ReturnPlasticMoment(Incline, -eComp, eTension, Concrete(ConcMatIndex), RebarSteel(RebarMatIndex), CC, Prestress, CS, Concrete, RebarSteel, MyI, MPLcapLeft, MPLcapRight)
			End If
			Return Math.Min(Math.Abs(MPLcapLeft), Math.Abs(MPLcapRight))
		End Function
		''' <summary>
		''' Fills strains for the given state, integrates the axial force and moment, applies the
		''' ACI strength reduction when the code is ACI, and returns the moment. MyPHI, NAexists,
		''' ResultPos and ResultAxial are returned by reference.
		''' </summary>
		Public Function ReturnPlasticMomentStrengths(
	   ByRef eCmax As Double,
	   ByRef eSmax As Double,
	   ByRef sCmax As sNodeCl,
	   ByRef sSmax As sNodeCl,
	   ByRef ec2 As Double,
	   ByRef ec3 As Double,
	   ByRef ecU As Double,
	   ByRef ResultPos As sNodeCl,
	   ByRef ResultAxial As Double,
	   ByRef ResultMoment As Double,
	   ByRef NAexists As Boolean,
	   ByRef CC As ConcreteCode,
	   ByRef IsSpiral As Boolean,
	   ByRef MyPHI As Double,
	   ByRef CS As ConcreteSection,
	   ByRef MyConc As StructuralMaterial,
	   ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef NA_plastic As sNodeCl) As Double

			Dim a As Double, i As Integer, PHIed As Double
			Dim PHIn As Double
			Dim PHIt As Double
			Dim Prestress As Boolean
			MyPHI = 1
			NAexists = False


			ResultAxial = 0
			ResultPos = PL.clone()
			a = Incline
			' The stress pass uses the incoming NA_plastic. Only after that is NA_plastic handed
			' to Find_ZeroValFromNodes together with the two end nodes and strains.
			GenerateAllSectionStressStrainsPlastic(MyConc, RebarSteel(RebarMatIndex), CC, eCmax, eSmax, sCmax, sSmax, a, CS, MyI, NA_plastic)
			NAexists = Mod_Math.Find_ZeroValFromNodes(sCmax, sSmax, eCmax, eSmax, NA_plastic)
			ResultPos = PL.clone

			ResultAxial = IntegrateDetermineResultantForce(ResultPos)
			ResultMoment = IntegrateMoments(MyI)

			If Not MyRB Is Nothing Then
				If MyRB.GetUpperBound(0) >= 0 Then
					' When the section has a tensile end but no ordinary bar is tensile, the
					' moment is reset to 0. Exit For leaves i within bounds; a full loop leaves i
					' one past the upper bound. For example, with 3 bars and none tensile, i ends
					' at 3, which is above 2.
					If eSmax > 0 Then ' Check to see that tension exists at a reft bar
						For i = 0 To MyRB.GetUpperBound(0)
							If MyRB(i).IsTensile = True Then
								Exit For
							End If
						Next i
						If i > MyRB.GetUpperBound(0) Then ResultMoment = 0
					End If
				End If
			End If

			If CS.PRS.PrestressType = 1 Then
				Prestress = True
			End If
			If CS.PRS.PrestressType = 2 Then
				Prestress = True
			End If
			If CC.IsACI = True Then

				' PHIn is the nominal yield strain Fb / E, used with eSmax to pick phi.
				' PrestressType 1 uses the prestress factor and type 2 uses the smaller of the
				' two. For any other type PHIed keeps its default 0, so both results become 0
				' while MyPHI stays 1.
				If CS.PRS.PrestressType = 0 Then
					PHIn = (RebarSteel(RebarMatIndex).Fb / RebarSteel(RebarMatIndex).E)

					PHIed = ACI_ReturnPHI(eSmax, PHIn, CC, IsSpiral)
					MyPHI = PHIed
				ElseIf CS.PRS.PrestressType = 1 Then
					PHIed = LRFD_ReturnPHIprestress(CS.PRS.PrestressMatType, eSmax, eCmax, 0.005)
					MyPHI = PHIed
				ElseIf CS.PRS.PrestressType = 2 Then


					PHIn = (RebarSteel(RebarMatIndex).Fb / RebarSteel(RebarMatIndex).E)
					PHIt = Math.Min(ACI_ReturnPHI(eSmax, PHIn, CC, IsSpiral), LRFD_ReturnPHIprestress(CS.PRS.PrestressMatType, eSmax, eCmax, 0.005))
					PHIed = PHIt
					MyPHI = PHIed
				End If
				ResultAxial = ResultAxial * PHIed
				ResultMoment = ResultMoment * PHIed
				' The CSA limit replaces the ACI one only inside the ACI branch.
				Dim MyAxe As Double = ACI_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)
				If CC.IsCSA = True Then MyAxe = CSA_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI)
				' Compression is negative, so Max caps the compressive axial force at phi times
				' MyAxe. Phi is taken at -0.02 strain on both ends, and this cap applies only to
				' prestressed sections.
				If CS.PRS.PrestressType <> 0 Then
					Dim phiTprestress As Double = LRFD_ReturnPHIprestress(Me.Type, -0.02, -0.02, 0.005)
					ResultAxial = Math.Max(ResultAxial, -phiTprestress * MyAxe)
				End If
			End If
			SetBackColorsToSlices()
			SetBackColorsToRebars()
			Return ResultMoment
		End Function
		''' <summary>
		''' Runs the three passes in order: concrete slices, bars and strands, then steel beam
		''' shapes.
		''' </summary>
		Public Sub GenerateAllSectionStressStrainsPlastic(ByRef RC As MOD_Materials.StructuralMaterial,
	 ByRef RS As MOD_Materials.StructuralMaterial,
	 ByRef CD As MOD_ConcreteCode.ConcreteCode,
	 ByRef eCmax As Double,
	 ByRef eTmax As Double,
	 ByRef sCmax As sNodeCl,
	 ByRef sTmax As sNodeCl,
	 ByRef ang As Double, ByRef CS As ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef nPLASTIC As sNodeCl)
			Dim alpha1, Beta1 As Double
			Dim EQC_Type As Integer = 0
			Set_BlockStress_Parameters(Beta1, alpha1, RC.Fc, CD, MyI, CS.Type)
			' EQC_Type stays 0 unless the code is ACI, in which case it is 2.
			If CD.IsACI = True Then EQC_Type = 2
			' RS is passed by reference, so this default rupture strain is written back into the
			' caller's material.
			If RS.eru = 0 Then RS.eru = 0.0675
			GenerateAllSliceStressStrainsPlastic(RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, EQC_Type, MyI, nPLASTIC)
			CalculateAllRebarStressesAndStrainsPlastic(RS, RC, CD, eCmax, eTmax, sCmax, sTmax, ang, alpha1, Beta1, EQC_Type, MyI, nPLASTIC)
			If Not (PolyBeams Is Nothing) Then
				' One material object is reused, with beam k taking E and Fy from CS.SteelBMS(k).
				' This relies on PolyBeams and SteelBMS sharing the same index order. With eru
				' fixed at 0.0675, beam slices strained beyond that carry no stress.
				Dim SSt1 As New StructuralMaterial
				For k = 0 To PolyBeams.Count - 1
					SSt1.E = CS.SteelBMS(k).BM.E
					SSt1.Fb = CS.SteelBMS(k).BM.Fy
					SSt1.eru = 0.0675
					CalculatePolySteelStressStrainPlastic(PolyBeams(k), SSt1, CD, eCmax, eTmax, sCmax, sTmax, ang, MyI, nPLASTIC)
				Next k
			End If
		End Sub

	End Class

End Module
End Namespace
