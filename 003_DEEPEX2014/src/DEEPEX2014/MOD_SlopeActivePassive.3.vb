' Builds trial sliding surfaces between two x positions for the critical failure search, and keeps
' the one with the largest horizontal force. Each generator samples the ground at evenly spaced x
' values. It puts one end on the ground and the other at PTbase.Y, and the side flag decides
' which: zero or negative puts the ground end at XL. It then fills the interior as a circular arc,
' a straight wedge, a two-segment line or a straight-then-circular composite, keeps interior
' points below ground, and writes the points into the SurfaceLine passed in. The wrappers reset
' that SurfaceLine before they delegate, and ExamineSlidingSurfaceToExistingAutoActive keeps a
' trial only if its force beats the current best.
Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

	Partial Public Class CriticalFailureSearch
		Inherits MOD_SlopeStabl.SlidingSurface

		''' <summary>
		''' Resets S with its ground surface array and returns the result of the circular generator,
		''' which replaces S again itself.
		''' </summary>
		Public Function GenerateReasonableTrialCustomSurface(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef My_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			On Error GoTo ErrorHandler

			GenerateReasonableTrialCustomSurface = False


			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Nothing, Nothing, True)

			GenerateReasonableTrialCustomSurface = GenerateReasonableTrialSurface(MyN, DS, XL, XR, S, nP, My_Side, tempUserCode, MyB, MySoils, SLS, OptAllowTensionCrack, P3)

			Exit Function
