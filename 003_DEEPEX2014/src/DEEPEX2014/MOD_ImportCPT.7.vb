' Interprets one CPT depth point: ReadFromXML restores stored results and raw MyData readings from
' child elements, and ProcessDataPoint derives them from a raw reading plus total and effective
' vertical stress. ProcessDataPoint iterates normalized tip resistance, friction ratio and the
' index Ic until Ic settles. It then sets a zone from 1 to 9 using Ic bands and the zone 1, 8 and
' 9 boundary tests. Zone and corrected tip resistance then feed correlations for unit weight,
' undrained strength, N60, OCR, friction angle, Ko and modulus. Results land in this object's
' fields and in P.
Imports DEEPEX2014.MODcompression
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODsounding
Imports DEEPEXInterOp

Namespace DEEPEX2014

	Partial Module MOD_ImportCPT

		Partial Public Class CPTlogPoint










			'calculation parameter


			Public Sub ReadFromXML(ByRef xL As Xml.XmlNode)

				Dim myNG As Xml.XmlNode

				' Children are matched by LocalName and any unrecognised element is skipped.
				' InnerText strings go straight into the fields through Visual Basic's implicit
				' conversion, so non-numeric text makes the assignment throw.
				For Each myNG In xL.ChildNodes

					Select Case myNG.LocalName
						Case "StartDepth"
							StartDepth = myNG.InnerText
						Case "EndDepth"
							EndDepth = myNG.InnerText
						Case "MeanQt"
							MeanQt = myNG.InnerText
						Case "StdDevQt"
							StdDevQt = myNG.InnerText
						Case "MeanFriction"
							MeanFriction = myNG.InnerText
						Case "StdDevFriction"
							StdDevFriction = myNG.InnerText
						Case "MeanIc"
							MeanIc = myNG.InnerText
						Case "SBTn"
							SBTn = myNG.InnerText
						Case "SBTnDescription"
							SBTnDescription = myNG.InnerText
						Case "MeanKsbt"
							MeanKsbt = myNG.InnerText
						Case "StdDevKsbt"
							StdDevKsbt = myNG.InnerText
						Case "MeanN60"
							MeanN60 = myNG.InnerText
						Case "StdDevN60"
							StdDevN60 = myNG.InnerText
						Case "MeanEs"
							MeanEs = myNG.InnerText
						Case "StdDevEs"
							StdDevEs = myNG.InnerText
						Case "MeanDr"
							MeanDr = myNG.InnerText
						Case "StdDevDr"
							StdDevDr = myNG.InnerText
						Case "MeanPhi"
							MeanPhi = myNG.InnerText
						Case "StdDevPhi"
							StdDevPhi = myNG.InnerText
						Case "MeanM"
							MeanM = myNG.InnerText
						Case "StdDevM"
							StdDevM = myNG.InnerText
						Case "MeanG0"
							MeanG0 = myNG.InnerText
						Case "StdDevG0"
							StdDevG0 = myNG.InnerText
						Case "MeanSu"
							MeanSu = myNG.InnerText
						Case "StdDevSu"
							StdDevSu = myNG.InnerText
						Case "MeanSuRatio"
							MeanSuRatio = myNG.InnerText
						Case "StdDevSuRatio"
							StdDevSuRatio = myNG.InnerText
						Case "MeanOCR"
							MeanOCR = myNG.InnerText
						Case "StdDevOCR"
							StdDevOCR = myNG.InnerText
						Case "MeanGamma"
							MeanGamma = myNG.InnerText
						Case "StdDevGamma"
							StdDevGamma = myNG.InnerText
						Case "Ko"
							Ko = myNG.InnerText
						Case "SVt"
							SVt = myNG.InnerText
						Case "Ustatic"
							Ustatic = myNG.InnerText
						Case "SVeffect"
							SVeffect = myNG.InnerText

						' These element names contain a literal dot and fill the nested
						' raw-reading fields of MyData.
						Case "MyData.qc"
							MyData.qc = myNG.InnerText
						Case "MyData.fs"
							MyData.fs = myNG.InnerText
						Case "MyData.qt"
							MyData.qt = myNG.InnerText
						Case "MyData.u2"
							MyData.u2 = myNG.InnerText
						Case "MyData.Rf"
							MyData.Rf = myNG.InnerText
						Case "MyData.Q_t"
							MyData.Q_t = myNG.InnerText
						Case "MyData.Q_tn"
							MyData.Q_tn = myNG.InnerText
						Case "MyData.D_u"
							MyData.D_u = myNG.InnerText
						Case "MyData.Bq"
							MyData.Bq = myNG.InnerText
						Case "MyData.Fratio"
							MyData.Fratio = myNG.InnerText
						Case "MyData.St"
							MyData.St = myNG.InnerText
						Case "MyData.Ic"
							MyData.Ic = myNG.InnerText
					End Select
				Next

			End Sub

			Public Sub ProcessDataPoint(ByRef P As CPT_RAW_DATA, ByRef MySVE As Double, ByRef MySVT As Double, ByRef MyI As ProjectInformation, ByRef gammaW As Double, ByRef Nkt As Double)


				Dim i As Integer

				' qt starts as raw qc; the loop below replaces it with the pore-pressure corrected
				' value only once Ic has moved above 2.05.
				P.qt = P.qc 'default

				'first evaluation of soil behavior type

				i = 0


				Dim maxIter As Integer = 50
				' ToleranceIC holds the previous Ic estimate, seeded at 6 so the first computed Ic
				' is always compared against a high value.
				Dim ToleranceIC As Double = 6
				Dim TolerenceCheck As Double = 0.05


				'exceptions
				If P.qc <= 0 And P.fs <= 0 And P.u2 <= 0 Then Exit Sub


				Do


					i = i + 1
					'Q_t
					P.Q_t = Calculate_Q_t(P.qt, MySVT, MySVE)

					'calculate Friction Ratio (percent) of the soil point
					P.Fratio = Calculate_FratioPercent(P.fs, P.qt, MySVT)

					'first exceptions:
					If P.Fratio = 0 Then P.Fratio = 0.01
					' Negative ratios leave every output field untouched, keeping whatever values
					' they had before.
					If P.Fratio < 0 Then Exit Sub
					If P.Q_t < 0 Then Exit Sub


					P.Ic = CalculateIC(P.Q_t, P.Fratio)


					' The exit test comes before damping, so at most 51 evaluations run and the
					' last raw Ic is kept.
					If i > maxIter Then Exit Do


					' When the new Ic is not within tolerance of the previous one, it is moved
					' halfway back toward it. Example: previous 6, computed 2.5, giving 2.5 + 0.5
					' × 3.5 = 4.25, which becomes the next reference and, being above 2.05,
					' switches qt to qc + 0.225·u2.
					If VAL_IsWithinTolerance(ToleranceIC, P.Ic, TolerenceCheck) = False Then 'attempt a new value
						P.Ic += 0.5 * (ToleranceIC - P.Ic)

						ToleranceIC = P.Ic


						If P.Ic > 2.05 Then 'we should use transformed qt
							P.qt = Calculate_qt(P.qc, P.u2, 0.775)
						End If


					Else


						Exit Do

					End If


				Loop


				If P.Ic < 1 Then
					i = i
				End If

				' MeanIc is captured before returnCPTsoilType, which sets P.Ic to 1.0 by reference
				' for zone 1; MeanIc keeps the iterated value.
				MeanIc = P.Ic

				' The reference stress 101 is expressed in unit system 2 and rescaled by the
				' UnitConvert stress factors for any other system. It serves as pa in the
				' unit-weight formula and goes to the friction angle and Ko estimates.
				Dim gammaS As Double = 101

				If MyI.UnitSystem <> 2 Then
					gammaS *= (UnitConvert(1).S / UnitConvert(MyI.UnitSystem - 1).S)
				End If


				SBTn = returnCPTsoilType(P.Ic, P.Q_t, P.Fratio) 'STATIC TYPE

				SBTnDescription = ReturnCPTsoilDescriptions(SBTn)

				If SBTn < 0 Then
					i = i
				End If

				'we need Rf

				P.Rf = Calculate_Rf(P.fs, P.qt)

				' Rf is floored at 0.01 so its logarithm stays finite.
				MeanGamma = EstimateGammaSoil(System.Math.Max(P.Rf, 0.01), P.qt, gammaS, gammaW)


				'undrained strength

				If SBTn < 5 Or SBTn = 9 Then
					' Undrained strength and sensitivity are computed only for zones below 5 or
					' zone 9, the same zones ReturnGeneralSoilType maps to 1.
					MeanSu = CType(EstimateSu(P.qt, MySVT, Nkt, MySVE), Double)

					P.St = EstimateSoilSensitivityIndex(P.Fratio)

				Else
					MeanSu = 0
					P.St = 0
				End If


				Dim as_class As Integer = ReturnGeneralSoilType(SBTn)

				If EndDepth > 44 Then
					MeanN60 = 0
				End If

				MeanN60 = CType(N60_SPT(P.qt, P.Ic, MyI), Double)

				If MeanN60 < 0 Then MeanN60 = 0

				' OCR takes this object's SVeffect field rather than the MySVE argument that
				' friction angle and Ko use.
				MeanOCR = EstimateOCR(SBTn, P.Q_t, MODsoils.SPT_N1_60(as_class, MeanN60, SVeffect, MyI), as_class, SVeffect, MyI)

				MeanPhi = CType(EstimateFR(SBTn, P.qt, MySVE, MySVT, MeanN60, gammaS), Double)

				Ko = CType(EstimateKo(SBTn, P.Q_t, MySVE, MySVT, MeanN60, gammaS, MyI), Double)

				Dim N As New SPT_Record()

				MeanEs = CType(N.SetElasticityFromSPT(as_class, MeanN60, MyI), Double)

			End Sub


			Public Function Calculate_qt(ByRef MyQC As Double, ByRef myU2 As Double, Optional ByVal alpha As Double = 0.775) As Double

				' With the default alpha of 0.775 this is qc + 0.225·u2, e.g. qc 5 and u2 0.4 give
				' 5.09.
				Return MyQC + myU2 * (1 - alpha)

			End Function

			'fs' = fs(INPUT) - (u2T * Asb - u3T * Ast) / As1
			Public Function Calculate_ft(ByRef Myfs As Double, ByRef myU2 As Double, ByRef myU3 As Double, ByRef Asb As Double, ByRef Ast As Double, ByRef As1 As Double) As Double

				Return Myfs - (myU2 * Asb - myU3 * Ast) / As1

			End Function


			Public Function Calculate_Q_t(ByRef qt As Double, ByRef SigmaVoT As Double, ByRef SigmaVoEff As Double) As Double

				If SigmaVoEff > 0 Then
					' Example: qt 2000, total stress 100, effective stress 60 give (2000 − 100) /
					' 60 ≈ 31.7. A zero or negative effective stress yields 0 instead of dividing.
					Return (qt - SigmaVoT) / SigmaVoEff
				Else
					Return 0
				End If

			End Function

			Public Function Calculate_FratioPercent(ByRef MyFs As Double, ByRef myqt As Double, ByRef SigmaVoT As Double) As Double

				If SigmaVoT > 0 Then
					' Friction is normalized by net tip resistance, unlike Calculate_Rf, which
					' divides by qt alone. A result of 0 is turned into 0.01 by ProcessDataPoint
					' so the logarithm in CalculateIC is defined.
					Return MyFs / (myqt - SigmaVoT) * 100 'F_r
				Else
					Return 0
				End If

			End Function

			Public Function Calculate_Rf(ByRef Myfs As Double, ByRef qt As Double) As Double

				If qt > 0 Then
					Return Myfs / qt * 100 'Rf
				Else
					Return 0
				End If

			End Function

			Public Function CalculateIC(ByRef Qtn As Double, ByRef Fr As Double) As Double

				Try
					' Example: Qtn 10 and Fr 1 give √((3.47 − 1)² + 1.22²) = √7.589 ≈ 2.755, which
					' falls in zone 4. The exception branch returns −1 as a sentinel.
					Return CType(((3.47 - System.Math.Log10(Qtn)) ^ 2 + (System.Math.Log10(Fr) + 1.22) ^ 2) ^ (1 / 2), Double)
				Catch ex As Exception

					Return -1

				End Try


			End Function


			'based on Robertson (2009) "Interpretation of cone penetration sounding - 
			'a unified approach" (Can. Geotech. J., vol. 46(11), 2009)
			Public Function returnCPTsoilType(ByRef MyIC As Double, ByRef Qtn As Double, ByRef Fratio As Double) As Integer

				Dim myReturn As Integer = -1

				' The Ic bands set zones 2 to 7. The special zones are then tested in order 1, 8,
				' 9, and the first match overrides the band.
				If MyIC > 3.6 Then myReturn = 2
				If MyIC <= 3.6 And MyIC > 2.95 Then myReturn = 3
				If MyIC <= 2.95 And MyIC > 2.6 Then myReturn = 4
				If MyIC <= 2.6 And MyIC > 2.05 Then myReturn = 5
				If MyIC <= 2.05 And MyIC > 1.31 Then myReturn = 6
				If MyIC <= 1.31 Then myReturn = 7

				If CBool(BelongsToClass1Soil(Qtn, Fratio)) Then
					' MyIC is ByRef, so a zone 1 match also overwrites the caller's Ic with 1.0.
					MyIC = 1.0
					myReturn = 1
				Else
					If CBool(BelongsToClass8Soil(Qtn, Fratio)) Then

						myReturn = 8
					Else
						If CBool(BelongsToClass9Soil(Qtn, Fratio)) Then

							myReturn = 9

						End If
					End If
				End If

				Return myReturn

			End Function

			Public Function returnCPTsoilType(ByRef Qtn As Double, ByRef Fratio As Double) As Integer

				' Computes Ic from the same Qtn and Fratio and delegates to the three-argument
				' overload.
				Dim myReturn As Integer = -1
				Dim MyIC As Double = CalculateIC(Qtn, Fratio)

				myReturn = returnCPTsoilType(MyIC, Qtn, Fratio)

				Return myReturn

			End Function

			Public Function BelongsToClass1Soil(ByRef Qtn As Double, ByRef Fratio As Double)


				'Class1 curve
				'ellipse centred at (Fratio = 0.1, Qtn = 1) with semi-axes r (Fratio) and y (Qtn)

				If Fratio < 1.4 And Qtn < 10.5 Then

					Dim A As Double = Fratio - 0.1
					Dim B As Double = Qtn - 1

					Dim r As Double = 1.4 - 0.1
					Dim y As Double = CType(9.5, Double)
					' X is the ellipse's Qtn half-height at this Fratio. Example: Fratio 0.75
					' gives A/r = 0.5, X = 9.5 × √0.75 ≈ 8.23, so the point is zone 1 when Qtn ≤
					' 9.23.
					Dim X As Double = y * System.Math.Sqrt(1 - (A / r) ^ 2)

					If B <= X Then Return True 'belongs to Zone 1
				End If

				Return False

			End Function

			Public Function BelongsToClass8Soil(ByRef Qtn As Double, ByRef Fratio As Double)

				'Class 8 curves - top limit
				'x = Friction Ratio (%)
				'y = Qtn = (qt - σvo)/σvo' 

				If Fratio < 1.4 Or Qtn < 56.5 Then
				Else
					Dim a1() As Double = {CType(1.4, Double), CType(2.0, Double), CType(3.0, Double), CType(4.0, Double), CType(5.0, Double), CType(6.0, Double), CType(8.0, Double), CType(10.0, Double)}
					Dim b1() As Double = {CType(1000, Double), CType(400, Double), CType(160, Double), CType(91.0, Double), CType(72.5, Double), CType(65.0, Double), CType(58.5, Double), CType(56.5, Double)}

					Dim yoff As Double
					' The point must lie on or above the top-limit curve read at its Fratio. The
					' right-limit curve is then read at Qtn, and the point is zone 8 when Fratio
					' does not exceed it.
					If Find_VALatX(a1, b1, Fratio, yoff, 0) = True Then
						If Qtn >= (yoff) Then

							'Class 8 curves - right limit
							'x= Qtn
							'y = Friction Ratio

							Dim a0() As Double = {CType(1.4, Double), CType(3.85, Double), CType(4.0, Double), CType(4.37, Double), CType(4.65, Double), CType(4.75, Double)}
							Dim b0() As Double = {CType(24.0, Double), CType(103.0, Double), CType(120.0, Double), CType(200.0, Double), CType(400.0, Double), CType(1000.0, Double)}


							If Find_VALatX(b0, a0, Qtn, yoff, 0) = True Then

								If Fratio <= (yoff) Then

									Return True 'belongs to Zone 8

								End If
							End If
						End If
					End If
				End If


				Return False

			End Function

			Public Function BelongsToClass9Soil(ByRef Qtn As Double, ByRef Fratio As Double)


				'Class 9 curves - Bottom limit
				'x = Friction Ratio (%)
				'y = Qtn = (qt - σvo)/σvo' 


				If Fratio < 1.4 Or Qtn < 56.5 Then
				Else
					Dim a1() As Double = {CType(1.4, Double), CType(2.0, Double), CType(3.0, Double), CType(4.0, Double), CType(5.0, Double), CType(6.0, Double), CType(8.0, Double), CType(10.0, Double)}
					Dim b1() As Double = {CType(1000, Double), CType(400, Double), CType(160, Double), CType(91.0, Double), CType(72.5, Double), CType(65.0, Double), CType(58.5, Double), CType(56.5, Double)}

					Dim yoff As Double
					' Uses the same two curves as BelongsToClass8Soil but requires Fratio beyond
					' the right limit. Above the top curve, zones 8 and 9 therefore split at that
					' limit.
					If Find_VALatX(a1, b1, Fratio, yoff, 0) = True Then
						If Qtn >= (yoff) Then

							'Class 8 curves - right limit
							'x= Qtn
							'y = Friction Ratio

							Dim a0() As Double = {CType(1.4, Double), CType(3.85, Double), CType(4.0, Double), CType(4.37, Double), CType(4.65, Double), CType(4.75, Double)}
							Dim b0() As Double = {CType(24.0, Double), CType(103.0, Double), CType(120.0, Double), CType(200.0, Double), CType(400.0, Double), CType(1000.0, Double)}


							If Find_VALatX(b0, a0, Qtn, yoff, 0) = True Then

								If Fratio > (yoff) Then

									Return True 'belongs to Zone 9

								End If
							End If
						End If
					End If
				End If

				Return False

			End Function

			Public Function ReturnGeneralSoilType(ByRef MySBTn As Integer) As Integer

				'MODsoil/Project standards

				Dim myReturn As Integer = 0

				Select Case MySBTn
					' Zones 1–4 and 9 map to 1; zones 5–8 and any unmatched value, including −1,
					' map to 0.
					Case 1, 2, 3, 4
						myReturn = 1
					Case 5
						myReturn = 0
					Case 6
						myReturn = 0
					Case 7
						myReturn = 0
					Case 8
						myReturn = 0
					Case 9
						myReturn = 1

				End Select

				Return myReturn

			End Function

			Public Function Return_FrictionAngle_FHWA(ByRef qcByPa As Double, ByRef OptIsSand As Boolean) As Double


				Dim FricAngle_t() As Double
				Dim FricAngle_M() As Double

				ReDim FricAngle_t(0 To 5)
				ReDim FricAngle_M(0 To 5)

				FricAngle_t(0) = CType(0, Double)
				FricAngle_t(1) = CType(10, Double)
				FricAngle_t(2) = CType(20, Double)
				FricAngle_t(3) = CType(40, Double)
				FricAngle_t(4) = CType(120, Double)
				FricAngle_t(5) = CType(200, Double)


				FricAngle_M(0) = CType(0, Double)
				FricAngle_M(1) = CType(22.0, Double)
				FricAngle_M(2) = CType(30.0, Double)
				FricAngle_M(3) = CType(35.0, Double)
				FricAngle_M(4) = CType(40.0, Double)
				FricAngle_M(5) = CType(45.0, Double)


				Dim phiDeg As Double
				Dim myAngle As Double

				' Tip resistance over atmospheric pressure is looked up against friction angle in
				' degrees; a qcByPa of 40 reads 35 directly. Sand is capped at 40 degrees, and a
				' failed lookup returns Nothing, which is 0 for Double.
				If Find_VALatX(FricAngle_t, FricAngle_M, qcByPa, phiDeg, 0) Then
					myAngle = phiDeg
					If OptIsSand Then myAngle = System.Math.Min(myAngle, 40.0)
					Return myAngle
				End If

				Return Nothing

			End Function

			Public Function EstimateGammaSoil(ByRef Rf As Double, ByRef qt As Double, ByRef pa As Double, ByRef gammaw As Double) As Double

				'( 0.27 * log10(Rf) + 0.36 * log10(qt/pa) + 1.236) * gammaw

				Return (0.27 * System.Math.Log10(Rf) + 0.36 * System.Math.Log10(qt / pa) + 1.236) * gammaw

			End Function


			Public Function EstimateSu(ByRef qT As Double, ByRef sigmaV As Double, ByRef Nkt As Double) As Double

				Return (qT - sigmaV) / Nkt

			End Function


			Public Function EstimateSu(ByRef qT As Double, ByRef sigmaV As Double, ByRef Nkt As Double, ByRef SigmaVE As Double) As Double

				' SigmaVE cancels, so for nonzero SigmaVE this equals the three-argument overload.
				' Example: qT 1500, sigmaV 200, Nkt 14 give about 92.9.
				Return SigmaVE * (qT - sigmaV) / (SigmaVE * Nkt)

			End Function

			Public Function Estimate_FrictionMayne2006(ByRef qT As Double, ByRef svo As Double, ByRef svoeff As Double, ByRef satm As Double) As Double

				' Example: net resistance 1000 with effective stress and atmospheric pressure both
				' 100 gives 17.6 + 11 × log10(10) = 28.6 degrees.
				Dim myphi As Double = 17.6 + 11 * System.Math.Log10((qT - svo) / System.Math.Sqrt(svoeff * satm))

				Return myphi

			End Function

			Public Function EstimateSoilSensitivityIndex(ByRef Fr As Double) As Double


				Dim StVal As Double = 1

				If Fr > 0 Then
					' Example: Fr 3.5 gives St 2. Zero or negative Fr keeps the default of 1.
					StVal = CType(7 / Fr, Double)
				End If

				Return StVal

			End Function

		End Class

	End Module

End Namespace
