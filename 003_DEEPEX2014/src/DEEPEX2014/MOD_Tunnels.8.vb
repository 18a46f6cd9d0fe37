' Reports results for one tunnel instance and places loads on its geometry. Per-stage crack widths
' and water inflow are turned into two-dimensional string tables. Envelope functions scan the
' TunnelResults and JointResults collections for the largest or smallest values, either for one
' stage index MyN or for all stages. Train loads and internal line loads are positioned from the
' instance origin x, z and its lining data, and Move shifts that origin together with every model
' region. TunnelInstanceStageProperties holds the per-stage settings, converts units for the
' internal pressure and writes the settings to XML.
Imports System
Imports System.Math
Imports System.Xml
Imports DEEPEX2014.MOD_3D_Project.Project3D_Deep
Imports DEEPEX2014.MOD_SegmentalLining
Imports DEEPEX2014.MOD_TrainLoads
Imports DMP = DEEPEX2014.MOD_MSHEAR_Project
Imports DS = DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MOD_Tunnels

	Partial Public Class TunnelInstance
		' the instance is referred to section tag
		' Verificati in deep
		' associate tunnel and results

		Public Function GenerateCrackWidthTable(ByVal OptConvertTomm As Boolean, ByRef DS As DS.DesignSection, ByRef res As TunnelSegmentResults) As String(,)
			Try

				' The table has three rows (stage name, interior width, exterior width) and nst +
				' 2 columns, because column 0 holds the row labels. Its size comes from the upper
				' bound of crackEXT, so crackINT and the stage list must have at least as many
				' entries.
				Dim nst As Integer = res.crackEXT.GetUpperBound(0)
				Dim MyTABstring(2, nst + 1) As String
				MyTABstring(0, 0) = "Stage"
				Dim MyIDX As Integer = 0

				If OptConvertTomm Then
					' 'conversion factor for the crack width output (conversion factor is converting that value to mm)
					Dim cw As Double = 25.4
					' The default factor 25.4 is used when UnitSystem is 1 or less; otherwise the
					' factor is ConvDX * 1000.
					If DS.ProjectInfo.UnitSystem > 1 Then
						cw = DS.ProjectInfo.ConvDX * 1000
					End If
					MyTABstring(1, 0) = "Crack width INT (mm)"
					MyTABstring(2, 0) = "Crack width EXT (mm)"

					For i As Integer = 0 To nst
						MyIDX += 1
						MyTABstring(0, MyIDX) = DS.Staging(0).S(i).Name

						' For example, a value of 0.01 with the factor 25.4 gives 0.254, which is
						' stored as 0.25. The rounded Double is converted to a String when it is
						' assigned.
						MyTABstring(1, MyIDX) = Round(res.crackINT(i) * cw, 2)
						MyTABstring(2, MyIDX) = Round(res.crackEXT(i) * cw, 2)
					Next

				Else
					MyTABstring(1, 0) = "Crack width INT (" & DS.ProjectInfo.UnitD & ")"
					MyTABstring(2, 0) = "Crack width EXT (" & DS.ProjectInfo.UnitD & ")"

					' This branch loops up to GetNumberOfStages instead of nst and keeps the
					' project length unit, rounded to two more decimals than RoundDX.
					For i As Integer = 0 To DS.GetNumberOfStages
						MyIDX = MyIDX + 1
						MyTABstring(0, MyIDX) = DS.Staging(0).S(i).Name

						MyTABstring(1, MyIDX) = Round(res.crackINT(i), DS.ProjectInfo.RoundDX + 2)
						MyTABstring(2, MyIDX) = Round(res.crackEXT(i), DS.ProjectInfo.RoundDX + 2)
					Next
				End If

				Return MyTABstring
			Catch ex As Exception
				' Any exception, such as an index past the end of the crack arrays, returns
				' Nothing instead of a partial table, so callers must check for Nothing.
				Return Nothing
			End Try
		End Function
		''' <summary>
		''' Builds a two-row table of stage names and inflow values, where FlowRate(i) is scaled by
		''' a unit factor and rounded to MyROND decimals. It returns Nothing on any exception.
		''' </summary>
		Public Function GenerateWaterInflowTables(ByVal OptConvertTomm As Boolean, ByRef DS As DS.DesignSection, ByRef res As TunnelSegmentResults) As String(,)
			Try

				Dim nst As Integer = res.crackEXT.GetUpperBound(0)
				Dim MyTABstring(1, nst + 1) As String
				MyTABstring(0, 0) = "Stage"

				Dim MyIDX As Integer = 0
				Dim MyROND As Integer = 3
				Dim MyCONV As Double

				' inflow in gallons/min
				MyCONV = 0.005194787923821967
				MyTABstring(1, 0) = "Water inflow (gallons/min)"


				If DS.ProjectInfo.UnitSystem > 1 Then
					' 1/3600/24*1000*60 works out to about 0.6944, that is 60000 / 86400.
					MyCONV = 1.0R / 3600.0R / 24.0R * 1000 * 60
					MyTABstring(1, 0) = "Water inflow (lt/min)"

				End If

				' The first pass finds the largest scaled flow over all stages, so that the
				' per-day switch below applies to the whole column and not to single rows.
				Dim maxFlow As Double = 0.0R
				For i As Integer = 0 To DS.GetNumberOfStages
					maxFlow = Math.Max(maxFlow, Me.FlowRate(i) * MyCONV)
				Next
				' With 3 decimals, any flow below 0.001 would print as 0.000 in every stage, so
				' the table then shows the flow per day and the header switches from "min" to
				' "day".
				If maxFlow < 1 / (10.0R ^ MyROND) Then
					' 1440 is the number of minutes in a day. For example, 0.0005 lt/min becomes
					' 0.72 lt/day. Replace only changes the "min" inside the unit label.
					MyCONV = MyCONV * 1440.0R
					MyTABstring(1, 0) = MyTABstring(1, 0).Replace("min", "day")
				End If
				For i As Integer = 0 To DS.GetNumberOfStages
					MyIDX = MyIDX + 1
					Dim Flow As Double = Me.FlowRate(i) * MyCONV
					MyTABstring(0, MyIDX) = DS.Staging(0).S(i).Name
					MyTABstring(1, MyIDX) = Math.Round(Flow, MyROND)
				Next
				Return MyTABstring
			Catch ex As Exception
				Return Nothing

			End Try
		End Function
		''' <summary>
		''' The running value starts at 0, so the result is never negative and is 0 when
		''' TunnelResults is empty. The other Return overloads below follow the same pattern.
		''' </summary>
		Public Function ReturnMaxStressCheck() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(t.StressCheckMax, m)
			Next
			Return m
		End Function
		''' <summary>
		''' For one stage, both the MST and PST check arrays at index MyN go into the maximum.
		''' </summary>
		Public Function ReturnMaxStressCheck(ByRef MyN As Integer) As Double
			Dim m As Double
			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(t.StressCheckMaxMST(MyN), m)
				m = Math.Max(t.StressCheckMaxPST(MyN), m)
			Next
			Return m
		End Function
		''' <summary>
		''' Only segments whose sectionId is in iSEC are taken into account.
		''' </summary>
		Public Function ReturnMaxStressCheck(ByRef iSEC As List(Of Integer)) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				If iSEC.Contains(t.sectionId) Then
					m = Math.Max(t.StressCheckMax, m)
				End If
			Next
			Return m

		End Function

		''' <summary>
		''' Array_FindMax reduces each segment's StressCheckMaxV array to one value before it is
		''' compared across segments.
		''' </summary>
		Public Function ReturnMaxStressCheckShear() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Array_FindMax(t.StressCheckMaxV), m)
			Next
			Return m
		End Function
		Public Function ReturnMaxStressCheckShear(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(t.StressCheckMaxV(MyN), m)
			Next
			Return m
		End Function
		Public Function ReturnMaxMoment() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Array_FindMax(t.Mmax), m)
			Next
			Return m
		End Function
		Public Function ReturnMaxMoment(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(t.Mmax(MyN), m)
			Next
			Return m

		End Function
		''' <summary>
		''' Because m starts at 0 and only Math.Min is applied, the result is never positive. If
		''' every moment is positive, the result is 0.
		''' </summary>
		Public Function ReturnMinMoment() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Min(Array_FindMin(t.Mmin), m)
			Next
			Return m

		End Function
		Public Function ReturnMinMoment(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Min(t.Mmin(MyN), m)
			Next
			Return m

		End Function
		Public Function ReturnMinMext(ByRef MyN As Integer) As Double
			Dim m As Double = -1
			For Each t As TunnelSegmentResults In TunnelResults
				' l'expression deve verificare che non ci siano NULL nella struttura (cioe risultati presenti)
				If t.Mmax(MyN) <> 0 Or t.Mmin(MyN) <> 0 Then
					' m = -1 works as a "not yet set" marker: the first segment that has non-zero
					' moments at stage MyN sets m. If no segment has results, the method returns
					' -1.
					If m < 0 Then
						m = Array_FindMin(t.McapL, MyN)
					End If
					m = Math.Min(Array_FindMin(t.McapL, MyN), m)
				End If
			Next
			Return m

		End Function
		Public Function ReturnMinMint(ByRef MyN As Integer) As Double
			Dim m As Double = -1
			For Each t As TunnelSegmentResults In TunnelResults
				' l'expression deve verificare che non ci siano NULL nella struttura (cioe risultati presenti)
				If t.Mmax(MyN) <> 0 Or t.Mmin(MyN) <> 0 Then
					If m < 0 Then
						m = Array_FindMin(t.McapR, MyN)
					End If
					m = Math.Min(Array_FindMin(t.McapR, MyN), m)
				End If
			Next
			Return m

		End Function
		''' <summary>
		''' Takes the smallest value of both the bottom and top shear capacities, and only over
		''' segments with results at MyN. The -1 marker works as in ReturnMinMext.
		''' </summary>
		Public Function ReturnMinVcap(ByRef MyN As Integer) As Double
			Dim m As Double = -1
			For Each t As TunnelSegmentResults In TunnelResults
				' l'expression deve verificare che non ci siano NULL nella struttura (cioe risultati presenti)
				If t.Mmax(MyN) <> 0 Or t.Mmin(MyN) <> 0 Then
					If m < 0 Then
						m = Array_FindMin(t.VcapBOT, MyN)
						m = Math.Min(Array_FindMin(t.VcapTOP, MyN), m)
					End If
					m = Math.Min(Array_FindMin(t.VcapBOT, MyN), m)
					m = Math.Min(Array_FindMin(t.VcapTOP, MyN), m)

				End If
			Next
			Return m

		End Function
		Public Function ReturnMaxShear() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				' Qmin is read with the bounds of Qmax, so both arrays must be the same length.
				' Absolute values make negative shear count by its size.
				For j As Integer = 0 To t.Qmax.GetUpperBound(0)
					m = Math.Max(Math.Abs(t.Qmax(j)), m)
					m = Math.Max(Math.Abs(t.Qmin(j)), m)
				Next
			Next
			Return m
		End Function
		Public Function ReturnMaxShear(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Math.Abs(t.Qmax(MyN)), m)
				m = Math.Max(Math.Abs(t.Qmin(MyN)), m)
			Next
			Return m

		End Function
		Public Function ReturnMaxAxial() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				For i As Integer = 0 To t.Nmax.GetUpperBound(0)
					' Every stage index i calls the per-stage overload, which scans all segments
					' again. The result is the largest absolute Nmax or Nmin over all segments and
					' stages. ReturnMaxDX, ReturnMaxDy and ReturnMaxDtotal also take their stage
					' count from Nmax.
					m = Math.Max(ReturnMaxAxial(i), m)
				Next
			Next
			Return m

		End Function
		Public Function ReturnMaxAxial(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Math.Abs(t.Nmax(MyN)), m)
				m = Math.Max(Math.Abs(t.Nmin(MyN)), m)
			Next
			Return m

		End Function
		Public Function ReturnMaxDX() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				For i As Integer = 0 To t.Nmax.GetUpperBound(0)
					m = Math.Max(ReturnMaxDX(i), m)
				Next
			Next
			Return m

		End Function
		Public Function ReturnMaxDX(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Math.Abs(t.Dxmax(MyN)), m)
				m = Math.Max(Math.Abs(t.dxmin(MyN)), m)
			Next
			Return m

		End Function
		Public Function ReturnMaxDy() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				For i As Integer = 0 To t.Nmax.GetUpperBound(0)
					m = Math.Max(ReturnMaxDy(i), m)
				Next
			Next
			Return m

		End Function
		Public Function ReturnMaxDy(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				m = Math.Max(Math.Abs(t.Dymax(MyN)), m)
				m = Math.Max(Math.Abs(t.dymin(MyN)), m)
			Next
			Return m

		End Function
		Public Function ReturnMaxDtotal() As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				For i As Integer = 0 To t.Nmax.GetUpperBound(0)
					m = Math.Max(ReturnMaxDtotal(i), m)
				Next
			Next
			Return m

		End Function
		Public Function ReturnMaxDtotal(ByRef MyN As Integer) As Double
			Dim m As Double

			For Each t As TunnelSegmentResults In TunnelResults
				If t.dx IsNot Nothing Then
					For j As Integer = 0 To t.dx.GetUpperBound(0)
						' dx and dy are indexed as (point, stage), and the total is the length of
						' the displacement vector. For example, dx = 3 and dy = 4 give 5. Segments
						' whose dx is Nothing are skipped.
						m = Math.Max(m, Math.Sqrt(t.dx(j, MyN) ^ 2 + t.dy(j, MyN) ^ 2))
					Next
				End If
			Next
			Return m

		End Function

		''' <summary>
		''' Returns the largest MinReinfBurstingRadial over all joint results, or 0 when there are
		''' none.
		''' </summary>
		Public Function ReturnMinTBMreinf() As Double
			Dim m As Double = 0
			For Each be As SegmentalJointResultHolder In JointResults
				m = Math.Max(m, be.MinReinfBurstingRadial)
			Next
			Return m
		End Function
		''' <summary>
		''' Walks every joint, every gasket result in it and every bursting result in that, and
		''' keeps the largest AsReq. It returns 0 when nothing is found.
		''' </summary>
		Public Function ReturnMinSealBurstReinforcement() As Double
			Dim m As Double = 0
			For Each be As SegmentalJointResultHolder In JointResults
				For Each c As TunnelGasketResults In be.GasketResults
					For Each b As TunnelGaksetBurstingResults In c.BurstRes
						m = Math.Max(m, b.AsReq)
					Next
				Next
			Next
			Return m
		End Function

		Public Sub SetTrainActualPosition(ByRef P3 As Project3D_Deep)
			For Each t As TrainStageHolder In Me.Trains
				Me.SetTrainActualPosition(P3, t)
			Next
		End Sub
		''' <summary>
		''' Sets t.x and t.z for one train from the instance origin, the train's own offset and the
		''' section shape found by SectionTag.
		''' </summary>
		Public Sub SetTrainActualPosition(ByRef P3 As Project3D_Deep, ByRef t As TrainStageHolder)

			' suppone di avere la proiezione di z sotto la sezione e di trovare la intersezione con il controluce
			Dim MyST As TunnelSection = TunnelSection.ReturnBasedOnTag(SectionTag, P3.TunnelSections)
			Dim tz = z
			Dim tX = x
			' When xIsAbsolute is set, t.T.x replaces the instance x; otherwise it is added as an
			' offset.
			If t.T.xIsAbsolute Then
				tX = t.T.x
			Else
				tX += t.T.x
			End If
			t.x = tX
			Select Case MyST.SHAPE_TYPE
				Case TunnelSection.SHAPE_CIRCULAR
					' ottiene lo strato di replacement
					Dim mlINI As LiningSection
					Dim mlFIN As LiningSection = P3.Linings(MyST.LiningId_final)
					' MyRHH is the total equivalent thickness of the final lining, plus the
					' initial lining when the section has one.
					Dim MyRHH As Double = mlFIN.heq
					If MyST.HAS_INITIAL_PROP Then
						mlINI = P3.Linings(MyST.LiningId_Initial)
						MyRHH += mlINI.heq
					End If
					' z - r + MyRHH is the inner face of the lining at the lowest point of the
					' circle. A filler raises this by its total height.
					tz = z - MyST.r + MyRHH
					If MyST.HasTunnelFiller Then
						tz += MyST.TunnelFiller.HTOTAL
					Else
						' a parita di quota taglia offset da MyST.r
						Dim MyRR As Double = MyST.r - MyRHH
						Dim MyAmmo As Double = (x - tX) / MyRR
						Dim holder As Double = Math.Asin(MyAmmo)
						' With no filler, the train follows the inner circle of radius MyRR at its
						' horizontal offset. For example, r = 3 and MyRHH = 0.5 give MyRR = 2.5,
						' and an offset of 1.5 gives Asin(0.6), Cos = 0.8 and tz = z - 2.0.
						' Offsets larger than MyRR make Asin return NaN.
						tz = z - MyRR * Math.Cos(holder)
					End If
				' For horseshoe and oval sections, tz is not changed here, so it stays at z.
				Case TunnelSection.SHAPE_HORSESHOE, TunnelSection.SHAPE_OVAL
					' si assume la calotta ancora circolare e misurata dalla mezzeria

					If MyST.HasTunnelFiller Then

					End If
				Case TunnelSection.SHAPE_BOX
					Dim mlINI As LiningSection = P3.Linings(MyST.LiningId_base)
					tz = z + mlINI.heq
					' il bottom si prende l'heq SOLO dello strato finale
				Case TunnelSection.SHAPE_USER
					Dim mlFIN As LiningSection = P3.Linings(MyST.LiningId_final)
					' For user shapes, the final-lining thickness is multiplied by ConvDX before
					' it is added; the box case adds heq of the base lining unchanged.
					tz = z + mlFIN.heq * P3.GeneralInfo.ConvDX
			End Select

			' 1) Prendo la quota z e tramite intersezione con la sezione eseguta con intersezione il piano passante per passante per la quota
			' considera il caso delle strutture rettangolari !!!

			t.z = tz
			t.x = tX

		End Sub
		''' <summary>
		''' valMAX and valMIN keep their incoming values and are only widened, so the caller must
		''' initialise them. Each segment adds the values that ReturnMaxMinSurcharge leaves in vMIN
		''' and vMAX.
		''' </summary>
		Public Sub ReturnMaxQxABS(ByRef MyN As Integer, ByRef valMAX As Double, ByRef valMIN As Double)
			Dim vMIN As Double
			Dim vMAX As Double
			For Each t As TunnelSegmentResults In TunnelResults
				t.ReturnMaxMinSurcharge(MyN, vMIN, vMAX)
				valMAX = Math.Max(valMAX, vMAX)
				valMIN = Math.Min(valMIN, vMIN)
			Next

		End Sub
		Public Sub PositionTunnelInternalXloads()
			For Each n As TunnelInternalLoad In InternalLineLoads
				Me.PositionTunnelInternalXload(n)
			Next
		End Sub
		Public Sub PositionTunnelInternalXload(ByRef o As TunnelInternalLoad)
			' fa la intersezione del TunnelModelCut "Final" per calcolare il valore di X
			Dim SR As TunnelModelRegion
			Dim Xint() As Double, Yint() As Double
			' The region must have the exact description "final lining"; the first one found is
			' used.
			For Each m As TunnelModelRegion In Models
				If m.Description = "final lining" Then
					SR = m
					Exit For
				End If
			Next
			' Every Z of the load is set to the elevation z + OffsetFromCenterEL.
			ArraySetVal(o.MyL.Z, z + o.OffsetFromCenterEL)
			' A horizontal segment 10000 units to each side of x is intersected with the first cut
			' of that region. If there is no intersection, MyL.X is not changed.
			If Path_Segment_Intersect_List(SR.Cuts(0).pt, x - 10000, o.MyL.Z(0), x + 10000, o.MyL.Z(0), Xint, Yint) Then
				' PositionLeft picks the leftmost crossing; otherwise the rightmost is used.
				If o.PositionLeft Then
					o.MyL.X = Array_FindMin(Xint)
				Else
					o.MyL.X = Array_FindMax(Xint)
				End If
			End If
		End Sub

		''' <summary>
		''' The origin and all model regions move by the same amounts, which keeps the regions in
		''' place relative to x and z.
		''' </summary>
		Public Sub Move(ByRef DX As Double, ByRef DZ As Double)
			x += DX
			z += DZ
			For Each m As TunnelModelRegion In Models
				m.Move(DX, DZ)
			Next
		End Sub

	End Class
	Partial Public Class TunnelInstanceStageProperties
		Public MyN As Integer
		Public IsActive As Boolean = True
		Public hasPartialDeactivation As Boolean = False
		Public hasActivateContraction As Boolean = False
		Public InternalPressure As Double = 0
		Public SoilLossPercent As Double = 0
		'UI
		Public PercentDeactivation As Double = 100
		Public ModelArea As Integer
		Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean)
			' Only InternalPressure is converted here, by factor u.S, and it is rounded to u.rS
			' decimals when DoRound is set.
			InternalPressure *= u.S
			If DoRound Then InternalPressure = Math.Round(InternalPressure, u.rS)
		End Sub

		Public HasUserSpecifiedPermeability As Boolean
		Public Permeability As Double
		Public HasUserDefinedConsolidationTime As Boolean
		Public ConsolidationTime As Double
		Public TreatAsPermeable As Boolean
		Public DrawDownPercent As Double = 100

		''' <summary>
		''' Holds one of the three StiffnessAdjustment constants below.
		''' </summary>
		Public StiffnessAdjustmentMode As Integer
		Public Const StiffnessAdjustment_None As Integer = 0
		Public Const StiffnessAdjustment_User As Integer = 1
		Public Const StiffnessAdjustment_MuirWoodPrelim As Integer = 2

		Public UserStiffnessAdjust As Double = 1		'Adjust the final lining stiffness (if AAC deactivated)
		'Let you adjust the tunnel stiffness based on percentage of joints with respect to full model (default 35,6 or 6 joints)
		Public StiffnessJointsPercent As Double = 35.6
		Public Njoints As Integer = 6

		''' <summary>
		''' Writes one element named GENNAME with an ID attribute and one child element for each
		''' setting. Values are written with CStr, so the output depends on the current culture.
		''' </summary>
		Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "TunnelInstanceStageProperties")
			w.WriteStartElement(GENNAME)
			w.WriteAttributeString("ID", ID)
			w.WriteElementString("MyN", MyN)
			w.WriteElementString("IsActive", CStr(IsActive))
			w.WriteElementString("ModelArea", CStr(ModelArea))
			w.WriteElementString("hasActivateContraction", CStr(hasActivateContraction))
			w.WriteElementString("hasPartialDeactivation", CStr(hasPartialDeactivation))
			w.WriteElementString("InternalPressure", CStr(InternalPressure))
			w.WriteElementString("SoilLossPercent", CStr(SoilLossPercent))
			' PercentDeactivation is written under the tag "PercentActivation", and any reader
			' must use that tag.
			w.WriteElementString("PercentActivation", CStr(PercentDeactivation))

			w.WriteElementString("HasUserSpecifiedPermeability", CStr(HasUserSpecifiedPermeability))
			w.WriteElementString("Permeability", CStr(Permeability))
			w.WriteElementString("HasUserDefinedConsolidationTime", CStr(HasUserDefinedConsolidationTime))
			w.WriteElementString("ConsolidationTime", CStr(ConsolidationTime))
			w.WriteElementString("TreatAsPermeable", CStr(TreatAsPermeable))
			w.WriteElementString("DrawDownPercent", CStr(DrawDownPercent))

			w.WriteElementString("StiffnessAdjustmentMode", CStr(StiffnessAdjustmentMode))

			w.WriteElementString("Njoints", CStr(Njoints))
			w.WriteElementString("StiffnessJointsPercent", CStr(StiffnessJointsPercent))
			w.WriteElementString("UserStiffnessAdjust", CStr(UserStiffnessAdjust))


			w.WriteEndElement()
		End Sub
	End Class

End Module
End Namespace