ErrorHandler:
		End Function
		''' <summary>
		''' Builds a circular trial surface through the two endpoints, with the circle centre above
		''' the higher end. Any runtime error jumps to ErrorHandler, so the result stays False and S
		''' may be partly built.
		''' </summary>
		Public Function GenerateReasonableTrialSurface(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			On Error GoTo ErrorHandler
			GenerateReasonableTrialSurface = False
			' Both arrays run from 0 to nP, so nP segments join nP+1 points.
			Dim x() As Double = New Double(nP) {}, z() As Double = New Double(nP) {}
			Dim Xground() As Double, Zground() As Double
			Dim iBase As Integer

			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
			' The ground elevations are kept as Object, so arithmetic on y is late-bound.
			Dim y(nP) As Object
			Dim dx As Double = (XR - XL) / nP

			Dim i As Integer

			x(0) = XL
			For i = 1 To nP - 1
				x(i) = x(0) + i * (XR - XL) / nP
			Next i
			' The last point is set to XR directly rather than computed, so the end matches XR
			' exactly despite floating-point rounding.
			x(nP) = XR

			For i = 0 To nP
				y(i) = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, x(i), DS, P3)
			Next i
			' DR_Side <= 0 puts the ground-surface end at XL and the base end at XR, and any
			' positive value mirrors this.
			If DR_Side <= 0 Then
				z(0) = y(0)
				z(nP) = PTbase.Y
			Else
				z(0) = PTbase.Y
				z(nP) = y(nP)
			End If
			' The centre height sits a quarter of the end-height difference above the higher end,
			' for example ends at 0 and -6 give H = 1.5.
			Dim H As Double = Math.Max(z(0), z(nP)) + 0.25 * Math.Abs(z(0) - z(nP))
			' Solves (XL-Xc)²+(z0-H)² = (XR-Xc)²+(znP-H)² for Xc, so both ends lie on one circle.
			' With XL=0, XR=10, z0=0, znP=-6 and H=1.5, this gives Xc = 154/20 = 7.7.
			Dim Xc As Double = (Math.Pow(XR, 2.0#) - 2.0# * H * z(nP) + Math.Pow(z(nP), 2.0#) - Math.Pow(XL, 2.0#) + 2.0# * H * z(0) - Math.Pow(z(0), 2.0#)) / (2.0# * (XR - XL))
			' Continuing the example, Radius = sqrt(7.7²+1.5²) ≈ 7.845, and the XR end gives the
			' same value.
			Dim Radius As Double = Math.Sqrt(Math.Pow(Xc - XL, 2.0#) + Math.Pow(H - z(0), 2.0#))
			Dim myTC As Double = y(iBase) - y(0)

			For i = 1 To nP - 1
				' Takes the lower branch of the circle. In the example, x=5 gives z ≈ 1.5 - 7.365
				' = -5.865.
				z(i) = H - Math.Sqrt(Math.Pow(Radius, 2.0#) - Math.Pow(x(i) - Xc, 2))
			Next i

			myTC = Math.Max(5, myTC)
			' Any interior point at or above ground is dropped to myTC/nP below it, for example
			' 0.5 when nP is 10. One pass of the While is enough, since the new value is always
			' lower.
			For i = 1 To nP - 1
				While z(i) >= y(i)
					z(i) = y(i) - myTC / nP
				End While
			Next i
			Dim XintL As Double, ZintL As Double
			' Lowers the left point of each segment from 1-2 to (nP-2)-(nP-1) until that segment
			' no longer crosses the ground polyline. The endpoints and the two end segments are
			' never moved or tested here.
			For i = 2 To nP - 1
				While Path_Segment_Intersect_Array(Xground, Zground, x(i - 1), z(i - 1), x(i), z(i), XintL, ZintL) = True
					z(i - 1) = z(i - 1) - myTC / nP
				End While
			Next i

			' The tension-crack routine receives x and z before the SurfaceLine is built, so any
			' change it makes ends up in S.
			If OptAllowTensionCrack = True Then
				MOD_SlopeStabl.TensionCrack_AdjustSurface(x, z, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
			End If

			S.GenerateFromXYvalues(x, z, False, 0, 0)

			GenerateReasonableTrialSurface = True

			Exit Function
ErrorHandler:
		End Function
		''' <summary>
		''' Builds a straight wedge surface, but returns False if the ground cuts the result. The
		''' ground arrays come from SetGroundSurfaceArray and are used for that check.
		''' </summary>
		Public Function GenerateReasonableTrialCustomSurfacePassiveWedge(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef My_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			Dim Xground() As Double, Zground() As Double

			On Error GoTo ErrorHandler

			GenerateReasonableTrialCustomSurfacePassiveWedge = False


			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)

			GenerateReasonableTrialCustomSurfacePassiveWedge = GenerateReasonableTrialSurfaceWedge(MyN, DS, XL, XR, S, nP, My_Side, tempUserCode, MyB, MySoils, SLS, OptAllowTensionCrack, P3)

			' The wedge generator does not test for ground crossings itself, so that rejection is
			' done here.
			If SlidingSurfaceIntersectedByGround(S, Xground, Zground) = True Then
				GenerateReasonableTrialCustomSurfacePassiveWedge = False
			End If

			Exit Function
ErrorHandler:
		End Function
		''' <summary>
		''' Builds a straight trial line between the two endpoints. Only points that rise to or
		''' above the ground are pushed down, and there is no tension-crack step or ground-crossing
		''' test.
		''' </summary>
		Public Function GenerateReasonableTrialSurfaceWedge(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			On Error GoTo ErrorHandler
			GenerateReasonableTrialSurfaceWedge = False
			Dim x() As Double = New Double(nP) {}, z() As Double = New Double(nP) {}

			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Nothing, Nothing, True)
			Dim y(nP) As Object
			Dim dx As Double = (XR - XL) / nP

			Dim i As Integer

			x(0) = XL
			For i = 1 To nP - 1
				x(i) = x(0) + i * (XR - XL) / nP
			Next i
			x(nP) = XR

			For i = 0 To nP
				y(i) = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, x(i), DS, P3)
			Next i
			If DR_Side <= 0 Then
				z(0) = y(0)
				z(nP) = PTbase.Y
			Else
				z(0) = PTbase.Y
				z(nP) = y(nP)
			End If

			Dim slope As Double = (z(nP) - z(0)) / (x(nP) - x(0))
			Dim myWidth As Double = x(nP) - x(0)
			For i = 1 To nP - 1
				' This recomputes the same even spacing already set above.
				x(i) = x(0) + myWidth * i / nP

				z(i) = z(0) + slope * (x(i) - x(0))

				' One fixed drop of a tenth of the width, not repeated, so a 20-unit span puts
				' such a point 2 below the ground.
				If z(i) >= y(i) Then
					z(i) = y(i) - myWidth / 10
				End If
			Next i
			S.GenerateFromXYvalues(x, z, False, 0, 0)

			GenerateReasonableTrialSurfaceWedge = True

			Exit Function
