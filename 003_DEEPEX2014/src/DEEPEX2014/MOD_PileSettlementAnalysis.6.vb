' Computes the geotechnical capacities of a helical pile for result slot MyN and records each step
' in the MyXL report. The method first prepares the stress points in STRP from the soils, then
' from the chosen SPT record and CPT log, then sets shaft diameters and design shear on them. It
' then derives shaft and cylinder-body resistances from STRP. These are combined with plate and
' tip capacities that must already be stored in HP.MyPlates and HRES.MyTipPlate at index MyN.
' Ultimate and design values are built for compression and tension in two modes, individual-plate
' and cylinder, and the smaller one in each case becomes the governing result in HRES. When the
' code defines AASHTO terms, phi factors replace the division by FS_Shaft for the design values.
Imports MathNet.Numerics
Imports Point = System.Drawing.Point

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' MyN indexes every HRES result array and each plate's capacity arrays. FS_Shaft turns
        ''' ultimate shaft and cylinder resistances into design values. FS_Bearing is only a
        ''' fallback for the implied factor of safety when the design capacity is not positive.
        ''' </summary>
        Public Sub SetAllStressPoints(ByRef p3 As Project3D_Deep, ByVal MyN As Integer, ByVal MyB As Boring, ByVal nF As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseSoilBonds As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef STRP As StressPoint, ByVal FS_Shaft As Double, ByVal FS_Bearing As Double, ByRef MyXL As MyXML_Result, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByVal OptionLimitSVEtoTopOfPile As Boolean, Optional IsExaminingTorque As Boolean = False)
            ' Starts true and becomes false below only when the pile has exactly one plate. It
            ' gates the cylinder report lines and the AASHTO single-plate override.
            Dim IsCylinder As Boolean = True

            'Set up basic properties for the stress points:
            Me.SetStressPointBasicProperties(MyN, MyB, nF, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, True, HP, HRES, OptionLimitSVEtoTopOfPile, OptpasfromFEM, HP.AnglePlan, p3)
            '
            Dim indexSPTrec As Integer = -1
            ' SPT adjustments need a non-empty record list and a non-negative SPTindex.
            ' indexSPTrec takes DS.SPTindex whenever those hold, even if the index is past the end
            ' of the list. It is passed on to SetStressPointSHeffect.
            If (p3.SPT_Records IsNot Nothing) Then
                If (p3.SPT_Records.Count > 0) AndAlso (DS.SPTindex >= 0) Then
                    '
                    indexSPTrec = DS.SPTindex
                    ' An index beyond the last record skips the SPT adjustment without raising an
                    ' error.
                    If (DS.SPTindex <= p3.SPT_Records.Count - 1) Then
                        Me.AdjustStressPointsFromSPTrecord(MyN, DS, p3.SPT_Records(DS.SPTindex), tempUserCode, STRP, DS.Soil_Equation.SoilFrictionFromSPT(), HA, HP, HRES, p3)
                    End If
                    '
                    If (DS.SPTindex <= p3.SPT_Records.Count - 1) Then
                        ' Lateral analysis parameters come from the same SPT record, after the
                        ' stress points have been adjusted from it.
                        Me.AdjustStressPointsLateralAnalysisParameters(MyN, DS, p3.SPT_Records(DS.SPTindex), STRP, HA)
                    End If
                End If
            End If
            '
            Dim indexCPTlog As Integer = -1
            ' The CPT log is applied after the SPT record, and only for an index inside the list.
            ' Like the SPT step, it passes the SPT friction equation from DS.Soil_Equation.
            If (DS.CPTindex >= 0) AndAlso (p3.CPTlogs IsNot Nothing) Then
                If DS.CPTindex <= p3.CPTlogs.Count - 1 Then
                    Me.AdjustStressPointsFromCPTlog(MyN, DS, p3.CPTlogs(DS.CPTindex), tempUserCode, STRP, DS.Soil_Equation.SoilFrictionFromSPT, HP, HA, p3)
                End If
                '
            End If
            '
            Me.SetStressPointSHeffect(MyN, MyB, MySoils, tempUserCode, DS, UseSoilBonds, UseCustomLineMode, UseSlopeCodeB, tempECHO, STRP, True, indexSPTrec, HP, HA, p3.NonHelicalSections, p3)
            ' Shaft diameters and design shear are written into STRP before any resistance is
            ' computed. Return_ShaftGEO and Return_CylinderGEO below read that same STRP.
            Me.Set_Dshaft_AtStressPoints(STRP, p3.HelicalAnchors(HP.Index), DS, HP)
            Me.SetStressPointDesignShear(MyN, STRP, UseSoilBonds, DS, HA, tempECHO, p3.HelicalAnchors(HP.Index), MyXL, HP)
            ' This step runs only for torque checks, after the design shear has been set.
            If IsExaminingTorque Then
                Me.SetZeroShearStressHelicalsAboveGroutPlate(MyN, STRP, HP)
            End If
            '
            If HP.MyPlates.GetUpperBound(0) = 0 Then
                ' GetUpperBound(0) = 0 means the plate array holds a single element.
                IsCylinder = False
            End If
            '
            'Calculate shaft resistance for plate mode design:
            HRES.FXshaftGEO_ULT(MyN) = Me.Return_ShaftGEO(p3.HelicalAnchors(HP.Index), DS, STRP, HP)
            '
            'Calculate shaft resistance for cylinder mode design:
            Dim topElevPlate As Integer = HP.MyPlates.GetUpperBound(0)
            ' Straight-line distance in the X–Z plane from the highest-index plate to stress point
            ' 0. For example, a top plate at X=0, Z=-10 with STRP(0) at X=0, Z=-2 gives 8.
            Dim HeadPlateL As Double = Math.Sqrt((HP.MyPlates(topElevPlate).X - STRP.X(0)) ^ 2 + (HP.MyPlates(topElevPlate).Z - STRP.Z(0)) ^ 2)
            ' This is the same shaft routine, but it is given HeadPlateL as a length, so plate
            ' mode and cylinder mode can get different shaft resistances.
            HRES.FXshaftCylinderGEO_ULT(MyN) = Me.Return_ShaftGEO(p3.HelicalAnchors(HP.Index), DS, STRP, HP, HeadPlateL)
            '
            If HA.IncludeShaftFriction = False Then
                ' Only the ultimate shaft values are cleared. The design and tension shaft values
                ' below are derived from them, so they, and every sum that includes them, also
                ' lose the shaft term.
                HRES.FXshaftGEO_ULT(MyN) = 0.0
                HRES.FXshaftCylinderGEO_ULT(MyN) = 0.0
                MyXL.Add_SimpleText("Analysis does not include shaft friction-adhesion. Resistances set to zero:")
            End If
            '
            MyXL.Add_SimpleEqual("R", "GEO.SHAFT_PL.ULT", Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for plate mode)")
            If IsCylinder Then
                MyXL.Add_SimpleEqual("L", "CYL.1", Math.Round(HeadPlateL, 3) & DS.ProjectInfo.UnitL, " length from tip to top plate for shaft resistance in cylinder mode.")
                MyXL.Add_SimpleEqual("R", "GEO.SHAFT_CYL.ULT", Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Shaft resistance for cylinder mode)")
            End If
            '
            'Calculate geotechnical cylinder capacities:
            HRES.FXcylinderGEO_ULT(MyN) = Me.Return_CylinderGEO(p3.HelicalAnchors(HP.Index), DS, STRP, HP)
            If IsCylinder Then
                MyXL.Add_SimpleEqual("R", "GEO.CYL.ULT", Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " (Cylinder body ultimate geotechnical strength)")
            End If
            '
            'Design value:
            HRES.FXcylinderGEO(MyN) = HRES.FXcylinderGEO_ULT(MyN) / FS_Shaft
            If IsCylinder Then
                MyXL.Add_TwoParameterFractionExtended("R", "GEO.CYL.DES", "R", "GEO.CYL.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXcylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))
            End If
            ' The tension cylinder body starts equal to the compression design value. Only the
            ' AASHTO branch gives it a separate factor.
            HRES.FXcylinderGEO_Tension(MyN) = HRES.FXcylinderGEO(MyN)
            '
            'Set shaft from individual plate mode:
            HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) / FS_Shaft
            ' The plate-mode design shaft line is written regardless of the plate count.
            MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT.DES", "R", "GEO.SHAFT.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))
            '
            'Set shaft from cylinder mode:
            HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN) / FS_Shaft
            If IsCylinder Then
                MyXL.Add_TwoParameterFractionExtended("R", "GEO.SHAFT_CYL.DES", "R", "GEO.SHAFT_CYL.ULT", "", "FS", "SHAFT.GEO", "", Math.Round(HRES.FXshaftCylinderGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), 1.0, 1.0, Math.Round(FS_Shaft, 3))
            End If
            ' Tension shaft design values are plain copies of the compression ones at this point.
            HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO(MyN)
            HRES.FXshaftCylinderGEOtension(MyN) = HRES.FXshaftCylinderGEO(MyN)
            '
            Dim indexPlateTop As Integer = HP.MyPlates.GetUpperBound(0)
            'Set cylinder method values for design capacity:
            HRES.FXcylinderMethod(MyN) = HRES.FXcylinderGEO(MyN) + HP.MyPlates(0).CAPGEO(MyN) + HRES.FXshaftCylinderGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
            If IsCylinder Then
                MyXL.Add_SimpleText("Calculate design cylinder strength mode in compression:")
                MyXL.Add_FourParameterAdd("R", "GEO.CYLINDER.DES", "R", "GEO.CYL.DES", "", "+", "Q", "PL.1.DES", "", "+", "R", "GEO.SHAFT_CYL.DES", "", "+", "Q", "TIP.DES", "", Math.Round(HRES.FXcylinderGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HP.MyPlates(0).CAPGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftCylinderGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXcylinderMethod(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            '
            'Set cylinder method values for ultimate capacity:
            HRES.FXcylinderMethod_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HP.MyPlates(0).CAPGEOULT(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
            If IsCylinder Then
                MyXL.Add_SimpleText("Calculate ultimate cylinder strength mode in compression:")
                MyXL.Add_FourParameterAdd("R", "GEO.CYLINDER.ULT", "R", "GEO.CYL.ULT", "", "+", "Q", "PL.1.ULT", "", "+", "R", "GEO.SHAFT_CYL.ULT", "", "+", "Q", "TIP.ULT", "", Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HP.MyPlates(0).CAPGEOULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXcylinderMethod_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            '
            HRES.FXcylinderMethod_Tension(MyN) = HRES.FXcylinderGEO(MyN) + HP.MyPlates(indexPlateTop).CAPGEO_TENS(MyN) + HRES.FXshaftCylinderGEOtension(MyN)
            If IsCylinder Then
                MyXL.Add_SimpleText("Calculate design cylinder strength mode in tension:")
                ' The tension cylinder sum built just above uses the top plate's tension capacity
                ' and has no tip term. Report labels number plates from 1, hence indexPlateTop +
                ' 1.
                MyXL.Add_ThreeParameterAdd("R", "GEO.CYLINDER.DES.T", "R", "GEO.CYL.DES", "", "+", "Q", "PL." & indexPlateTop + 1 & ".DES.T", "", "+", "R", "GEO.SHAFT_CYL.DES", "", Math.Round(HRES.FXcylinderGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HP.MyPlates(indexPlateTop).CAPGEO_TENS(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftCylinderGEOtension(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXcylinderMethod_Tension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            '
            HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXcylinderGEO_ULT(MyN) + HP.MyPlates(indexPlateTop).CAPGEOULT_TENS(MyN) + HRES.FXshaftCylinderGEO_ULT(MyN)
            If IsCylinder Then
                MyXL.Add_SimpleText("Calculate ultimate cylinder strength mode in tension:")
                ' The ultimate tension cylinder sum pairs the ultimate body and shaft with the top
                ' plate's ultimate tension capacity.
                MyXL.Add_ThreeParameterAdd("R", "GEO.CYLINDER.ULT.T", "R", "GEO.CYL.ULT", "", "+", "Q", "PL." & indexPlateTop + 1 & ".ULT.T", "", "+", "R", "GEO.SHAFT_CYL.ULT", "", Math.Round(HRES.FXcylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HP.MyPlates(indexPlateTop).CAPGEOULT_TENS(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftCylinderGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXcylinderMethod_Tension_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            '
            MyXL.Add_SimpleText("Calculate individual plate failure mode capacities:")
            Dim maxIndexPL As Integer
            Dim i As Integer = 0
            Dim sumPLATES As Double = 0.0
            Dim sumPLATESult As Double = 0.0
            Dim sumPLATEStension As Double = 0.0
            Dim sumPLATESult_tension As Double = 0.0
            maxIndexPL = HP.MyPlates.GetUpperBound(0)
            ' One pass over every plate accumulates all four totals: design and ultimate, in
            ' compression and tension. The report loops below only print values and do not re-sum
            ' them. For example, plates of 40 and 35 give sumPLATES = 75.
            For i = 0 To maxIndexPL
                sumPLATES += HP.MyPlates(i).CAPGEO(MyN)
                sumPLATESult += HP.MyPlates(i).CAPGEOULT(MyN)
                sumPLATEStension += HP.MyPlates(i).CAPGEO_TENS(MyN)
                sumPLATESult_tension += HP.MyPlates(i).CAPGEOULT_TENS(MyN)
            Next i
            MyXL.Add_SimpleText("Calculate design capacities for all plates in compression:")
            maxIndexPL = HP.MyPlates.GetUpperBound(0)
            For i = 0 To maxIndexPL
                ' Plate labels are 1-based, so plate index 0 is reported as PL.1.
                MyXL.Add_SimpleEqual("Design plate capacity Q", "PL." & i + 1 & ".DES", Math.Round(HP.MyPlates(i).CAPGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Next i
            MyXL.Add_SimpleEqual("Sum for all plates: Q", "PLATES.DES", Math.Round(sumPLATES, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            ' Individual-plate compression capacity is every plate plus the plate-mode shaft plus
            ' the tip, e.g. 75 + 60 + 5 = 140.
            HRES.FXindividualPlate(MyN) = sumPLATES + HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
            MyXL.Add_SimpleText("Design capacity for individual failure mode in compression:")
            MyXL.Add_ThreeParameterAdd("R", "PLATE-MODE.DES", "Q", "PLATES.DES", "", "+", "R", "GEO.SHAFT.DES", "", "+", "Q", "GEO.TIP.DES", "", Math.Round(sumPLATES, DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXindividualPlate(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            '
            MyXL.Add_SimpleText("Calculate ultimate capacities for all plates in compression:")
            maxIndexPL = HP.MyPlates.GetUpperBound(0)
            For i = 0 To maxIndexPL
                MyXL.Add_SimpleEqual("Ultimate plate capacity Q", "PL." & i + 1 & ".ULT", Math.Round(HP.MyPlates(i).CAPGEOULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Next i
            ' The ultimate plate mode uses the same structure with ultimate plate, shaft and tip
            ' values.
            HRES.FXindividualPlate_ULT(MyN) = sumPLATESult + HRES.FXshaftGEO_ULT(MyN) + HRES.MyTipPlate.CAPGEOULT(MyN)
            MyXL.Add_SimpleText("Ultimate capacity for individual failure mode in compression:")
            MyXL.Add_ThreeParameterAdd("R", "PLATE-MODE.ULT", "Q", "PLATES.ULT", "", "+", "R", "GEO.SHAFT.ULT", "", "+", "Q", "GEO.TIP.ULT", "", Math.Round(sumPLATESult, DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS.ProjectInfo.RoundF), Math.Round(HRES.FXindividualPlate_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            '
            MyXL.Add_SimpleText("Calculate capacities for individual plate mode in tension:")
            MyXL.Add_SimpleText("Calculate design capacity:")
            maxIndexPL = HP.MyPlates.GetUpperBound(0)
            For i = 0 To maxIndexPL
                MyXL.Add_SimpleEqual("Design tension plate capacity Q", "PL." & i + 1 & ".DES.T", Math.Round(HP.MyPlates(i).CAPGEO_TENS(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Next i
            ' In tension the plate mode has no tip term, only the plates and the tension shaft.
            HRES.FXindividualPlateTension(MyN) = sumPLATEStension + HRES.FXshaftTensionGEO(MyN)
            MyXL.Add_TwoParameterAdd("R", "PLATE-MODE.DES.TENSION", "Q", "PLATES.DES.TENSION", "R", "GEO.SHAFT.DES.TENSION", Math.Round(HRES.FXindividualPlateTension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(sumPLATEStension, DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftTensionGEO(MyN), DS.ProjectInfo.RoundF))
            MyXL.Add_SimpleText("Calculate ultimate capacity:")
            maxIndexPL = HP.MyPlates.GetUpperBound(0)
            For i = 0 To maxIndexPL
                MyXL.Add_SimpleEqual("Ultimate tension plate capacity Q", "PL." & i + 1 & ".ULT.T", Math.Round(HP.MyPlates(i).CAPGEOULT_TENS(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Next i
            ' The ultimate shaft in tension is taken directly from the compression ultimate shaft,
            ' because no separate tension ultimate shaft value exists.
            HRES.FXindividualPlateTension_ULT(MyN) = sumPLATESult_tension + HRES.FXshaftGEO_ULT(MyN)
            MyXL.Add_TwoParameterAdd("R", "PLATE-MODE.ULT.TENSION", "Q", "PLATES.ULT.TENSION", "R", "GEO.SHAFT.ULT.TENSION", Math.Round(HRES.FXindividualPlateTension_ULT(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF, Math.Round(sumPLATESult_tension, DS.ProjectInfo.RoundF), Math.Round(HRES.FXshaftGEO_ULT(MyN), DS.ProjectInfo.RoundF))
            '
            'Set individual plate mode values for compression and tension:
            If HP.MyPlates.GetUpperBound(0) = 0 Then
                ' With one plate, all four cylinder-mode results are replaced by the plate-mode
                ' value plus 0.001. The Math.Min calls below then always select the plate mode.
                ' For example, plate mode 140 gives a cylinder value of 140.001, and the minimum
                ' is 140.
                MyXL.Add_SimpleText("Cylinder failure mode not calculated since pile has only one plate.")
                HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001
                HRES.FXcylinderMethod_ULT(MyN) = HRES.FXindividualPlate_ULT(MyN) + 0.001
                HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
                HRES.FXcylinderMethod_Tension_ULT(MyN) = HRES.FXindividualPlateTension_ULT(MyN) + 0.001
                HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO(MyN)
                HRES.FXshaftCylinderGEO_ULT(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN)
            End If
            '
            Dim PHI_gAASHTO As Double = 1.0
            ' Both phi factors default to 1.0. They are changed and used only inside the AASHTO
            ' branch.
            Dim PHI_tAASHTO As Double = 1.0
            '
            'If there is an AASHTO Code, adjust the PHI factors:
            If tempUserCode.HasAASHTOdefs Then
                ' Index 1 selects the entry of PileR_AASHTO that is passed to every phi lookup
                ' below.
                Dim eqsoil As Integer = 1
                Dim PHI_gt, PHI_tt As Double
                Dim dltPHI_gt, dltPHI_tt As Double
                ' The top-plate index is refreshed here, so the tension sums in this branch use
                ' the same top plate as before.
                indexPlateTop = HP.MyPlates.GetUpperBound(0)
                'COMPRESSION:
                Me.ReturnEquivalentPhi_AASHTOtype(PHI_gAASHTO, PHI_tAASHTO, STRP, tempUserCode.PileR_AASHTO(eqsoil), eqsoil, 0)
                Me.ReturnEquivalentPhi_AASHTOtype(PHI_gt, PHI_tt, STRP, tempUserCode.PileR_AASHTO(eqsoil), HeadPlateL, eqsoil)
                ' These two calls receive identical arguments and include HeadPlateL. The dlt
                ' factors they return scale the cylinder-mode shaft below. The factors from the
                ' first call scale the cylinder body and the plate-mode shaft.
                Me.ReturnEquivalentPhi_AASHTOtype(dltPHI_gt, dltPHI_tt, STRP, tempUserCode.PileR_AASHTO(eqsoil), HeadPlateL, eqsoil)
                '
                HRES.FXshaftCylinderGEO(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN) * dltPHI_gt
                ' In this branch, design values become ultimate × phi instead of ultimate /
                ' FS_Shaft. For example, 120 × 0.55 = 66 replaces 120 / 2.0 = 60.
                HRES.FXshaftCylinderGEOtension(MyN) = HRES.FXshaftCylinderGEO_ULT(MyN) * dltPHI_tt
                HRES.FXcylinderGEO(MyN) = HRES.FXcylinderGEO_ULT(MyN) * PHI_gAASHTO
                HRES.FXcylinderGEO_Tension(MyN) = HRES.FXcylinderGEO_ULT(MyN) * PHI_tAASHTO
                '
                HRES.FXcylinderMethod(MyN) = HRES.FXcylinderGEO(MyN) + HRES.FXshaftCylinderGEO(MyN) + HP.MyPlates(0).CAPGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
                ' The cylinder sums are rebuilt from the phi-scaled body and shaft. Plate and tip
                ' capacities are reused unchanged. Ultimate values are not touched in this branch.
                HRES.FXcylinderMethod_Tension(MyN) = HRES.FXcylinderGEO_Tension(MyN) + HRES.FXshaftCylinderGEOtension(MyN) + HP.MyPlates(indexPlateTop).CAPGEO_TENS(MyN)
                HRES.FXshaftGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * PHI_gAASHTO
                HRES.FXshaftTensionGEO(MyN) = HRES.FXshaftGEO_ULT(MyN) * PHI_tAASHTO
                ' Plate-mode sums are recomputed with the phi-scaled shaft, reusing the plate
                ' totals gathered earlier.
                HRES.FXindividualPlate(MyN) = sumPLATES + HRES.FXshaftGEO(MyN) + HRES.MyTipPlate.CAPGEO(MyN)
                HRES.FXindividualPlateTension(MyN) = sumPLATEStension + HRES.FXshaftTensionGEO(MyN)
                ' The earlier single-plate override was overwritten by this branch, so it is
                ' reapplied for the design values. The ultimate ones keep their earlier override.
                If Not IsCylinder Then
                    HRES.FXcylinderMethod(MyN) = HRES.FXindividualPlate(MyN) + 0.001
                    HRES.FXcylinderMethod_Tension(MyN) = HRES.FXindividualPlateTension(MyN) + 0.001
                End If
            End If
            '
            'Determine the critical capacity in compression and tension and set the static strength value:
            HRES.PallGEO(MyN) = Math.Min(HRES.FXindividualPlate(MyN), HRES.FXcylinderMethod(MyN))
            ' Each governing capacity is the smaller of plate mode and cylinder mode for the same
            ' load direction and level. The single-plate +0.001 overrides make plate mode the
            ' winner in that case.
            HRES.PallGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension(MyN), HRES.FXcylinderMethod_Tension(MyN))
            HRES.PultGEO(MyN) = Math.Min(HRES.FXindividualPlate_ULT(MyN), HRES.FXcylinderMethod_ULT(MyN))
            HRES.PultGEOtension(MyN) = Math.Min(HRES.FXindividualPlateTension_ULT(MyN), HRES.FXcylinderMethod_Tension_ULT(MyN))
            '
            If IsCylinder Then
                ' For multi-plate piles, the report shows the minimum taken between both modes.
                MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is determined from:")
                MyXL.Add_TwoParameterMinComma("R", "GEO.DES.COMP", "R", "PLATE-MODE.DES", "R", "GEO.CYLINDER.DES", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in compression is determined from:")
                MyXL.Add_TwoParameterMinComma("R", "GEO.ULT.COMP", "R", "PLATE-MODE.ULT", "R", "GEO.CYLINDER.ULT", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is determined from:")
                MyXL.Add_TwoParameterMinComma("R", "GEO.DES.TENSION", "R", "PLATE-MODE.DES.T", "R", "GEO.CYLINDER.DES.T", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The critical ultimate geotechnical capacity in tension is determined from:")
                MyXL.Add_TwoParameterMinComma("R", "GEO.ULT.TENSION", "R", "PLATE-MODE.ULT.TENSION", "R", "GEO.CYLINDER.ULT.T", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            Else
                ' For a single plate, only the resulting values are reported, because cylinder
                ' mode was forced above plate mode.
                MyXL.Add_SimpleText("Pile has one plate, individual plate mode controls capacity:")
                MyXL.Add_SimpleText("The critical design geotechnical capacity in compression is:")
                MyXL.Add_SimpleEqual("R", "GEO.DES.COMP", Math.Round(HRES.PallGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The ultimate design geotechnical capacity in compression is:")
                MyXL.Add_SimpleEqual("R", "GEO.ULT.COMP", Math.Round(HRES.PultGEO(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The critical design geotechnical capacity in tension is:")
                MyXL.Add_SimpleEqual("R", "GEO.DES.TENSION", Math.Round(HRES.PallGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_SimpleText("The ultimate design geotechnical capacity in tension is:")
                MyXL.Add_SimpleEqual("R", "GEO.ULT.TENSION", Math.Round(HRES.PultGEOtension(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            End If
            '
            'Calculate implied factor of safety against bearing:
            If HRES.PallGEO(MyN) > 0.0 Then
                ' The implied factor of safety is ultimate over design, e.g. 230 / 115 = 2.0. A
                ' design capacity of zero or less falls back to FS_Bearing instead of dividing.
                HRES.FS_GEO(MyN) = HRES.PultGEO(MyN) / HRES.PallGEO(MyN)
            Else
                HRES.FS_GEO(MyN) = FS_Bearing
            End If
            '
            Call SetCylinderStrenghtToZero(HRES.StressPoints(MyN), HP)
        End Sub
        '
    End Class
End Module
End Namespace
