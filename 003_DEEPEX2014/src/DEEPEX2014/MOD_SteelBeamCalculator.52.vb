' Computes a steel beam's design bending resistance Mdz to IS 800 and writes every step to the
' calculation report MyCalc. The caller supplies the section, yield values, section class, GammaM0
' and the shear values Vu and Vd. For section types 0, 2, 3 and 4, the code first checks web
' slenderness against 67ε. If the web is too slender, it removes the web's contribution.
' Otherwise, it applies the βb factor, which depends on shear and class. All other types use the
' plain plastic or elastic modulus. Types 0, 3 and 4 then take the lower of that value and the
' lateral-torsional buckling resistance.
Imports DEEPEX2014.DEEPEX2014
Imports DEEPEX2014.MOD_Beams
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_SteelColumns
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_XmlResults


Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

    Partial Public Class SteelBeamCalculator
		''' <summary>
		''' MyFyM is used in every branch except the low-shear one, which uses MyFy. MyCalc is
		''' appended to throughout, so report lines appear in calculation order.
		''' </summary>
		Private Function IS800_Moment_Mdz(ByRef S As SteelBeam, ByRef MyFy As Double, ByRef MyFyM As Double, ByRef C As Steel_Code,
								  ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MySectionClass As Integer, ByRef MyFlangeClass As Integer,
								  ByRef GammaM0 As Double, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef Naxial As Double,
								  ByRef Vd As Double, ByRef Vu As Double, ByRef MyB As MOD_SteelBeams.Beam_Check) As Double

			'get nominal strength
			'C8.2 and C8.3
			Dim Mdz As Double
			' -1 is only a starting value, because every branch of the first Select assigns Mdz.
			Mdz = -1
			' Each moment below is modulus × strength × convDX ÷ GammaM0, so this one factor
			' brings the product into the project's moment unit.
			Dim convDX As Double = MyI.ConvFY * MyI.ConvDX
			Dim STxF As Double = S.A * MyFy * MyI.ConvFY / GammaM0 ' convert to N/mm2 

			Dim MyEpsilon As Double
			Dim Epsilon250 As Double = 250
			' Whenever UnitSystem is not 2, the 250 MPa reference is rescaled by the ratio of the
			' fc factors of UnitConvert(1) and UnitConvert(UnitSystem - 1), so 250 and fy share
			' units. For example, with fy = 250 in unit system 2, ε = 1, while fy = 350 gives ε ≈
			' 0.845.
			If MyI.UnitSystem <> 2 Then
				Epsilon250 = Epsilon250 * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc
			End If
			MyEpsilon = Math.Sqrt(Epsilon250 / MyFy)

			MyCalc.Add_TwoParameterFractionExtendedWithRoot(GREEK_Epsilon, "", "250 MPa", "", "", "f", "y", "", Math.Round(MyEpsilon, 3), " ", Math.Round(Epsilon250, 3), 0, 0, Math.Round(MyFy, 3), 1)

			Dim MyLambda As Double
			' Types 0, 2, 3 and 4 go through the web-slenderness check; every other type falls to
			' Case Else.
			Select Case S.Type
				Case 0, 2, 3, 4
					'////////////////////////////////////////////////////////
					'C8.2.1 Rectangular Hollow Sections SHS/RHS Bending
					'///////////////////////////////////////////////////////////

					'Step 1 Check buckling of webs in C8.2.1.1
					'Table 2(B)
					MyLambda = S.T / S.tw
					MyCalc.Add_FractionSimple("m", "1", "", "d", "", "", "", "t", "w", "", "", Math.Round(MyLambda, 3), " Section 8.2.1")
					Dim MyLambdaM As Double
					' MyLambda is S.T over S.tw. For example, T = 600 and tw = 8 give 75, which
					' exceeds 67 when ε = 1, so the web is dropped.
					MyLambdaM = 67 * MyEpsilon 'in early edition of IS800 it was 90, but in 2007 edition it is 67
					MyCalc.Add_TwoParameterMultiply("Limit", "v", "67", "", GREEK_Epsilon, "", Math.Round(MyLambdaM, 3), " limit for webs buckling under shear")

					'web buckling is single side, so the top part of the section is under buckling and behaves like outstand flange
					'therefore we can look into table 2B and check outstand flange of tiping points in compression against buckling limit
					'https://www.theconstructor.org/structural-engg/design-of-sections-in-it-800-2007/26295/#Design_of_Flexural_Members

					If MyLambda > MyLambdaM Then
						' For a slender web, the web moduli and inertia from RectZxx, RectSxx and
						' RectIxx, taken with width tw and depth T, are subtracted from the whole
						' section.
						MyCalc.Add_SimpleText("Web is succeptible to web buckling under shear before buckling, Section 8.2.1.1:")
						MyCalc.Add_SimpleText("Adjust properties by ignoring web for bending per 8.2.1.1 a")

						'adjust properties, ignore web sxx and Zzz and exx
						Dim ZeroSXX As Double = RectZxx(S.tw, S.T)
						Dim ZeroeXX As Double = RectSxx(S.tw, S.T)
						Dim ZeroIXX As Double = RectIxx(S.tw, S.T)

						MyCalc.Add_SimpleEqual("Web Z", "pxw", Math.Round(ZeroSXX, MyI.RoundDX), MyI.UnitSxx)
						MyCalc.Add_SimpleEqual("Web Z", "exw", Math.Round(ZeroeXX, MyI.RoundDX), MyI.UnitSxx)
						MyCalc.Add_SimpleEqual("Web I", "xxw", Math.Round(ZeroIXX, MyI.RoundIX), MyI.UnitI)

						'For box sections, sum the two webs
						If S.Type = 2 Then
							' Box sections (type 2) have two webs, so the plastic modulus and
							' inertia removed are doubled.
							ZeroSXX *= 2
							ZeroIXX *= 2
							MyCalc.Add_SimpleText("Times 2 for two webs for box section:")
							MyCalc.Add_SimpleEqual("Web Z", "pyw", Math.Round(ZeroSXX, MyI.RoundDX), MyI.UnitSxx)
							MyCalc.Add_SimpleEqual("Web I", "xw", Math.Round(ZeroIXX, MyI.RoundIX), MyI.UnitI)
						End If

						' The reduced plastic modulus is a direct subtraction. The reduced elastic
						' modulus is rebuilt from the reduced inertia divided by half of D.
						Dim zZRed As Double = S.Zxx - ZeroSXX
						Dim z_Red As Double = (S.Ixx - ZeroIXX) / (0.5 * S.D)

						MyCalc.Add_TwoParameterSubtract("Z", "pz.r", "Z", "zz", "Z", "pzw", Math.Round(zZRed, MyI.RoundDX), MyI.UnitSxx)
						MyCalc.Add_FractionTwoByOne("Z", "ez.r", "I", "xx", "", "- I", "xw", "", "0.5 D", "", "", Math.Round(z_Red, MyI.RoundDX), MyI.UnitSxx)

						' Classes 1 and 2 use the reduced plastic modulus; classes 3 and 4 use the
						' reduced elastic one.
						If MySectionClass <= 2 Then
							Mdz = zZRed * MyFyM * convDX / GammaM0
							MyCalc.Add_FractionTwoByOneExtended("M", "dz", "Z", "py.r", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " ", Math.Round(zZRed, MyI.RoundSX), 1, 1, Math.Round(MyFyM, MyI.RoundF), 1, Math.Round(GammaM0, 3))

						Else
							'class 3 or 4 section behave elastic
							Mdz = z_Red * MyFyM * convDX / GammaM0
							MyCalc.Add_FractionTwoByOneExtended("M", "dz", "Z", "ez.r", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " ", Math.Round(z_Red, MyI.RoundSX), 1, 1, Math.Round(MyFyM, MyI.RoundF), 1, Math.Round(GammaM0, 3))
						End If

					Else
						MyCalc.Add_SimpleText("Web is not succeptible to web buckling under shear before buckling.")

						'review 8.2.1.2 shear
						If Vu <= 0.6 * Vd Then
							MyCalc.Add_SimpleText("Section 8.2.1.2 Vu does not exceed 0.6 Vd")
							Dim xCoefY As Double 'reduced y for shear
							If MySectionClass <= 2 Then
								xCoefY = 1
								MyCalc.Add_SimpleEqual("b", "d", "1", " for plastic and compact sections")
							ElseIf MySectionClass = 3 Then
								xCoefY = S.Sxx / S.Zxx
								MyCalc.Add_FractionSimple("b", "d", "", "Z", "ez", "", "", "Z", "pz", "", "", Math.Round(xCoefY, 3), " for non-compact sections")
							Else
								xCoefY = 0
								MyCalc.Add_SimpleEqual("b", "d", "0", " for slender sections")
							End If

							Mdz = xCoefY * S.Zxx * MyFy * convDX / GammaM0
							MyCalc.Add_FractionTwoByOne("M", "dz", "bd Z", "pz", "", "f", "y", "", GREEK_GAMMA, "M0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM)

							' The cap is 1.2 times the elastic moment. For example, if Zxx/Sxx =
							' 1.3 with βb = 1, the cap governs at 1.2 times the elastic value.
							Dim MyMdZRes = 1.2 * S.Sxx * MyFy * convDX / GammaM0
							Mdz = Math.Min(Mdz, MyMdZRes)
							MyCalc.Add_TwoParameterMinComma("M", "dz", "M", "dz", "1.2 M", "elz", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " smaller than 1.2 elastic section capacity")
						Else
							' When Vu exceeds 0.6 Vd, the same βb rule and 1.2 cap apply, but
							' MyFyM replaces MyFy.
							MyCalc.Add_SimpleText("Section 8.4 Vu exceeds 0.6 Vd use reduced yield strength for shear")
							'see Lets Learn – Eurocode EC3 | Plastic Resistance Under
							'https://www.structuraldynamics.co.uk/eurocode-8/section-classification-142/plastic-resistance-under-shear/
							Dim xCoefY As Double 'reduced y for shear
							If MySectionClass <= 2 Then
								xCoefY = 1
								MyCalc.Add_SimpleEqual("b", "d", "1", " for plastic and compact sections")
							ElseIf MySectionClass = 3 Then
								xCoefY = S.Sxx / S.Zxx
								MyCalc.Add_FractionSimple("b", "d", "", "Z", "ez", "", "", "Z", "pz", "", "", Math.Round(xCoefY, 3), " for non-compact sections")
							Else
								xCoefY = 0
								MyCalc.Add_SimpleEqual("b", "d", "0", " for slender sections")
							End If

							Mdz = xCoefY * S.Zxx * MyFyM * convDX / GammaM0
							MyCalc.Add_FractionTwoByOne("M", "dz", "bd Z", "pz", "", "f", "yM", "", GREEK_GAMMA, "M0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM)

							Dim MyMdZRes = 1.2 * S.Sxx * MyFyM * convDX / GammaM0
							Mdz = Math.Min(Mdz, MyMdZRes)
							MyCalc.Add_TwoParameterMinComma("M", "dz", "M", "dz", "1.2 M", "elzM", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " smaller than 1.2 elastic section capacity")
						End If
					End If

				' Other section types skip the web and shear checks and use the plastic modulus
				' for classes 1 and 2, or the elastic modulus for any other class.
				Case Else
					MyCalc.Add_SimpleText("Section does not have flanges succeptible to lateral torsional buckling")

					If MySectionClass <= 2 Then
						Mdz = S.Zxx * MyFyM * convDX / GammaM0
						MyCalc.Add_FractionTwoByOne("M", "dz", "Z", "pz", "", "f", "ym", "", GREEK_GAMMA, "m0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " Class 1 or 2")
					Else
						Mdz = S.Sxx * MyFyM * convDX / GammaM0
						MyCalc.Add_FractionTwoByOne("M", "dz", "Z", "ez", "", "f", "ym", "", GREEK_GAMMA, "m0", "", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " Class 3")
					End If
			End Select

			' Only types 0, 3 and 4 get the lateral-torsional check, so type 2 and the Case Else
			' types keep the section value.
			Select Case S.Type
				Case 0, 3, 4
					'////////////////////////////////////////////////////////
					'8.2.2 Lateral torsional buckling
					'lateral buckling of sections with flanges

					MyCalc.Add_SimpleText("Examine section 8.2.2 for lateral torsional buckling:")
					MyCalc.Add_SimpleText("Equations are matching EC3:")

					' The buckling resistance comes from the EC3-style routine, using GammaM1 from
					' the steel code C. Mdz becomes the smaller of the two values; for example, a
					' section value of 300 and a buckling value of 240 give 240.
					Dim C310A2LT As Double = EC7_LateralTorsionalBucklign_MbRd(S, MyFy, MyB, MySectionClass, MyI, C.GammaM1, Nothing, MyCalc)

					MyCalc.Add_SimpleEqual("M", "dyLT", Math.Round(C310A2LT, MyI.RoundM), MyI.UnitM)
					Mdz = Math.Min(Mdz, C310A2LT)
					MyCalc.Add_TwoParameterMinComma("M", "dz", "M", "dz", "M", "dzLT", Math.Round(Mdz, MyI.RoundM), MyI.UnitM & " critical strength")

			End Select

			' Only the report values are rounded; the returned Mdz is unrounded.
			Return Mdz
		End Function


	End Class

End Module

End Namespace
