#Region "Imports"

Imports DEEPEX2014.MOD_Table
Imports DEEPEX2014.MOD_DesignSectionClass

#End Region

Namespace DEEPEX2014

Partial Module MOD_WavePressures

	Partial Public Class WaveAnalysisSettings

		Public Const DesignMethod_Blackmore As Integer = 14

		''' <summary>
		''' Classifies the waves at one wall side per PROVERBS. It returns 7 for quasi-standing or
		''' slightly breaking, 8 for impact, DesignMethod_Blackmore for broken, and -1 where
		''' PROVERBS gives no method. Each branch writes its reason to MyXML before returning, so
		''' MyXML must be set.
		''' </summary>
		Public Function PROVERBS_METHOD(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef ELW As Double, ByRef EL_SUR As Double, ByRef MyXML As MyXML_Result, ByRef MySIDE As Integer, ByRef P3 As Project3D_Deep) As Integer
			Dim MySTAGE As Stage = DS.Staging(Windex).S(MyN)			'current Wall Element Side and Stage

			Dim wall_btm As Double = MySTAGE.WallBottomActive			' element BOTTOM INCLUDING MUDLINE
			' Without an RT wall, the bottom is taken as the surface elevation, so hw becomes the
			' water depth.
			If DS.Staging(Windex).MyWall.UseRT_Wall = False Then wall_btm = EL_SUR
			Dim wall_top As Double = MySTAGE.WallTopActive
			Dim hw As Double = ELW - wall_btm					'total wall height at side
			Dim hwater As Double = ELW - EL_SUR					'water depth
			Dim ALPHA_Rad As Double = RAD(BETA)					'wall inclination

			MyXML.Add_SimpleText("Examine PROVERBS approach for wave pressures and berms:")

			' This keeps the incident height as read on entry, and all ratios below use this copy.
			Dim HsINI As Double = Hsi 'use this to revert changes for BROKEN waves

			Dim BermTopWidth As Double = 0
			Dim BermBaseWidth As Double = 0
			Dim BermX As Double = 0
			' The three widths start at zero before the berm call, so a berm of zero size gives an
			' average width of 0.
			Dim Bm As Double = Me.Return_BermHeightAndBaseWidth(MySTAGE, MySIDE, BermBaseWidth, BermX, BermTopWidth, DS.ProjectInfo)
			' For example, a 4 wide top and a 10 wide base give an equivalent width of 7.
			Dim mhalf As Double = 0.5 * (BermTopWidth + BermBaseWidth)
			' The depth is taken at BermX, the berm base position, not at the wall.
			Dim Y_local_sw As Double = ELW - Y_SurfaceGeneral(MyN, BermX, DS, P3)		'elevation of water level
			MyXML.Add_SimpleEqual("h", "sw", Math.Round(Y_local_sw, 3), DS.ProjectInfo.UnitL & " water depth at base of berm")
			MyXML.Add_SimpleEqual("h", "b", Math.Round(Bm, 3), DS.ProjectInfo.UnitL & " berm height")
			MyXML.Add_SimpleEqual("H", "si", Math.Round(HsINI, 3), DS.ProjectInfo.UnitL & " incident significant wave height at toe of structure")
			MyXML.Add_SimpleEqual("b", "mtop", Math.Round(BermTopWidth, 3), DS.ProjectInfo.UnitL & " top berm width")
			MyXML.Add_SimpleEqual("b", "mbase", Math.Round(BermBaseWidth, 3), DS.ProjectInfo.UnitL & " base berm width")
			MyXML.Add_FractionTwoByOne("b", "eq", "b", "mtop", "", "+ b", "mbase", "", "2", "", "", Math.Round(mhalf, 3), DS.ProjectInfo.UnitL & " average berm width")

			'PROVERBS determine where the waves are classfied as quasistanding or impact (Hb* = Hb/hs and Hs* = Hs/hs )
			Dim Hbstar As Double = 0
			Dim Hsstar As Double = 0
			' Both ratios divide by the depth at the berm base, so a zero depth gives infinite
			' ratios. For example, Bm = 3 and a depth of 5 give Hb* = 0.6, which takes the high
			' mound branch.
			Hbstar = Bm / Y_local_sw
			Hsstar = HsINI / Y_local_sw
			MyXML.Add_FractionSimple("h", "b*", "", "h", "b", "", "", "h", "sw", "", "", Math.Round(Hbstar, 3), "")
			MyXML.Add_FractionSimple("H", "s*", "", "h", "si", "", "", "h", "sw", "", "", Math.Round(Hsstar, 3), "")


			Dim cQUASI As Integer = 7 'standing wave conditions land based structure
			Dim cBREAK As Integer = 7 'standing wave conditions for rubble mound structure
			Dim cIMPACT As Integer = 8 'standing wave conditions for impact
			' Broken waves return the Blackmore design method code, 14, instead of a PROVERBS
			' code.
			Dim cBROKEN As Integer = DesignMethod_Blackmore 'standing wave conditions for breaking

			' Bm is compared in length units here, not as the ratio Hb*.
			If Bm <= 0.3 Then
				If Hsstar < 0.35 Then
					MyXML.Add_SimpleText("Hs* Is smaller than 0.35 with hb smaller equal to 0.3, waves classified as quasi standing.")
					Return 7
				Else 'if hs* greater than 0.35 then its impact condition
					MyXML.Add_SimpleText("Hs* Is greater than 0.35 with hb smaller equal to 0.3, waves classified as impact.")
					Return 8
				End If
			Else
				MyXML.Add_SimpleText("Hb Is greater than 0.3 examine the following for classifying waves:")
				If Hbstar >= 0.9 Then 'if hb* greater than 0.9  then method not applicable, not shown in PROVERBS manual
					MyXML.Add_SimpleText("Hb* Is greater than 0.9, PROVERBS does Not have applicable method.")
					Return -1

				Else 'if hb* less than 0.9 then lots of options, next study hs*
					' The wave length is only needed for b*, so it is computed only once Hb* is
					' below 0.9.
					Dim MyWaveL As Double = ReturnWaveLength(WaveLengthMethod, DS.ProjectInfo, MyXML) 'need this to compute ALOT of things
					If Hbstar < 0.6 Then 'low mound wall conditions, based on hb*<0.6 and 0.6<=hb*<0.9 ( we assume for Hmo 0.2 < Hmo < 0.6 m fig 14 PROVERBS manual)
						MyXML.Add_SimpleText("Hb* Is smaller than 0.6, examine low mound wall conditions:")
						If Hsstar < 0.2 Then ' hs* smaller than 0.2 classified as quasistanding
							MyXML.Add_SimpleText("Hs* Is smaller than 0.2, wave conditions are quasistanding")
							Return 7
						ElseIf Hsstar >= 0.2 And Hsstar < 0.6 Then 'if hs* between 0.2 and smaller than 0.6 classify as impact
							MyXML.Add_SimpleText("Hs* Is greater equal to 0.2 And smaller than 0.7, classify waves as impact.")
							Return 8
						Else 'if hs* 0.6 or greater march moment of force calculation
							MyXML.Add_SimpleText("Hs* Is greater than 0.6, PROVERBS does Not have applicable method.")
							Return -1
						End If
					Else 'THIS MEANS OTHERWISE THAT Hb* is 0.6 or greater and we examine then the relationship between berm is smaller
						' could be otherwise THAT we DO HAVE a mount

						MyXML.Add_SimpleText("Hb* Is 0.6 Or greater, examine high mound wall conditions:")
						If Hsstar < 0.2 Then 'if hs* smaller than 0.2 classify as slightly breaking
							MyXML.Add_SimpleText("Hs* Is smaller than 0.2, wave conditions slightly breaking.")
							Return 7
						ElseIf Hsstar >= 0.2 And Hsstar < 0.6 Then 'hs* between 0.2 and smaller than 0.6 lets check for b*
							'with HIGH MOUND SUBMERGED
							Dim Bstar As Double = mhalf / MyWaveL
							MyXML.Add_FractionSimple("b", "*", "", "b", "eq", "", "", "L", "wave", "", "", Math.Round(Bstar, 3), " ")
							' b* up to 0.12 returns 7, above 0.12 up to 0.4 returns 8, and above
							' 0.4 returns broken.
							If Bstar <= 0.12 Then
								MyXML.Add_SimpleText("b* Is 0.12 Or smaller, wave conditions slightly breaking.")
								Return 7
							ElseIf Bstar > 0.12 And Bstar <= 0.4 Then
								MyXML.Add_SimpleText("b* Is greater than 0.12 And up to 0.4, classify waves as impact.")
								Return 8
							ElseIf Bstar > 0.4 Then
								MyXML.Add_SimpleText("b* Is greater than  0.4, classify waves as broken.")
								Return cBROKEN
							Else
								Debug.Print("ffs")
							End If
						ElseIf Hsstar >= 0.6 Then
							MyXML.Add_SimpleText("Hs* Is greater than  0.6, classify waves as broken.")
							Return cBROKEN
						Else
							Debug.Print("ffs")
						End If
					End If
				End If
			End If
		End Function

		''' <summary>
		''' The slope limit of 0.02 is 1 in 50, and flatter slopes use the steeper exponent. For
		''' example, Hsi/d = 0.5 gives 0.5^3.504 ≈ 0.088, so Qwh ≈ 1.78 pg d². d must be nonzero,
		''' and MyXML may be Nothing, in which case nothing is reported.
		''' </summary>
		Public Function Qwh_Allsop(ByRef SLOPE As Double, ByRef pg_water As Double, ByRef Hsi As Double, ByRef d As Double, ByRef MyXML As MyXML_Result) As Double
			Dim qwh As Double
			Dim eqnum, unit, line1, equalto, zero As String
			Dim r1, e1 As Double
			If SLOPE <= 0.02 Then 'lets use this, it is 1 by 50
				r1 = (Hsi / d)
				e1 = r1 ^ (3.504) ' function of slope
				qwh = 20.23 * pg_water * d ^ 2 * (e1) '35=2tr, slopes smaller than 1by50
				If MyXML Is Nothing = False Then
					eqnum = "Q"
					unit = "wh"
					equalto = " 20.23 g.water d^2 (Hsi/d)^3.504= " & Math.Round(qwh, 4)
					line1 = " impact force from Alsope for slopes smaller than 1by 50"
					MyXML.Add_SimpleEqual(eqnum, unit, equalto, line1)
				End If
			Else 'slope is 1 by 50 and steeper
				r1 = (Hsi / d)
				e1 = r1 ^ (2.798) ' function of slope
				qwh = 22.947 * pg_water * d ^ 2 * (e1) '35=2tr, slopes smaller than 1by50
				If MyXML Is Nothing = False Then
					eqnum = "Q"
					unit = "wh"
					equalto = " 22.947 g.water d^2 (Hsi/d)^2.798= " & Math.Round(qwh, 4)
					line1 = " impact force from Alsope for slopes  1 by 50 Or steeper"
					MyXML.Add_SimpleEqual(eqnum, unit, equalto, line1)
				End If
			End If
			Return qwh
		End Function

		'See also Woodcliff, Prediction of the mean wave force per unit width exerted on a solid concrete seawall, Proc ICE,
		'18, 361–372, 1960 and MacDonald, Prediction of the wave force (per unit width) applied to a solid vertical wall, Report IT 223,
		'HR Wallingford, 1981. 
		'Wave height in the vultage equations for flaps
		'2tr = 3.75 hs for slopes less than 1 in 50 and 4.48 hs for 1 in 50 or steeper. PROVERBS ref
		'2tr = 5.3 Hmo for slopes less than 1 in 50 and 6.33 hs for 1 in 50 or steeper. from Cuomo Proverbs study.

        '2020 Cuomo study on wave forces acting on sloped and vertical caisson on mounds
        'they use Hmo as classifier for impact waves instead of hs.
        'mathematical modelling of wave forces by parabolic u type curves.
        'side by side comaprison of typical Wave Forces and broken waves
        'They also verify the finding of the Proverbs Project for Hmo's larger than 0.2m and smaller than  0.7m
		'20230713: derrived empirical results fit Hmo results (not tr results)
		'From our initial work on Waves and Berms version (5.2.4 and probably earlier) showed that this corresponds 
		'to a force of 0.4 to 0.5 times Hmo-squared; this is close enough to the PROVERBS experimental value of 0.4. In the Cuomo curve-fit for their measured data the minimum value of Qhw‘/(rg.h3) corresponds to a ‘distance’ to maximum pressure dh-f/Hmo which is about 1. With a regular wave, the pressure becomes larger as our ‘water distance’ hW is reduced, with a slightly-skewed W shaped curve which is fairly flat until it drops rapidly as hW~0. Defining the shape of the pressure curve (dh-f/Hmo as 1 we minimize by taking the first derivative of Q-wh’ with respect to the ‘water distance’ hW-f and setting it to zero, giving hW-f=Hmo/3, whence Qwh‘ = 0.74 rg Hmo3 for a regular wave for the minimum case. To follow the formula: Qwh'/(rg.h3) = 0.74Hmo/hW where Hmo is the significant wave height and hW is the water depth: this fits for hW/Hmo 3.5* but requires numerical adjustment for high (relatively large and shallow) and/or impulsive (VERTICAL) waves.
		Public Function Qwh_Cuomo_2010(ByRef pg_water As Double, ByRef hb As Double, ByRef d As Double, ByRef Hmo As Double, ByRef Lhs As Double, ByRef cr_1 As Double, ByRef MyXML As MyXML_Result) As Double
			Dim qwh2 As Double 'sum of the impact peak pressure force
			' The depth factor is 1 when hb equals d and 0 when hb is 0 or 2d. For example, hb = 4
			' and d = 5 give 1 - 1/5 = 0.8.
			qwh2 = pg_water * Hmo * Lhs * (1 - Math.Abs(hb - d) / d) * (cr_1) ^ 1.65 'force for wave condition hmo-d/2 above the wall top, Cuomo et al. 2010

			If MyXML Is Nothing = False Then
				Dim eqnum As String = "Q"
				Dim unit As String = "wh"
				Dim equalto As String = " g.water Hmo Lhs (1 - Abs(hb - d)/d) cr.1 ^ 1.65= " & Math.Round(qwh2, 4)
				Dim line1 As String = " impact force from Cuomo 2020 Hmo between 0.2m And 0.7m"
				MyXML.Add_SimpleEqual(eqnum, unit, equalto, line1)
			End If
			Return qwh2
		End Function

		''' <summary>
		''' Returns 1 when the factor is non-positive, otherwise factor / sin²α. MyXML may be
		''' Nothing.
		''' </summary>
		Public Function Lamda_SL_GODA(ByRef alpha_rad As Double, ByRef Hwave As Double, ByRef Lwave As Double, ByRef MyXML As MyXML_Result) As Double
			Dim MyAlphaFactor As Double = (Math.Sin(alpha_rad)) ^ 2
			' The ratio is clamped to 1 rad before the cosine, so 23 cos² is at least about 6.7
			' and this factor is always negative. The Max below therefore always yields sin²α.
			Dim MyWaveFactor As Double = 1 + 0.46 * (Math.Cos(alpha_rad)) ^ 2 - 23 * (Math.Cos(Math.Min(Math.Abs(alpha_rad * Hwave / Lwave), 1))) ^ 2
			Dim PREVfrnctr As Double = Math.Min(1, Math.Max(MyAlphaFactor, MyWaveFactor))

			' The factor is only non-positive when sin α is 0, which would make the division below
			' zero by zero, so lambda SL falls back to 1.
			If PREVfrnctr > 0 Then
				Dim Lamda_SL As Double = (PREVfrnctr) / Math.Sin(alpha_rad) ^ 2
				If MyXML Is Nothing = False Then
					MyXML.Add_SimpleText("Calculation per  pg 346 CEM 2011 VI-5-158 for lamda SL on sloping top structures:")
					MyXML.Add_SimpleEqual(GREEK_ALPHA, "", Math.Round(DEG(alpha_rad), 1), "deg wall inclination.")

					MyXML.Add_SimpleEqual("v", "1", "sin(" & GREEK_ALPHA & ")^2 = " & Math.Round(MyAlphaFactor, 3), " ")
					MyXML.Add_SimpleEqual("v", "2", "1 + 0.46 [Cos(" & GREEK_ALPHA & ")]^2 - 23 [Cos(" & GREEK_ALPHA & " Hwave/Lwave)]^2 " & Math.Round(MyWaveFactor, 3), " ")
					MyXML.Add_TwoParameterMaxComma("v", "4", "v", "1", "v", "2", Math.Round(Math.Max(MyAlphaFactor, MyWaveFactor), 3), " intermediate calculation parameter")
					MyXML.Add_TwoParameterMinComma("v", "3", "1.0", "", "v", "4", Math.Round(PREVfrnctr, 3), " ")
					MyXML.Add_FractionSimple(GREEK_Lamda, "sl", "", "v", "3", "", "", "[sin(" & GREEK_ALPHA & ")]", "", "2", "", Math.Round(Lamda_SL, 3), " ")
				End If
				Return Lamda_SL 'magnitude of lamdaSL Eq 5-361 CSM (dimensionless)
			Else
				If MyXML Is Nothing = False Then
					MyXML.Add_SimpleText("Calculation per  pg 346 CEM 2011 VI-5-158 for lamda SL on sloping top structures:")
					MyXML.Add_SimpleEqual(GREEK_ALPHA, "", Math.Round(DEG(alpha_rad), 1), "deg wall inclination.")
					MyXML.Add_SimpleEqual("v", "1", "sin(" & GREEK_ALPHA & ")^2 = " & Math.Round(MyAlphaFactor, 3), " ")
					MyXML.Add_SimpleEqual("v", "2", "1 + 0.46 [Cos(" & GREEK_ALPHA & ")]^2 - 23 [Cos(" & GREEK_ALPHA & " Hwave/Lwave)]^2 " & Math.Round(MyWaveFactor, 3), " ")
					MyXML.Add_TwoParameterMaxComma("v", "4", "v", "1", "v", "2", Math.Round(Math.Max(MyAlphaFactor, MyWaveFactor), 3), " intermediate calculation parameter")

					MyXML.Add_TwoParameterMinComma("v", "3", "1.0", "", "v", "4", Math.Round(PREVfrnctr, 3), " ")
					MyXML.Add_SimpleEqual(GREEK_Lamda, "sl", "1", " because v3 Is smaller than 1")
				End If
				Return 1
			End If
		End Function

		''' <summary>
		''' The result is capped at 1. Lwave must be nonzero.
		''' </summary>
		Public Function Lamda_Lv_GODA(ByRef dc As Double, ByRef Hwave As Double, ByRef Lwave As Double, ByRef MyXML As MyXML_Result) As Double
			' For example, dc = 2 and L = 50 give 1.54. With H = 5 this becomes 1.54 - 0.5 = 1.04,
			' and the Min caps it at 1.
			Dim Lamda_lV As Double = 1.1 + 11 * dc / Lwave
			Dim prv_lmbd1a As Double = Math.Max(1.1, Lamda_lV)
			Dim prv_lmbd1b As Double = prv_lmbd1a - 5 * Hwave / Lwave
			Dim prv_lmbd1 As Double = Math.Min(1, prv_lmbd1b)

			' Only a negative result is lifted to 0.01, so an exact zero passes through unchanged.
			If prv_lmbd1 < 0 Then prv_lmbd1 = 0.01
			If MyXML Is Nothing = False Then
				MyXML.Add_SimpleText("Calculation per  pg 346 CEM 2011 VI-5-158 for lamda v on sloping top structures:")
				MyXML.Add_OneParameterMergeTwoParameterFraction("v", "1", "1.1", "", "+", "11 d", "c", "L", "wave", Math.Round(Lamda_lV, 3), " ")
				MyXML.Add_TwoParameterMaxComma("v", "1b", "1.1", "", "v", "1", Math.Round(Math.Max(1.1, Lamda_lV), 3), " intermediate calculation parameter")
				MyXML.Add_OneParameterMergeTwoParameterFraction("v", "2", "v", "1b", "-", "5 H", "wave", "L", "wave", Math.Round(prv_lmbd1b, 3), " ")
				MyXML.Add_TwoParameterMinComma(GREEK_Lamda, "v", "1.0", "", "v", "2", Math.Round(prv_lmbd1, 3), " but Not smaller than 0 for computational purposes")
			End If
			Return prv_lmbd1 'magnitude of lambda 5-359 CEM 2011
		End Function