ErrorHandler:
		End Function
		''' <summary>
		''' Builds a three-point surface: a ground end, a base end at PTbase.Y, and one bend point
		''' placed by Xratio horizontally and Yratio vertically.
		''' </summary>
		Public Function GenerateReasonableTrialSurfaceActiveBilinear(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef Xratio As Double, ByRef Yratio As Double, ByRef S As ModBorings.SurfaceLine, ByRef DR_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			On Error GoTo ErrorHandler
			GenerateReasonableTrialSurfaceActiveBilinear = False

			Dim nP As Integer = 2
			Dim x() As Double = New Double(nP) {}, z() As Double = New Double(nP) {}
			Dim Xground() As Double, Zground() As Double

			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
			Dim y(nP) As Object

			x(0) = XL
			y(0) = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, x(0), DS, P3)
			x(nP) = XR
			y(nP) = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, x(nP), DS, P3)

			If DR_Side <= 0 Then
				' surface is on right side
				z(0) = y(0)
				z(nP) = PTbase.Y

				' The bend height is measured up from the base toward the ground above XR. With
				' y(2)=0, z(2)=-6 and Yratio 0.8, z(1) = -6 + 6*0.2 = -4.8. With Xratio 0.5 over a
				' 10-unit span, x(1) = 5.
				z(1) = z(nP) + (y(nP) - z(nP)) * (1 - Yratio)
				x(1) = x(nP) - (XR - XL) * Xratio
			Else
				' surface is on left side
				z(0) = PTbase.Y
				z(nP) = y(nP)

				' This is the mirrored case: the bend is measured from the base at XL and offset
				' rightward from XL.
				z(1) = z(0) + (y(0) - z(0)) * (1 - Yratio)
				x(1) = x(0) + (XR - XL) * Xratio
			End If


			Dim li1 As Integer = 0
			Dim li2 As Integer = 1
			Dim XX As Double, ZZ As Double
			' If the first segment meets the ground only at its own ground end, comparing x to six
			' decimals, the surface is accepted at once and the tension-crack step is skipped.
			If Path_Segment_Intersect_Array(Xground, Zground, x(li1), z(li1), x(li2), z(li2), XX, ZZ) = True Then
				If Math.Round(XX, 6) = Math.Round(x(0), 6) Then
					GenerateReasonableTrialSurfaceActiveBilinear = True
					S.GenerateFromXYvalues(x, z, False, 0, 0)
					Exit Function
				End If
			End If
			li1 = 1
			li2 = 2
			' The same early accept applies to the second segment touching at its XR end.
			If Path_Segment_Intersect_Array(Xground, Zground, x(li1), z(li1), x(li2), z(li2), XX, ZZ) = True Then
				If Math.Round(XX, 6) = Math.Round(x(2), 6) Then
					GenerateReasonableTrialSurfaceActiveBilinear = True
					S.GenerateFromXYvalues(x, z, False, 0, 0)
					Exit Function
				End If
			End If

			' Every other layout, including those whose segments cross the ground elsewhere, goes
			' through the tension-crack step and is still returned as True.
			If OptAllowTensionCrack = True Then
				MOD_SlopeStabl.TensionCrack_AdjustSurface(x, z, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
			End If

			S.GenerateFromXYvalues(x, z, False, 0, 0)

			GenerateReasonableTrialSurfaceActiveBilinear = True

			Exit Function
ErrorHandler:
		End Function
		''' <summary>
		''' Resets S with its ground surface array and delegates to the composite generator, passing
		''' linearFraction through (default 0.7).
		''' </summary>
		Public Function GenerateReasonableTrialCompositeSurface(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef My_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef linearFraction As Double = 0.7) As Boolean
			On Error GoTo ErrorHandler

			GenerateReasonableTrialCompositeSurface = False

			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Nothing, Nothing, True)

			GenerateReasonableTrialCompositeSurface = GenerateReasonableTrialCompositeSurfaceCore(MyN, DS, XL, XR, S, nP, My_Side, tempUserCode, MyB, MySoils, SLS, OptAllowTensionCrack, P3, linearFraction)

			Exit Function

