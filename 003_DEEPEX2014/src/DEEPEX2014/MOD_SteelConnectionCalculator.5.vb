' Sizes and checks the web stiffeners of a beam where a strut frames in, under three design paths:
' AISC 360-16, LRFD and ASD. Each dispatcher reads C.StiffenerDesignMode and then skips the
' design, auto-designs, or checks the user's plates. Auto-design writes trial height, thickness,
' width and weld into C.Stiffener and calls the matching check over and over. Every check funnels
' into CheckStiffenerPlates, which reads the largest required forces from RES.STIFFEQ and writes
' ratios and OK flags into RES. A diagonal stiffener is then sized from the first equation-10
' entry, and column-strength helpers give compression capacity.
Imports System.Math

Namespace DEEPEX2014
Partial Friend Module MOD_SteelConnectionCalculator


	Partial Public Class SteelConnectionCalculator

		''' <summary>
		''' Returns a length measured along the beam, built from the strut section, projected
		''' through the strut angles. It is used as one leg of the diagonal stiffener length in
		''' AutoDesignDiagStiffenerLRFD.
		''' </summary>
		Function EffectiveDb(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults) As Double

			Dim MyDbeff As Double
			' CInt of a True flag is -1 in VB, so an enabled angle enters negated. Cosine is even,
			' so the sign has no effect, and a disabled flag gives angle 0 with cos = 1.
			Dim MyAngleA As Double = CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180
			Dim MyAngleB As Double = CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180

			' Alignment 1 uses strut depth less half a flange, for example D=12, tf=0.6, angle 0
			' gives 11.7. Alignment 2 uses two thirds of the flange thickness. Any other alignment
			' leaves the result at 0.
			Select Case C.StrutAlignment
				Case 1
					MyDbeff = (C.Strut.D - C.Strut.tf / 2) / Cos(MyAngleA)
				Case 2
					MyDbeff = C.Strut.tf * 2 / 3 / Cos(MyAngleB)
			End Select

			' Double web angles without moment angles replace the strut-based value. Alignment 1
			' subtracts RES.Nbear from the angle length, so Nbear must already be computed.
			' Alignment 2 adds the projected strut web to twice the angle width.
			If C.UseDoubleWebAngles And Not C.UseMomentAngles Then
				Select Case C.StrutAlignment
					Case 1
						MyDbeff = C.WebAnglesLtoBeam - RES.Nbear
					Case 2
						MyDbeff = 2 * C.WebAnglesWtoBeam + C.Strut.tw / Cos(MyAngleB)
				End Select
			End If

			Return MyDbeff
		End Function

		''' <summary>
		''' Mode 1 turns stiffeners off, mode 2 auto-designs, mode 3 checks the user's plates. Any
		''' other mode adds no note and changes nothing, and IsASD is only passed through.
		''' </summary>
		Sub AISC_360_16_STiffenerDesign(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double,
							  ByRef RES As SteelConnectionResults, ByRef IsASD As Boolean)

			Select Case C.StiffenerDesignMode
				Case 1
					RES.TextWarnings.Add("NOTE: Stiffener design is not considered.")
					RES.UseStiffeners = False
				Case 2
					RES.TextWarnings.Add("NOTE: Stiffener design is Automatic.")
					AutoDesignStiffenerAISC_360_16(C, MyPcomp, MyPtension, RES, IsASD)
				Case 3
					RES.TextWarnings.Add("NOTE: User defined stiffeners investigated.")
					CheckStiffenerAISC_360_16(C, MyPcomp, MyPtension, RES, IsASD)
			End Select


		End Sub

		''' <summary>
		''' Returns PHI times the area times the critical stress. The slenderness is KL over r,
		''' where r = Sqrt(I/A). Short members take yield; longer ones take the inelastic or the
		''' elastic buckling stress.
		''' </summary>
		Function FPnColumnAISC_360_16(ByVal Keff As Double, ByVal Leff As Double, ByVal Icol As Double, ByVal Acol As Double,
									  ByVal FyCol As Double, ByVal Ecol As Double, ByRef PHI As Double) As Double


			Dim reg, Nsq, Neg, FE As Double
			Dim MyInc, Lc, Fcr As Double

			reg = (Icol / Acol) ^ 0.5

			Lc = Keff * Leff
			Nsq = Lc / reg
			' At KL/r of 25 or less, buckling is ignored and the full yield capacity PHI*A*Fy is
			' used.
			If Nsq <= 25 Then
				MyInc = PHI * Acol * FyCol
			Else

				' FE is the Euler stress. For example E=29000 and KL/r=50 give FE =
				' 9.87*29000/2500, about 114.5 ksi.
				FE = PI ^ 2 * Ecol / (Lc / reg) ^ 2
				Neg = 4.71 * Sqrt(Ecol / FyCol)

				' With Fy=50 the limit is 4.71*Sqrt(580), about 113.4. KL/r=50 therefore takes the
				' inelastic formula: Fcr = 50*0.658^(50/114.5), about 41.6 ksi.
				If Nsq <= Neg Then
					Fcr = FyCol * 0.658 ^ (FyCol / FE)
				Else
					Fcr = 0.877 * FE
				End If

				MyInc = PHI * Acol * Fcr

			End If

			Return MyInc

		End Function

		''' <summary>
		''' Checks the user-defined web stiffeners (two plates Height x T, welded on four lines of
		''' length Width) against the largest stiffener forces of RES.STIFFEQ. Tension: PHIt*Fy*Ast;
		''' compression: the plates with a 25*tw web strip as a column of length 0.75 x clear web
		''' depth (FPnColumnAISC_360_16 with PHIc); outstand Height/T within 0.56*Sqrt(E/Fy);
		''' welds at strength Fw (force divided by WeldForceDiv). Units are those of the connection
		''' checks (kip, in, ksi).
		''' </summary>
		Private Sub CheckStiffenerPlates(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByVal PHIt As Double, ByVal PHIc As Double,
										 ByVal Fw As Double, ByVal WeldForceDiv As Double)
			Const Esteel As Double = 29000
			' Both maxima start at 0, so negative or absent forces count as zero. An empty STIFFEQ
			' marks stiffeners as not required and gives zero ratios.
			Dim PreqC, PreqT As Double
			For Each x In RES.STIFFEQ
				PreqC = Math.Max(PreqC, x.StiffenerForceReqC)
				PreqT = Math.Max(PreqT, x.StiffenerForceReqT)
			Next
			If PreqC > 0 Or PreqT > 0 Then
				RES.StiffSummary.StiffenersRequired = SteelConnectionResults.enumTrueFalseOrNA.True
			Else
				RES.StiffSummary.StiffenersRequired = SteelConnectionResults.enumTrueFalseOrNA.False
			End If
			Dim Fy As Double = C.Beam.Fy
			Dim H As Double = C.Stiffener.Height
			Dim T As Double = C.Stiffener.T
			' This is the clear web depth between flanges. It serves as the column length in the
			' check, and the auto-design routines use it to set widths.
			Dim hWeb As Double = C.Beam.D - 2 * C.Beam.tf
			Dim Ast As Double = 2 * H * T
			' The web strip is 25*tw long and tw thick, so it adds 25*tw^2. For example H=4,
			' T=0.5, tw=0.5 give Ast=4 and Acol=10.25.
			Dim Acol As Double = Ast + 25 * C.Beam.tw ^ 2
			' The plates and web are taken as one solid strip of width 2H+tw and thickness T,
			' bending about the web line. With the numbers above, Icol = 0.5*8.5^3/12, about 25.6.
			Dim Icol As Double = T * (2 * H + C.Beam.tw) ^ 3 / 12
			RES.StiffStageSummary.ForceTprovided = PHIt * Fy * Ast
			RES.StiffStageSummary.ForceCprovided = FPnColumnAISC_360_16(0.75, hWeb, Icol, Acol, Fy, Esteel, PHIc)
			' The minimum area is sized on the larger of the compression and tension demands, at
			' the tension resistance factor.
			RES.StiffStageSummary.AstMin = Math.Max(PreqC, PreqT) / (PHIt * Fy)
			Dim rat As Double = 0
			' The ratio is the worse of compression and tension demand over capacity. A capacity
			' of zero or less skips its term instead of dividing.
			If RES.StiffStageSummary.ForceCprovided > 0 Then rat = PreqC / RES.StiffStageSummary.ForceCprovided
			If RES.StiffStageSummary.ForceTprovided > 0 Then rat = Math.Max(rat, PreqT / RES.StiffStageSummary.ForceTprovided)
			RES.StiffStageSummary.StressCheckPlates = rat
			' Both the strength ratio and the outstand limit must pass. With Fy=50 the limit on
			' H/T is 0.56*Sqrt(580), about 13.5.
			RES.StiffSummary.OK = rat <= 1 And H / T <= 0.56 * Math.Sqrt(Esteel / Fy)
			' welds: four lines of length Width, throat 0.707 x size
			Dim Pweld As Double = Math.Max(PreqC, PreqT) / WeldForceDiv
			' Wmin is the weld size that carries the force on four fillet lines of length Width.
			' For example, Pweld=60, Fw=30 and Width=10 give 60/848.4, about 0.071.
			RES.StiffenerRes.Wmin = Pweld / (Fw * 0.707 * C.Stiffener.Width * 4)
			RES.StiffenerRes.OK = C.Stiffener.Weld >= RES.StiffenerRes.Wmin
			' The overall stress check combines the plate ratio with the provided-to-required weld
			' ratio, whichever governs.
			RES.StiffStageSummary.StressCheck = Math.Max(rat, RES.StiffenerRes.Wmin / C.Stiffener.Weld)
			RES.StiffStageSummary.Hstiff = H
			RES.StiffStageSummary.Tstiff = T
			RES.StiffStageSummary.Twelds = C.Stiffener.Weld
		End Sub
		''' <summary>AISC 360-16 J10.8: phi 0.90 (LRFD) or 1/1.67 (ASD) on the plates, weld strength by method.</summary>
		Sub CheckStiffenerAISC_360_16(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double,
									  ByRef RES As SteelConnectionResults, ByRef IsASD As Boolean)
			' Plates use 0.9, or 1/1.67 under ASD, for both tension and compression. The welds use
			' faWelds for ASD and fyWelds otherwise, taking the full force (divisor 1).
			Dim PHI As Double = 0.9
			If IsASD Then PHI = 1 / 1.67
			CheckStiffenerPlates(C, RES, PHI, PHI, If(IsASD, RES.WeldStrengthStrut.faWelds, RES.WeldStrengthStrut.fyWelds), 1)
		End Sub
		''' <summary>LRFD: phi 0.90 on the plates, welds at their design strength.</summary>
		Sub CheckStiffenerLRFD(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByRef RES As SteelConnectionResults)
			' Resistance factors are fixed at 0.9 and weld force is not reduced.
			CheckStiffenerPlates(C, RES, 0.9, 0.9, RES.WeldStrengthStrut.fyWelds, 1)
		End Sub
		''' <summary>
		''' ASD: the stiffener forces carry the ASD flange-force multiplier MyPFS, so the plates are
		''' checked at yield; the welds take the unmultiplied force at their allowable stress.
		''' </summary>
		Sub CheckStiffenerASD(ByRef C As SteelConnection, ByVal MyNbear As Double, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByVal MyPFS As Double,
							  ByRef RES As SteelConnectionResults)
			' The plates get factors of 1.0, and the weld force is divided by MyPFS before the
			' weld size is sized. MyNbear, MyPcomp and MyPtension are not used by the check.
			CheckStiffenerPlates(C, RES, 1.0, 1.0, RES.WeldStrengthStrut.faWelds, MyPFS)
		End Sub

		''' <summary>
		''' Auto-design fixes the starting height and thickness, then grows the weld and width until
		''' the weld passes. It then grows height and thickness until the plates pass. Each trial is
		''' a full CheckStiffenerAISC_360_16 call that overwrites RES.
		''' </summary>
		Sub AutoDesignStiffenerAISC_360_16(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double,
								 ByRef RES As SteelConnectionResults, ByRef IsASD As Boolean)

			Dim itry As Integer
			Dim Hreq, bfStrut As Double
			Dim bfPA, Wst As Double
			Dim twst As Double
			Dim WeldStiff As Double
			Dim MyText As String = ""

			RES.UseStiffeners = False
			Dim StiffNeeded As Boolean

			' Only equations below 10 decide whether stiffeners are needed. The scan stops at the
			' first entry flagged 1, and equation 10 is handled later by the diagonal stiffener.
			For Each MyStiff In RES.STIFFEQ
				If MyStiff.Equation < 10 Then
					If MyStiff.StiffenersRequired = 1 Then
						StiffNeeded = True
						RES.UseStiffeners = True
						Exit For
					End If
				End If
			Next

			If StiffNeeded = False Then
				MyText = MyText & "NOTE: Stiffeners are not required."
				MyText = MyText & vbNewLine
			Else

				If Not C.BasePlateExists Then

					Select Case C.StrutAlignment
						Case 1
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
						Case 2
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
							bfPA = C.Strut.D / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
							bfStrut = Math.Max(bfStrut, bfPA)
					End Select

					bfStrut = Math.Min(bfStrut, C.Beam.bf)

				End If

				' The starting height is the full flange outstand, the same value the height loop
				' below uses as its cap.
				Hreq = 0.5 * C.Beam.bf - C.Beam.tw / 2

				C.Stiffener.Height = Hreq

				twst = 0.5 * C.Strut.tf / Math.Abs(Cos(CInt(C.UseStrutAngleAA) * RAD(C.StrutAngleAA)))
				' This is the thickness that keeps H/T within 95/Sqrt(Fy). For example H=5 and
				' Fy=50 give 5*7.071/95, about 0.372.
				Hreq = C.Stiffener.Height * C.Beam.Fy ^ 0.5 / 95

				' The thickness starts at 3/8 and rises in 1/8 steps to the first value not below
				' the larger requirement. A requirement of 0.42, for example, gives 0.5.
				Hreq = Math.Max(twst, Hreq)
				C.Stiffener.T = 0.375
				Do While C.Stiffener.T < Hreq
					C.Stiffener.T += 0.125
				Loop

				'---------------------------Get Maximum Stiffener Width 

				For Each MyStiffEQ In RES.STIFFEQ
					If Not MyStiffEQ.Equation > 9 Then
						If MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0 Then Wst = Math.Max(Wst, (C.Beam.D - 2 * C.Beam.tf) / 2)
						If MyStiffEQ.Equation = 9 And (MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0) Then Wst = Math.Max(Wst, C.Beam.D - 2 * C.Beam.tf)
					End If
				Next
				C.Stiffener.Width = Wst

				RES.StiffenerRes.OK = False
				' Trial welds run from 3/8 to 3/4 in 1/16 steps, seven sizes in all. After each
				' failure the width also grows by a quarter of the clear depth, capped at the
				' clear depth, which lowers Wmin for the next size.
				For itry = 0 To 6
					WeldStiff = 3 / 8 + 1 / 16 * itry
					C.Stiffener.Weld = WeldStiff
					CheckStiffenerAISC_360_16(C, MyPcomp, MyPtension, RES, IsASD)
					If RES.StiffenerRes.OK Then Exit For
					C.Stiffener.Width = C.Stiffener.Width + (C.Beam.D - C.Beam.tf * 2) / 4

					If C.Stiffener.Width > C.Beam.D - C.Beam.tf * 2 Then
						C.Stiffener.Width = C.Beam.D - C.Beam.tf * 2

					End If
				Next


				' This is the last weld tried: the passing size, or 3/4 if none passed.
				RES.StiffStageSummary.Twelds = WeldStiff

				' The plates are resized only when a weld passed. Each failure adds bf/8 to the
				' height, rounds it to 0.25 and caps it at the outstand, or jumps straight to the
				' outstand when ForceFullHeightStiffeners is set. The thickness gains 1/8, for up
				' to 11 checks.
				If RES.StiffenerRes.OK Then
					For itry = 0 To 10
						CheckStiffenerAISC_360_16(C, MyPcomp, MyPtension, RES, IsASD)
						If RES.StiffSummary.OK Then
							Exit For
						Else
							If Not ForceFullHeightStiffeners Then
								C.Stiffener.Height = C.Stiffener.Height + C.Beam.bf / 8
								C.Stiffener.Height = Math.Round(C.Stiffener.Height / 0.25, 0) * 0.25
								If C.Stiffener.Height > (C.Beam.bf - C.Beam.tw) / 2 Then C.Stiffener.Height = (C.Beam.bf - C.Beam.tw) / 2
							Else
								C.Stiffener.Height = (C.Beam.bf - C.Beam.tw) / 2
							End If
							C.Stiffener.T = C.Stiffener.T + 0.125
						End If
					Next

					C.Stiffener.Height = Math.Round(C.Stiffener.Height, 3)
				End If


				RES.StiffStageSummary.Tstiff = C.Stiffener.T
				RES.StiffStageSummary.Hstiff = C.Stiffener.Height

				If RES.StiffenerRes.OK Then
					MyText = MyText & "Note: Weld Stiffeners on Both Sides. Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				Else
					RES.StiffSummary.OK = False
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Weld Size. Maximum Examined Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				End If

				' The summary text reads the last check's flags, and the reported dimensions are
				' those left in C.Stiffener.
				If RES.StiffSummary.OK Then
					MyText = MyText & "NOTE: Stiffener AutoDesign OK." & " Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				Else
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Design"
					If Not RES.StiffenerRes.OK Then MyText = MyText & " because of Weld Sizes"
					MyText = MyText & ". Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				End If

			End If

			RES.TextWarnings.Add(MyText)

			' The diagonal stiffener is sized from the compression force of the first equation-10
			' entry only. This runs whether or not the main stiffeners were needed.
			For Each x In RES.STIFFEQ
				If x.Equation = 10 Then
					AutoDesignDiagStiffenerLRFD(C, x.StiffenerForceReqC, RES)
					Exit For
				End If
			Next


		End Sub

		''' <summary>
		''' Same dispatch as the AISC 360-16 version, but it routes to the LRFD routines.
		''' </summary>
		Sub LRFDSTiffenerDesign(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double,
								 ByRef RES As SteelConnectionResults)


			Select Case C.StiffenerDesignMode
				Case 1
					RES.TextWarnings.Add("NOTE: Stiffener design is not considered.")
					RES.UseStiffeners = False
				Case 2
					RES.TextWarnings.Add("NOTE: Stiffener design is Automatic.")
					AutoDesignStiffenerLRFD(C, MyPcomp, MyPtension, RES)

				Case 3
					RES.TextWarnings.Add("NOTE: User defined stiffeners investigated.")
					CheckStiffenerLRFD(C, MyPcomp, MyPtension, RES)
			End Select


		End Sub

		''' <summary>
		''' Follows the same steps as AutoDesignStiffenerAISC_360_16, except the starting height
		''' comes from the strut footprint on the flange rather than the full outstand.
		''' </summary>
		Sub AutoDesignStiffenerLRFD(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double,
								ByRef RES As SteelConnectionResults)

			Dim itry As Integer
			Dim Hreq, bfStrut As Double
			Dim bfPA, Wst As Double
			Dim twst As Double
			Dim WeldStiff As Double
			Dim MyText As String = ""

			RES.UseStiffeners = False
			Dim StiffNeeded As Boolean

			For Each MyStiff In RES.STIFFEQ
				If MyStiff.Equation < 10 Then
					If MyStiff.StiffenersRequired = 1 Then
						StiffNeeded = True
						RES.UseStiffeners = True
						Exit For
					End If
				End If
			Next

			If StiffNeeded = False Then
				MyText = MyText & "NOTE: Stiffeners are not required."
				MyText = MyText & vbNewLine
			Else

				If Not C.BasePlateExists Then

					' Alignment 1 projects the strut flange width through angle BB. Alignment 2
					' takes the larger of that and the strut depth projected through angle AA.
					' Other values leave bfStrut at 0 before the cap.
					Select Case C.StrutAlignment
						Case 1
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
						Case 2
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
							bfPA = C.Strut.D / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
							bfStrut = Math.Max(bfStrut, bfPA)
					End Select

					bfStrut = Math.Min(bfStrut, C.Beam.bf)

				Else
					bfStrut = C.Beam.bf
				End If

				' For example, a bearing width of 8 with tw=0.5 gives 8/3 - 0.25, about 2.42.
				Hreq = bfStrut / 3 - C.Beam.tw / 2
				C.Stiffener.Height = Hreq

				' Half the strut flange thickness, projected through angle AA, sets a lower bound
				' on the stiffener thickness.
				twst = 0.5 * C.Strut.tf / (Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180))
				Hreq = C.Stiffener.Height * C.Beam.Fy ^ 0.5 / 95

				Hreq = Math.Max(twst, Hreq)
				C.Stiffener.T = 0.375
				Do While C.Stiffener.T < Hreq
					C.Stiffener.T += 0.125
				Loop

				'---------------------------Get Maximum Stiffener Width 

				For Each MyStiffEQ In RES.STIFFEQ
					If Not MyStiffEQ.Equation > 9 Then
						If MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0 Then Wst = Math.Max(Wst, (C.Beam.D - 2 * C.Beam.tf) / 2)
						If MyStiffEQ.Equation = 9 And (MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0) Then Wst = Math.Max(Wst, C.Beam.D - 2 * C.Beam.tf)
					End If
				Next
				C.Stiffener.Width = Wst

				RES.StiffenerRes.OK = False
				For itry = 0 To 6
					WeldStiff = 3 / 8 + 1 / 16 * itry
					C.Stiffener.Weld = WeldStiff
					CheckStiffenerLRFD(C, MyPcomp, MyPtension, RES)
					If RES.StiffenerRes.OK Then Exit For
					C.Stiffener.Width = C.Stiffener.Width + (C.Beam.D - C.Beam.tf * 2) / 4

					If C.Stiffener.Width > C.Beam.D - C.Beam.tf * 2 Then
						C.Stiffener.Width = C.Beam.D - C.Beam.tf * 2
					End If
				Next

				If RES.StiffenerRes.OK Then
					For itry = 0 To 10
						CheckStiffenerLRFD(C, MyPcomp, MyPtension, RES)
						If RES.StiffSummary.OK Then
							Exit For
						Else
							C.Stiffener.Height = C.Stiffener.Height + C.Beam.bf / 8
							C.Stiffener.Height = Math.Round(C.Stiffener.Height / 0.25, 0) * 0.25
							If C.Stiffener.Height > (C.Beam.bf - C.Beam.tw) / 2 Then C.Stiffener.Height = (C.Beam.bf - C.Beam.tw) / 2
							C.Stiffener.T = C.Stiffener.T + 0.125
						End If
					Next

					' After the height loop the height is kept to two decimals, and this value is
					' the one reported below.
					C.Stiffener.Height = Math.Round(C.Stiffener.Height, 2)
				End If



				If RES.StiffenerRes.OK Then
					MyText = MyText & "Note: Weld Stiffeners on Both Sides. Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				Else
					RES.StiffSummary.OK = False
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Weld Size. Maximum Examined Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				End If

				If RES.StiffSummary.OK Then
					MyText = MyText & "NOTE: Stiffener AutoDesign OK." & " Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				Else
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Design"
					If Not RES.StiffenerRes.OK Then MyText = MyText & " because of Weld Sizes"
					MyText = MyText & ". Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				End If

			End If

			RES.TextWarnings.Add(MyText)

			For Each x In RES.STIFFEQ
				If x.Equation = 10 Then
					AutoDesignDiagStiffenerLRFD(C, x.StiffenerForceReqC, RES)
					Exit For
				End If
			Next


		End Sub

		''' <summary>
		''' Returns 0.85*A*Fcr, using the slenderness parameter lambda_c = KL/(r*pi)*Sqrt(Fy/E). For
		''' example, lambda_c=1 gives Fcr = 0.658*Fy; above 1.5 the elastic branch
		''' 0.877*Fy/lambda_c^2 applies.
		''' </summary>
		Function FPnColumnLRFD(ByVal Keff As Double, ByVal Leff As Double, ByVal Icol As Double, ByVal Acol As Double,
									  ByVal FyCol As Double, ByVal Ecol As Double) As Object

			Dim MyInc, reg, Lor, Fcr, PHI As Double
			PHI = 0.85


			reg = (Icol / Acol) ^ 0.5

			Lor = Keff * Leff / (reg * PI) * (FyCol / Ecol) ^ 0.5

			If Lor <= 1.5 Then
				Fcr = 0.658 ^ (Lor ^ 2) * FyCol
			End If

			If Lor > 1.5 Then
				Fcr = 0.877 * FyCol / Lor ^ 2
			End If

			MyInc = PHI * Acol * Fcr


			Return MyInc

		End Function

		''' <summary>
		''' Runs only for a positive force. It sets C.UseDiagonalStiffeners, writes width, thickness
		''' and weld into C.DiagStiffener, overwrites RES.StiffStageSummary.AstMin, and adds one
		''' report line.
		''' </summary>
		Sub AutoDesignDiagStiffenerLRFD(ByRef C As SteelConnection, ByVal Preq As Double, ByRef RES As SteelConnectionResults)

			Dim Mybf As Double
			Dim Hreq, Tstreq As Double
			Dim MyFy, PHIv As Double
			Dim WeldStiff As Double
			Dim MyText As String

			MyFy = C.Beam.Fy
			PHIv = 0.9
			C.UseDiagonalStiffeners = False
			If Preq > 0 Then

				Try
					' The diagonal length is the hypotenuse of EffectiveDb and the clear web
					' depth. If EffectiveDb throws, Mybf stays 0.
					Mybf = (EffectiveDb(C, RES) ^ 2 + (C.Beam.D - 2 * C.Beam.tf) ^ 2) ^ 0.5
				Catch
				End Try


				C.UseDiagonalStiffeners = True

				RES.StiffStageSummary.AstMin = Preq / (0.9 * MyFy)

				Hreq = C.Stiffener.Height
				If Not RES.UseStiffeners Then Hreq = (C.Beam.bf - C.Beam.tw) / 2
				' The required area is shared by two plates of the main stiffener height, or of
				' the full flange outstand when no main stiffeners are used.
				Tstreq = RES.StiffStageSummary.AstMin / (2 * Hreq)

				Dim JJ As Integer

				' If the plates would exceed the H/T limit of 95/Sqrt(Fy), the thickness is raised
				' to meet it. For example, Fy=50 gives a limit of about 13.4, so H=4.75 needs at
				' least 0.354.
				Dim MyTst As Double = Hreq / Tstreq
				Dim TstMin = 95 / (MyFy ^ 0.5)
				If MyTst > TstMin Then
					Tstreq = Hreq / TstMin
				End If

				' Rounds the thickness up to the next 1/8 between 1/8 and 2, and setting JJ past
				' the bound ends the loop. A requirement above 2 stays unrounded.
				For JJ = 1 To 16
					Dim MyTemp As Double = JJ / 8

					If MyTemp >= Tstreq Then
						Tstreq = MyTemp
						JJ = 17
					End If
				Next


				' The weld is sized on four lines of the diagonal length at fyWelds. It is rounded
				' up to a 1/16 step between 3/16 and 3/4, and values above 3/4 stay unrounded.
				WeldStiff = Preq / (RES.WeldStrengthStrut.fyWelds * 0.707 * Mybf * 4)
				For JJ = 3 To 12
					Dim MyTemp As Double = JJ / 16

					If MyTemp >= WeldStiff Then
						WeldStiff = MyTemp
						JJ = 13
					End If
				Next

				C.DiagStiffener.Width = Mybf
				C.DiagStiffener.T = Tstreq
				C.DiagStiffener.Weld = WeldStiff

				Dim Aprov As Double

				' The provided area uses the rounded thickness, so it is at least AstMin unless
				' the thickness exceeded 2.
				Aprov = Hreq * Tstreq * 2
				MyText = "DIAGONAL STIFFENERS FOR PANEL WEB SHEAR ARE REQUIRED. AUTODESIGN MODE. Min Req. Area= " &
					CStr(Math.Round(RES.StiffStageSummary.AstMin, 3)) & " in^2." & vbNewLine
				MyText = MyText & "Diagonal Stiffener Dimensions, W= " & CStr(Math.Round(Mybf, 3)) & " in, " &
					"H= " & CStr(Math.Round(Hreq, 3)) & " in, " & "Tst= " & CStr(Math.Round(Tstreq, 3)) & " in, Weld Size=" &
					CStr(Math.Round(WeldStiff, 3)) & " in."

				MyText = MyText & " Provided Diag. Stiff Area= " & CStr(Math.Round(Aprov, 2)) & " in^2."

				RES.TextWarnings.Add(MyText)

			End If

		End Sub


		''' <summary>
		''' Auto-design takes its force multiplier from C.ASDPbfMult, while the check of user plates
		''' takes MyPFS.
		''' </summary>
		Sub ASDStiffenerDesign(ByRef C As SteelConnection, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByVal MyPFS As Double,
							 ByRef RES As SteelConnectionResults)


			Select Case C.StiffenerDesignMode
				Case 1
					RES.TextWarnings.Add("NOTE: Stiffener design is not considered.")
					RES.UseStiffeners = False
				Case 2
					RES.TextWarnings.Add("NOTE: Stiffener design is Automatic.")
					AutoDesignStiffenerASD(C, RES.Nbear, MyPcomp, MyPtension, C.ASDPbfMult, RES)
				Case 3
					RES.TextWarnings.Add("NOTE: User defined stiffeners investigated.")
					CheckStiffenerASD(C, RES.Nbear, MyPcomp, MyPtension, MyPFS, RES)

			End Select


		End Sub

		''' <summary>
		''' Follows the LRFD auto-design with these differences: every equation can flag the need,
		''' widths come from equations up to 8, and the diagonal stiffener goes to
		''' AutoDesignDiagStiffenerASD.
		''' </summary>
		Sub AutoDesignStiffenerASD(ByRef C As SteelConnection, ByVal MyNbear As Double, ByVal MyPcomp As Double, ByVal MyPtension As Double, ByVal MyPFS As Double,
							 ByRef RES As SteelConnectionResults)

			Dim itry As Integer
			Dim Hreq, bfStrut As Double
			Dim bfPA, Wst As Double
			Dim twst As Double
			Dim WeldStiff As Double
			Dim MyText As String = ""

			RES.UseStiffeners = False
			Dim StiffNeeded As Boolean

			' There is no equation filter or early exit here, so any flagged entry, including
			' equation 10, marks stiffeners as used.
			For Each MyStiff In RES.STIFFEQ
				If MyStiff.StiffenersRequired = 1 Then
					StiffNeeded = True
					RES.UseStiffeners = True
				End If
			Next

			If StiffNeeded = False Then

				MyText = MyText & "NOTE: Stiffeners are not required."
				MyText = MyText & vbNewLine

			Else

				If Not C.BasePlateExists Then

					Select Case C.StrutAlignment
						Case 1
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
						Case 2
							bfStrut = C.Strut.bf / Cos(CInt(C.UseStrutAngleBB) * C.StrutAngleBB * PI / 180)
							bfPA = C.Strut.D / Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180)
							bfStrut = Math.Max(bfStrut, bfPA)
					End Select

					bfStrut = Math.Min(bfStrut, C.Beam.bf)

				Else
					bfStrut = C.Beam.bf
				End If

				Hreq = bfStrut / 3 - C.Beam.tw / 2
				C.Stiffener.Height = Hreq

				twst = 0.5 * C.Strut.tf / (Cos(CInt(C.UseStrutAngleAA) * C.StrutAngleAA * PI / 180))

				Hreq = C.Stiffener.Height * C.Beam.Fy ^ 0.5 / 95

				Hreq = Math.Max(twst, Hreq)
				C.Stiffener.T = 0.375
				Do While C.Stiffener.T < Hreq
					C.Stiffener.T += 0.125
				Loop

				'---------------------------Get Maximum Stiffener Width 

				Wst = 0
				' Equations 7 and below need half the clear depth and equation 8 the full clear
				' depth. Higher equations do not set the width.
				For Each MyStiffEQ In RES.STIFFEQ
					Select Case MyStiffEQ.Equation
						Case Is <= 7
							If MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0 Then
								Wst = Math.Max(Wst, (C.Beam.D - 2 * C.Beam.tf) / 2)
							End If
						Case 8
							If MyStiffEQ.StiffenerForceReqT > 0 Or MyStiffEQ.StiffenerForceReqC > 0 Then
								Wst = Math.Max(Wst, C.Beam.D - 2 * C.Beam.tf)
							End If
					End Select
				Next
				C.Stiffener.Width = Wst
				' This preset is overwritten by the first CheckStiffenerASD call, which recomputes
				' Wmin.
				RES.StiffenerRes.Wmin = Wst


				RES.StiffenerRes.OK = False
				For itry = 0 To 6
					WeldStiff = 3 / 8 + 1 / 16 * itry

					C.Stiffener.Weld = WeldStiff
					CheckStiffenerASD(C, MyNbear, MyPcomp, MyPtension, MyPFS, RES)
					If RES.StiffenerRes.OK Then Exit For
					C.Stiffener.Width = C.Stiffener.Width + (C.Beam.D - C.Beam.tf * 2) / 4

					If C.Stiffener.Width > C.Beam.D - C.Beam.tf * 2 Then
						C.Stiffener.Width = C.Beam.D - C.Beam.tf * 2
					End If

				Next

				If RES.StiffenerRes.OK Then
					For itry = 0 To 10
						CheckStiffenerASD(C, MyNbear, MyPcomp, MyPtension, MyPFS, RES)
						If RES.StiffSummary.OK Then
							' Setting itry to 10 ends the loop after this pass, as the Next step
							' takes it past the bound.
							itry = 10
						Else
							C.Stiffener.Height = C.Stiffener.Height + C.Beam.bf / 8
							C.Stiffener.Height = Math.Round(C.Stiffener.Height / 0.25, 0) * 0.25
							If C.Stiffener.Height > (C.Beam.bf - C.Beam.tw) / 2 Then C.Stiffener.Height = (C.Beam.bf - C.Beam.tw) / 2
							C.Stiffener.T = C.Stiffener.T + 0.125
						End If
					Next

					C.Stiffener.Height = Math.Round(C.Stiffener.Height, 2)

				End If

				If RES.StiffenerRes.OK Then
					MyText = MyText & "Note: Weld Stiffeners on Both Sides. Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				Else
					RES.StiffSummary.OK = False
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Weld Size. Maximum Examined Weld Size is " & CStr(C.Stiffener.Weld) & " in."
				End If

				If RES.StiffSummary.OK Then
					MyText = MyText & "NOTE: Stiffener AutoDesign OK." & " Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				Else
					MyText = MyText & "WARNING: AutoDesign can not determine Reasonable Stiffener Design"
					If Not RES.StiffenerRes.OK Then MyText = MyText & " because of Weld Sizes"
					MyText = MyText & ". Dimensions: Depth = " & CStr(C.Stiffener.Width) & " in, Height = " & CStr(Math.Round(C.Stiffener.Height, 2)) & " in, Thickness = " & CStr(C.Stiffener.T) & " in."
				End If

			End If

			RES.TextWarnings.Add(MyText)

			For Each x In RES.STIFFEQ
				If x.Equation = 10 Then
					AutoDesignDiagStiffenerASD(C, x.StiffenerForceReqC, RES)
					Exit For
				End If
			Next


		End Sub

		''' <summary>
		''' Returns an allowable axial stress, not a force, and C is not read. Cc =
		''' Sqrt(2*pi^2*E/Fy) divides the elastic branch 12*pi^2*E/(23*(KL/r)^2) from the inelastic
		''' one. For example, Fy=36 and E=29000 give Cc of about 126.1.
		''' </summary>
		Function SallColumnASD_E2(ByRef C As SteelConnection, ByVal MyKeff As Double, ByVal MyL As Double, ByVal MyIeff As Double, ByVal MyAeff As Double, ByVal MyFy As Double, ByVal MyE As Double) As Object

			Dim reg, Lc, branch, MySall As Double

			Try

				reg = (MyIeff / MyAeff) ^ 0.5
				branch = (2 * PI ^ 2 * MyE / MyFy) ^ 0.5

				Lc = MyKeff * MyL / reg
				If Lc > branch Then
					MySall = (12 * PI ^ 2 * MyE) / (23 * Lc ^ 2)
				Else
					' The inelastic stress is divided by a factor of safety that rises from 5/3 at
					' KL/r=0 to 23/12 at Cc. So KL/r=0 gives 0.6*Fy, which is 21.6 for Fy=36.
					MySall = (1 - Lc ^ 2 / (2 * branch ^ 2)) * MyFy / (5 / 3 + 3 * Lc / (8 * branch) - Lc ^ 3 / (8 * branch ^ 3))
				End If


			Catch

			End Try


			' If any step throws, the Catch leaves MySall at 0.
			Return MySall

		End Function

	End Class


End Module
End Namespace
