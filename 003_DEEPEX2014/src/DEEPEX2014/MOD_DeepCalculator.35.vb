' Rescales passive soil-spring values for wall friction, and resets spring values on one wall side
' by dividing by a factor. The first routine works on one spring for one stage. It derives a wall
' friction angle from the soil friction angle and the wall inclination. It then computes a
' frictionless Rankine Kp and a friction-dependent Kp using the method selected on the stage, and
' multiplies the spring's R and Sp by the ratio of the two passive stresses. Text echo and
' optional XML report lines are written only when the soil differs from the last one reported
' (tracked in iL) or at the last node.
Option Strict Off
Option Explicit On
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

	''' <summary>
	''' Results come back through ByRef parameters: SP.R and SP.Sp at index MyN are overwritten,
	''' tempECHO grows, and iL changes so the caller can pass it again for the next node. PSI and
	''' DLTA are in radians, as the degree conversions in the echo show.
	''' </summary>
	Public Sub Resist_ReCALC_WallFriction_SoilSpring(ByRef SP As ModMain.SoilSpring, ByRef MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallResults.WallResults, ByRef iL As Integer, ByRef i As Integer, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef Ax As Double, ByRef Ay As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef SideS As String, ByRef MySVE As Double, ByRef MySide As Integer, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
		Dim PSI, DLTA As Double
		Dim Kp_Rankine, Kp_Caquot As Double
		Dim WA, alpha3 As Double
		Dim R_Old, Sp_Old As Double

		PSI = SP.Fr(MyN) 'mFI
		R_Old = SP.R(MyN)
		Sp_Old = SP.Sp(MyN)
		alpha3 = 0
		' The wall angle comes from the right-side array when MySide is positive; a zero or
		' negative side uses the left-side array.
		WA = MyW.BR(i)
		If MySide <= 0 Then WA = MyW.BL(i)
		DLTA = Return_WallFriction(PSI, MyWinst, WA, alpha3, MyST.UseWallFRP, False)

		' Reporting happens once per run of one soil: when this spring's soil index differs from
		' iL, or at the last node i = Nd. Otherwise the same soil's lines would repeat at every
		' node.
		If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
			tempECHO = tempECHO & vbCrLf
			tempECHO = tempECHO & MySpaceS & "Soil type on " & SideS & " side for passive Soil: " & Soils(SP.SoilIndex(MyN)).Name & vbCrLf
			tempECHO = tempECHO & MySpaceS & vbTab & "Wall Friction: FR = " & Round(PSI * 180 / PI, 2) & vbCrLf
			tempECHO = tempECHO & MySpaceS & vbTab & "Wall Friction: DFR = " & Round(DLTA * 180 / PI, 2) & vbCrLf
			If OptRecordXML Then
                With MyXML
                    .Add_SimpleEqual("Passive pressure calculations at El. ", "", Round(MyW.RES.EL(i), 3), MyI.UnitL & " soil type: " & Soils(SP.SoilIndex(MyN)).Name)
                End With
            End If
		End If

		' Each case sets a pair: Kp_Rankine with zero wall friction and Kp_Caquot with friction
		' DLTA, whatever the method. The scaling below compares the two, so both come from the
		' same method.
		Select Case MyST.RESIST_KP_EQUATION_DFR
			Case 3
                Kp_Rankine = MODsoils.Lancellota_Kp(PSI, 0, 0, True, True, 0, 0)
                Kp_Caquot = MODsoils.Lancellota_Kp(PSI, 0, DLTA, True, True, Ax, Ay)
                ' In cases 1 to 3, wall inclination enters only through this adjustment of the
                ' friction Kp. The Rankine reference is not adjusted.
                If MyWinst.WallIsInclined Then
                    Dim mdm7 As New DEEPEX2014.MOD_DM7_Calcs.DM72_Calculations
                    Kp_Caquot = mdm7.Adjust_Kp_InclinedWall(Kp_Caquot, PSI, WA, True)
                End If
                If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
                    tempECHO = tempECHO & MySpaceS & vbTab & "Lancellota Method" & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "Rankine resisting Kp= " & Round(Kp_Rankine, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "Lancellota resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
                    If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.h.Rankine", Round(Kp_Rankine, 3), " ")
                            MODsoils.Lancellota_Kp(PSI, 0, DLTA, True, True, Ax, Ay, MyXML)
                            If MyWinst.WallIsInclined Then .Add_SimpleText("Kp adjusted for beta wall " & Round(WA * 180 / PI, 3) & "deg")
                        End With
                    End If
                End If
			Case 1
				Kp_Rankine = MODsoils.Kp_ButteeTable(0, 0, PSI, True, True)
				Kp_Caquot = MODsoils.Kp_ButteeTable(0, DLTA, PSI, True, True)
				If MyWinst.WallIsInclined Then
					Dim mdm7 As New DEEPEX2014.MOD_DM7_Calcs.DM72_Calculations
					Kp_Caquot = mdm7.Adjust_Kp_InclinedWall(Kp_Caquot, PSI, WA, True)
				End If
				If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
					tempECHO = tempECHO & MySpaceS & vbTab & "Buttee Table Method" & vbCrLf
					tempECHO = tempECHO & MySpaceS & vbTab & "Rankine resisting Kp= " & Round(Kp_Rankine, 3) & vbCrLf
					tempECHO = tempECHO & MySpaceS & vbTab & "Caquot-Kerisel table interpolate resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
					If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            .Add_SimpleEqual("K", "ph.Caquot", Round(Kp_Caquot, 3), " for zero surface inclination.")
                        End With
                    End If
				End If
			Case 2
				Kp_Rankine = MODsoils.Kp_CaquotKerisel(PSI, 0, 0, True, True) '---- Rankine passive (DELTA=0)
				Kp_Caquot = MODsoils.Kp_CaquotKerisel(PSI, DLTA, 0, True, True)
				If MyWinst.WallIsInclined Then
					Dim mdm7 As New DEEPEX2014.MOD_DM7_Calcs.DM72_Calculations
					Kp_Caquot = mdm7.Adjust_Kp_InclinedWall(Kp_Caquot, PSI, WA, True)
				End If
				If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
					tempECHO = tempECHO & MySpaceS & vbTab & "Caquot Kerisel Method" & vbCrLf
					tempECHO = tempECHO & MySpaceS & vbTab & "Rankine resisting  Kp= " & Round(Kp_Rankine, 3) & vbCrLf
					tempECHO = tempECHO & MySpaceS & vbTab & "Caquot-Kerisel equation resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
					If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            .Add_SimpleEqual("K", "ph.Caquot", Round(Kp_Caquot, 3), " For zero surface inclination.")
                            If MyWinst.WallIsInclined Then
                                .Add_SimpleText("Kp adjusted for beta wall " & Round(WA * 180 / PI, 3) & "deg")
                            End If
                        End With
                    End If
				End If
			Case 4 'EC7
                ' EC7 takes the wall angle as an argument. The Rankine reference uses a fixed PI/2
                ' angle with zero friction, while the friction value uses WA directly with no
                ' separate inclined-wall adjustment.
                Kp_Rankine = MODsoils.EC7_Kp(PSI, 0, PI / 2, 0, True, True)
                Kp_Caquot = MODsoils.EC7_Kp(PSI, 0, WA, DLTA, True, True)
                If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
                    tempECHO = tempECHO & MySpaceS & vbTab & "EC7 Analytical Method" & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "Rankine resisting  Kp= " & Round(Kp_Rankine, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "EC7 equation resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
                    If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            ' With XML on, the friction Kp is computed again with the same
                            ' arguments plus MyXML so its steps go into the report, and this
                            ' result replaces the earlier value.
                            Kp_Caquot = MODsoils.EC7_Kp(PSI, 0, WA, DLTA, True, True, MyXML)
                            .Add_SimpleEqual("K", "ph.EC7", Round(Kp_Caquot, 3), " ")
                            If MyWinst.WallIsInclined Then
                                .Add_SimpleText("Kp considers beta wall " & Round(WA * 180 / PI, 3) & "deg")
                            End If
                        End With
                    End If
                End If
			Case 5 'EC7 modified by Orr 2017
                Kp_Rankine = MODsoils.EC7_Kp_Orr(PSI, 0, PI / 2, 0, True, True)
                Kp_Caquot = MODsoils.EC7_Kp_Orr(PSI, 0, WA, DLTA, True, True)
                If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
                    tempECHO = tempECHO & MySpaceS & vbTab & "EC7 Analytical Method, modified by Orr, 2017" & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "Rankine resisting  Kp= " & Round(Kp_Rankine, 3) & vbCrLf
                    tempECHO = tempECHO & MySpaceS & vbTab & "EC7.Orr equation resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
                    If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            Kp_Caquot = MODsoils.EC7_Kp_Orr(PSI, 0, WA, DLTA, True, True, MyXML)
                            .Add_SimpleEqual("K", "ph.EC7.Orr", Round(Kp_Caquot, 3), " ")
                            If MyWinst.WallIsInclined Then
                                .Add_SimpleText("Kp considers beta wall " & Round(WA * 180 / PI, 3) & "deg")
                            End If
                        End With
                    End If
                End If
			Case 6
				' Closed-form Rankine passive coefficient. For PSI = 30 degrees, Sin = 0.5 and Kp
				' = 1.5 / 0.5 = 3.
				Kp_Rankine = (1 + Sin(PSI)) / (1 - Sin(PSI))
				Kp_Caquot = MODsoils.Coulomb_Kp_DAS(PSI, 0, WA, DLTA, True, True, 0, 0)
				If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
					tempECHO = tempECHO & MySpaceS & "Coulomb resisting passive method" & vbCrLf
					tempECHO = tempECHO & MySpaceS & "Rankine resisting Kp= " & Round(Kp_Rankine, 3) & vbCrLf
					tempECHO = tempECHO & MySpaceS & "Coulomb resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
                    If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            MODsoils.Coulomb_Kp(PSI, 0, WA, DLTA, True, True, 0, 0)
                        End With
                    End If
                End If
			Case Else
				Kp_Rankine = (1 + Sin(PSI)) / (1 - Sin(PSI))
				Kp_Caquot = MODsoils.Coulomb_Kp(PSI, 0, WA, DLTA, True, True, 0, 0)
				If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
					tempECHO = tempECHO & MySpaceS & "Coulomb resisting passive method" & vbCrLf
					tempECHO = tempECHO & MySpaceS & "Rankine resisting Kp= " & Round(Kp_Rankine, 3) & vbCrLf
					tempECHO = tempECHO & MySpaceS & "Coulomb resisting Kp= " & Round(Kp_Caquot, 3) & vbCrLf
                    If OptRecordXML Then
                        With MyXML
                            .Add_SimpleEqual("K", "p.Rankine", Round(Kp_Rankine, 3), " (zero surface inclination)")
                            MODsoils.Coulomb_Kp(PSI, 0, WA, DLTA, True, True, 0, 0)
                        End With
                    End If
                End If
		End Select

        Dim Kp_C_w As Double
        Kp_C_w = 0
        ' Adhesion is stored as a percentage. For example, adhesionPerSu = 50 gives Kp_C_w = 0.5,
        ' which enlarges the cohesion term by Sqrt(1.5). With UseWallKpC off, or no positive
        ' adhesion, the term is unchanged.
        If MyST.UseWallKpC Then
            If MyWinst.adhesionPerSu > 0 Then
                Kp_C_w = MyWinst.adhesionPerSu / 100.0
            End If
        End If
        Dim Shp_Caquot As Double
        ' Passive stress with friction is Kp times vertical stress MySVE plus the cohesion term 2c
        ' Sqrt(Kp(1 + Kp_C_w)). The next line uses the same form with the frictionless Kp.
        Shp_Caquot = Kp_Caquot * MySVE + 2 * SP.c(MyN) * Sqrt(Kp_Caquot * (1 + Kp_C_w))
        Dim Shp_Rank As Double
        Shp_Rank = Kp_Rankine * MySVE + 2 * SP.c(MyN) * Sqrt(Kp_Rankine * (1 + Kp_C_w))
        ' Scaling by the ratio of stresses, rather than of coefficients, keeps cohesion in the
        ' proportion. Example: Kp_Rankine = 3, Kp_Caquot = 5, MySVE = 100 and c = 0 give 500 / 300
        ' = 1.667, so R_Old = 300 becomes 500 and Sp scales the same way.
        If Shp_Rank > 0 Then
            Dim DkP_w As Double
            DkP_w = Shp_Caquot / Shp_Rank 'ratio between wall passive pressure and the Rankine passive pressure

            SP.R(MyN) = R_Old * DkP_w
            SP.Sp(MyN) = Sp_Old * DkP_w
        Else
            ' When the Rankine stress is zero or negative, the stress ratio is not used. The plain
            ' Kp ratio scales both values instead; for example, MySVE = 0 with c = 0 lands here.
            SP.R(MyN) = R_Old * Kp_Caquot / Kp_Rankine
            SP.Sp(MyN) = Sp_Old * Kp_Caquot / Kp_Rankine
        End If

        ' iL is advanced only here, together with the report, so later springs in the same soil
        ' skip reporting until the soil index changes.
        If SP.SoilIndex(MyN) <> iL Or i = MyW.Nd Then
			iL = SP.SoilIndex(MyN)
            If OptRecordXML Then
                With MyXML
                    .Add_SimpleText("Prorate passive pressures to account for wall friction (simplified approach):")
                    ' The report shows the new R as the old R times the friction stress over the
                    ' frictionless stress, the same ratio applied above.
                    .Add_FractionTwoByOneExtended(Mod_Math.GREEK_Sigma, "h.passive.El(" & Round(MyW.RES.EL(i), 3) & ")", Mod_Math.GREEK_Sigma, "h.wedge", "", Mod_Math.GREEK_Sigma, "p.h.with." & Mod_Math.GREEK_DELTA, "", Mod_Math.GREEK_Sigma, "p.h." & Mod_Math.GREEK_DELTA & "=0", "", Round(SP.R(MyN), 3), MyI.UnitS, Round(R_Old, 3), 1, 1, Round(Shp_Caquot, 3), 1, Round(Shp_Rank, 3))
                End With
            End If
		End If

	End Sub

	Public Sub Resist_KpDIV(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal MySide As Integer, ByVal m As Double)
		Dim j As Integer
		If MySide = -1 Then
			For j = 0 To MyW.Nd
				' Springs not active in stage MyN keep their existing R.
				If MyW.SpLI(j).IsActive(MyN) = True Then MyW.SpLI(j).R(MyN) = MyW.SpLI(j).Sp(MyN) / m
				If MyW.SpLJ(j).IsActive(MyN) = True Then MyW.SpLJ(j).R(MyN) = MyW.SpLJ(j).Sp(MyN) / m
			Next j
			' After the loop, the J spring at the last node is set to zero whether or not it was
			' active, overriding the value the loop gave it.
			MyW.SpLJ(MyW.Nd).R(MyN) = 0
		End If
		' The right side mirrors the left, using the SpRI and SpRJ arrays and zeroing SpRJ at the
		' last node.
		If MySide = 1 Then
			For j = 0 To MyW.Nd
				If MyW.SpRI(j).IsActive(MyN) = True Then MyW.SpRI(j).R(MyN) = MyW.SpRI(j).Sp(MyN) / m
				If MyW.SpRJ(j).IsActive(MyN) = True Then MyW.SpRJ(j).R(MyN) = MyW.SpRJ(j).Sp(MyN) / m
			Next j
			MyW.SpRJ(MyW.Nd).R(MyN) = 0
		End If

	End Sub

End Module
End Namespace