ErrorHandler:
		End Function
		''' <summary>
		''' Builds the same circle as the circular generator, but replaces the points from index 0
		''' up to a junction with a straight line from z(0) to the circle height at the junction.
		''' </summary>
		Public Function GenerateReasonableTrialCompositeSurfaceCore(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef XL As Double, ByRef XR As Double, ByRef S As ModBorings.SurfaceLine, ByRef nP As Integer, ByRef DR_Side As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SLS As MOD_SlopeStabl.SlopeSearch, ByRef OptAllowTensionCrack As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional ByRef linearFraction As Double = 0.7) As Boolean
			On Error GoTo ErrorHandler
			GenerateReasonableTrialCompositeSurfaceCore = False
			Dim x() As Double = New Double(nP) {}, z() As Double = New Double(nP) {}
			Dim Xground() As Double, Zground() As Double
			Dim iBase As Integer

			S = New ModBorings.SurfaceLine
			S.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
			Dim y(nP) As Object
			Dim dx As Double = (XR - XL) / nP

			Dim i As Integer

			x(0) = XL
			For i = 1 To nP - 1
				x(i) = x(0) + i * (XR - XL) / nP
			Next i
			x(nP) = XR

			For i = 0 To nP
				y(i) = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, x(i), DS, P3)
			Next i
			If DR_Side <= 0 Then
				z(0) = y(0)
				z(nP) = PTbase.Y
			Else
				z(0) = PTbase.Y
				z(nP) = y(nP)
			End If
			Dim H As Double = Math.Max(z(0), z(nP)) + 0.25 * Math.Abs(z(0) - z(nP))
			Dim Xc As Double = (Math.Pow(XR, 2.0#) - 2.0# * H * z(nP) + Math.Pow(z(nP), 2.0#) - Math.Pow(XL, 2.0#) + 2.0# * H * z(0) - Math.Pow(z(0), 2.0#)) / (2.0# * (XR - XL))
			Dim Radius As Double = Math.Sqrt(Math.Pow(Xc - XL, 2.0#) + Math.Pow(H - z(0), 2.0#))

			' flatten first part of surface
			Dim ignoreFraction As Integer = CInt(nP * linearFraction)
			' The junction index is clamped to 1..nP-1, so it is always interior when nP >= 2. For
			' nP=10 and 0.7, CInt gives 7. CInt rounds halves to even, so 2.5 gives 2.
			ignoreFraction = Math.Max(1, Math.Min(ignoreFraction, nP - 1))
			Dim Zjunction As Double
			' After the clamp, the Else branch is reached only when nP is below 2.
			If ignoreFraction > 0 And ignoreFraction < nP Then
				Zjunction = H - Math.Sqrt(Math.Pow(Radius, 2.0#) - Math.Pow(x(ignoreFraction) - Xc, 2))
			Else
				Zjunction = (z(0) + z(nP)) / 2
			End If
			Dim myTC As Double = y(iBase) - y(0)
			For i = 1 To nP - 1
				' The straight part always starts at index 0, the XL end, whichever end lies on
				' the ground. With the junction at 7, points 1 to 7 are spread evenly in height
				' toward Zjunction.
				If i <= ignoreFraction Then
					' flat line
					Dim fi As Double = i / ignoreFraction
					z(i) = z(0) + fi * (Zjunction - z(0))
				Else
					' circles
					z(i) = H - Math.Sqrt(Math.Pow(Radius, 2.0#) - Math.Pow(x(i) - Xc, 2))
				End If
			Next i
			' reset the junction point value
			If ignoreFraction > 0 And ignoreFraction < nP Then
				' This sets the junction exactly to the circle value, removing any rounding left
				' by the interpolation at fi = 1.
				z(ignoreFraction) = Zjunction
			End If

			' As in the circular generator, iBase is 0, so myTC is 5 and each step down is 5/nP.
			myTC = Math.Max(5, myTC)
			For i = 1 To nP - 1
				While z(i) >= y(i)
					z(i) = y(i) - myTC / nP
				End While
			Next i
			Dim XintL As Double, ZintL As Double
			For i = 2 To nP - 1
				While Path_Segment_Intersect_Array(Xground, Zground, x(i - 1), z(i - 1), x(i), z(i), XintL, ZintL) = True
					z(i - 1) = z(i - 1) - myTC / nP
				End While
			Next i

			If OptAllowTensionCrack = True Then
				MOD_SlopeStabl.TensionCrack_AdjustSurface(x, z, DS, tempUserCode, MyB, MyN, MySoils, SLS, DR_Side, DS.UseCustomLineMode, False, P3)
			End If

			S.GenerateFromXYvalues(x, z, False, 0, 0)

			GenerateReasonableTrialCompositeSurfaceCore = True

			Exit Function
ErrorHandler:
		End Function

		''' <summary>
		''' Reshapes CustomSL2 around the points where it crosses the ground inside its span, and
		''' resizes the caller's counters and arrays to match. The return value is never set, so
		''' results come back only through the ByRef arguments.
		''' </summary>
		Public Function ExamineSurfaceInteresections(ByRef CustomSL2 As ModBorings.SurfaceLine, ByRef Xground() As Double, ByRef Zground() As Double, ByRef nP1 As Integer, ByRef DXi() As Double, ByRef DYi() As Double, ByRef RS_Side As Integer, ByRef iP As Integer) As Object
			Dim interPTs As New List(Of ModMain.Dpoint)
			Dim internalSurface As New List(Of Integer)

			interPTs = CustomSL2.InternalPointsIntersect(Xground, Zground, internalSurface)

			If interPTs.Count > 0 Then
				CustomSL2.AdjustLineForInternalIntersectionPoints(interPTs, internalSurface, RS_Side, DXi, DYi)
				' adjust the counter for the other wise functioning code
				nP1 = CustomSL2.PT.GetUpperBound(0)
				' iP is clamped to 0..nP1, so a caller's index stays valid after the line shrinks.
				iP = Math.Max(iP, 0)
				iP = Math.Min(iP, nP1)

				' ReDim Preserve keeps the existing values and only grows or trims DXi and DYi to
				' the new upper bound.
				ReDim Preserve DXi(nP1)
				ReDim Preserve DYi(nP1)
			End If
		End Function



		''' <summary>
		''' Generates one trial surface between xsl1 and xsr1 and computes its horizontal force. It
		''' returns True, and moves the surface into CustomSL1, only if that force exceeds tempFS1.
		''' Tension cracks are always disabled for these trials.
		''' </summary>
		Public Function ExamineSlidingSurfaceToExistingAutoActive(ByRef MyN As Integer, ByRef tempFS1 As Double, ByRef CustomSL1 As ModBorings.SurfaceLine, ByRef xsl1 As Double, ByRef xsr1 As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef SL As MOD_SlopeStabl.SlopeSearch, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef SLPt As MOD_SlopeStabl.SlopePoint, ByRef rc As Double, ByRef PwedgeLT As ModMain.Dpoint, ByRef PwedgeRT As ModMain.Dpoint, ByRef AngleACT As Double, ByRef AnglePAS As Double, ByRef NailsAreIntersectedB As Boolean, ByRef RPTL As ModMain.Dpoint, ByRef UseRPTL As Boolean, ByRef ForceIsOnLeftB As Boolean, ByRef tempFX2 As Double, ByRef OptUseEQK As Boolean, ByRef OptUseBilinearInitial As Boolean, ByRef OptIncludeWaterOnSidesB As Boolean, ByRef OptIs3D As Boolean, ByRef MyWidth3D As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
			ExamineSlidingSurfaceToExistingAutoActive = False
			Dim CustomSL2 As New ModBorings.SurfaceLine
			Dim SVE3Dsign As Double = 1 - RC_Side
			Dim FX2 As Double = tempFS1

			Dim GenWedgeOK As Boolean

			Dim fraction As Double
			' A circular arc with SL.AUTO_nP segments is the default, and OptUseBilinearInitial
			' switches to a three-point bilinear start.
			If OptUseBilinearInitial = False Then
				GenWedgeOK = GenerateReasonableTrialCustomSurface(MyN, DS, xsl1, xsr1, CustomSL2, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, False, P3)
			Else
				' bilinear custom passive surface
				fraction = 0.5
				' The bend sits at mid-span horizontally, and 0.8 as Yratio places it one fifth of
				' the way from the base up toward the ground.
				Dim expoFraction As Double = 0.8
				GenWedgeOK = GenerateReasonableTrialSurfaceActiveBilinear(MyN, DS, xsl1, xsr1, fraction, expoFraction, CustomSL2, DR_Side, tempUserCode, MyB, MySoils, SL, False, P3)
			End If
			If GenWedgeOK = True Then

				' This force is computed only for surfaces that were generated without a runtime
				' error.
				Dim FX3 As Double = CustomSurface_HorizontalForce(ForceIsOnLeftB, True, 0.0#, MyN, DS, tempUserCode, MyB, MySoils, SL, SLPt, rc, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, CustomSL2, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0#, 0.0#, 0.0#, OptIncludeWaterOnSidesB, True, OptIs3D, MyWidth3D, UseSVE3DLimit, SVE3Dmax, SVE3Dsign, IncludeNailsInRes, P3)
				' tempFX2 returns the force of every evaluated trial, even one that does not beat
				' the current best.
				tempFX2 = FX3
				' Strictly greater is required, so a trial with equal force leaves CustomSL1
				' unchanged.
				If FX3 > FX2 Then
					ExamineSlidingSurfaceToExistingAutoActive = True
					CustomSL2.Copy(CustomSL2, CustomSL1)
				End If
			End If
		End Function
	End Class

End Module
End Namespace