#Region "section"

		''' <summary>
		''' Reduction factor from the ratio m = Hdes/hwaterFar. hwaterFar must be nonzero, and MyXML
		''' is used unchecked, so it must be set.
		''' </summary>
		Public Function RoubleMount_Lamda1_Takahashi(ByRef Hdes As Double, ByRef hwaterFar As Double, ByRef MyXML As MyXML_Result) As Double
			'  m is H/h
			Dim m As Double = Hdes / hwaterFar
			MyXML.Add_FractionSimple("m", "", "", "H", "des", "", "", "h", "water.far", "", "", Math.Round(m, 3), " ratio")
			If m <= 0.3 Then
				MyXML.Add_SimpleEqual(GREEK_Lamda, "1", "1", " because m Is 0.3 Or smaller")
				Return 1
			ElseIf m > 0.3 And m <= 0.6 Then 'this is only for 3 to 1 ratio rubble mount structures
				' At m = 0.3 this gives 0.999 and at m = 0.6 it gives 0.798, so the factor runs
				' nearly continuously from 1 down to 0.8.
				Dim prev_factor As Double = 1.2 - 0.67 * m
				MyXML.Add_SimpleEqual(GREEK_Lamda, "1", "1 - 0.67m = " & Math.Round(prev_factor, 3), " because m greater than 0.3 And smaller equal to 0.6")
				Return prev_factor 'this is only for 3 to 1 ratio rubble mount structures
			Else
				MyXML.Add_SimpleEqual(GREEK_Lamda, "1", "0.8", " because m greater than 0.6")
				Return 0.8
			End If
		End Function

		''' <summary>
		''' Always returns 0.
		''' </summary>
		Public Function RoubleMount_Lamda2_Takahashi() As Double
			Return 0
		End Function

#End Region 'HYDRODYNAMIC LOADING mainly FOR MOLE (PROVERBS)

	End Class

End Module

End Namespace
