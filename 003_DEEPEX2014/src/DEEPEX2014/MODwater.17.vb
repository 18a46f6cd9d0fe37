Imports System.Math
Imports MathNet.Numerics
Imports MathNet.Numerics.Interpolation

Namespace DEEPEX2014
Partial Module MODwater

    ''' <summary>
    ''' Returns the smallest hydraulic heave factor for stage column MyN, or -1 when no node
    ''' qualifies. Only nodes with positive water pressure below the excavation base on either side
    ''' are checked. Water levels come from GWT or its custom surface, and load factors from
    ''' tempCodeCase. With OptRecordXML set, the governing node of each side is written as a sample
    ''' calculation.
    ''' </summary>
    Public Function FSHYD_SimpleFlow(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef tempCodeCase As MOD_SoilCodes.SoilCodeCase, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef GWB As MODwater.GroundWater) As Double


        Dim MyZwL, MyZwR, WaterL, WaterR, LFSTAB, LFDSTAB, MyELTERRAINl, MyELTERRAINr As Double
        Dim TOwaterL, TOwaterR As Double
        Dim I As Integer
        Dim CurrentFSl, CurrentFSr As Double
        Dim TrueExitRight, TrueExitLeft As Boolean
        Dim FInCritL, FInCritR As Double
        Dim j, k As Integer
        Dim Myfsupl As Double
        ' Unit weight of water in project units; every pressure and gradient below scales with it.
        Dim gamma_w As Double = GWB.g * MyI.ConvG

        ' this function alternates between FSuplift and FSHydraulic Heave which are identical since >
        'there is no seepage between stages the hydraulic gradients are thus 1.0 at all stage interfaces
        ' the procedure applies the same simplified methodology developed for FSuplift FSUPL_SimpleFlow

        'DE 5.1m
        'updated 30-March-2014 to 3.60
        '------------------------------------------------------------------------------

        'getting the parameters for FS calculation procedure
        'stabilizing and destabilizing load factors
        LFSTAB = 1
        LFDSTAB = 1
        ' The stabilizing factor multiplies the numerator and the destabilizing factor the
        ' denominator; both replace the 1 defaults.
        LFSTAB = tempCodeCase.F_HYDgSTAB
        LFDSTAB = tempCodeCase.F_HYDgDST


        'getting the base of the excavated layer on the Left side 
        MyELTERRAINl = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y 'Sl.El(UBound(Sl.El))
        ' The left elevation is the last point of SurfaceL and the right the first point of
        ' SurfaceR, so the point order of each surface decides which ground level is used.
        MyELTERRAINr = MyST.SurfaceR(0).Y 'Sr.El(0) 'base of the excavation on the right

        'getting the elevation of the left and right water at the top of the excavated layer
        MyZwL = GWT.Z 'ZwL
        MyZwR = GWT.Zexc 'ZwR

        ' USING CUSTOM GWT DATA
        If GWT.UseCustomSurface = True Then
            ' With a custom surface both levels come from it, left at the wall result x and right
            ' at the first right-surface point's x. GWT.Z and GWT.Zexc are then ignored.
            MyZwL = GWT.CustomSurface.Y_Surface(MyW.RES.x)
            MyZwR = GWT.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
        End If

        'calculate the amount of Water (u=EL_w*gw) above the base of the excavation layer
        '= the average water elevation above the base * the unit weight
        'WaterL (units of u)
        WaterL = 0
        ' Water standing above the excavation base is turned into a pressure. Example: water at
        ' 5.0, base at 3.0 and gamma_w 10 give 20; water at or below the base leaves 0.
        If MyZwL > MyELTERRAINl Then WaterL = (MyZwL - MyELTERRAINl) * gamma_w
        'WaterR (units of u)
        WaterR = 0
        If MyZwR > MyELTERRAINr Then WaterR = (MyZwR - MyELTERRAINr) * gamma_w

        ' We want to search for the minimum value of FS within layers 
        ' Therefore we need another variable for storing temporary minimum values on each layer
        Dim FshydTEMPl As Double = 1.0E+6
        Dim FshydTEMPr As Double = 1.0E+6

        TrueExitLeft = False
        TrueExitRight = False
        ' The 1.0E+6 start also caps each side's result, so a side whose ratios all exceed it
        ' reports 1.0E+6.
        CurrentFSl = 1000000.0R
        CurrentFSr = 1000000.0R
        ' -1 marks that no ratio beat the start value, and the j >= 0 and k >= 0 checks then skip
        ' that side's sample calculation.
        j = -1
        k = -1
        ' WpresL sets the node count, and WpresR, SvTL, SvTR and RES.EL are read with the same I,
        ' so they need at least as many rows. Both tests in each If are always evaluated (And, not
        ' AndAlso). A node exactly at the excavation base is excluded by the strict <.
        For I = 0 To MyW.WpresL.GetUpperBound(0)
            'calculation on the left side
            'check if the element is under water and inside the excav on the left
            If MyW.WpresL(I, MyN) > 0 And MyW.RES.EL(I) < MyELTERRAINl Then

                'check if we can calculate a FShyd here
                Try
                    ' Total stress and pore pressure are both reduced by the water load at the
                    ' excavation base before dividing. Example with both load factors 1: SvTL 200,
                    ' WaterL 20 and WpresL 80 give (200-20)/(80-20) = 3.0.
                    CurrentFSl = LFSTAB * ((MyW.SvTL(I, MyN) - WaterL) / (LFDSTAB * (MyW.WpresL(I, MyN) - WaterL)))
                    ' j is set before the running minimum changes and with a strict <, so ties
                    ' keep the earlier node; j is the node shown in the sample calculation.
                    If CurrentFSl < FshydTEMPl Then j = I
                    FshydTEMPl = Min(FshydTEMPl, CurrentFSl)
                    ' Negative ratios are recorded as 0, so this function returns -1 or a value of
                    ' at least 0; FSUPL_SimpleFlow has no such clamp.
                    FshydTEMPl = Max(FshydTEMPl, 0)
                    TrueExitLeft = True
                Catch ex As Exception
                End Try
            End If
            'calculation on the right side
            'check if the element is under water and inside the excav on the right
            If MyW.WpresR(I, MyN) > 0 And MyW.RES.EL(I) < MyELTERRAINr Then
                Try
                    CurrentFSr = LFSTAB * ((MyW.SvTR(I, MyN) - WaterR) / (LFDSTAB * (MyW.WpresR(I, MyN) - WaterR)))
                    If CurrentFSr < FshydTEMPr Then k = I
                    FshydTEMPr = Min(FshydTEMPr, CurrentFSr)
                    FshydTEMPr = Max(FshydTEMPr, 0)
                    TrueExitRight = True
                Catch ex As Exception
                End Try
            End If
        Next

        ' -1 is returned when no node on either side is both under positive water pressure and
        ' below that side's excavation base.
        Dim FshydRES As Double = -1.0R

        If (TrueExitLeft = True And TrueExitRight = False) Then
            FshydRES = FshydTEMPl
        ElseIf (TrueExitLeft = False And TrueExitRight = True) Then
            FshydRES = FshydTEMPr
        ElseIf (TrueExitLeft = True And TrueExitRight = True) Then
            ' With both sides evaluated, the lower factor governs.
            FshydRES = Min(FshydTEMPl, FshydTEMPr)
        End If

        If OptRecordXML Then
            With MyXML
                .Add_SimpleText(" ")
                .Add_SimpleText("Calculate hydraulic heave factor of safety for stage: " & MyST.Name)
                .Add_SimpleEqual("LF", "hyd.stab", CStr(Round(LFSTAB, 3)), " (load factor for hydraulic heave stabilizing forces)")
                .Add_SimpleEqual("LF", "hyd.dstab", CStr(Round(LFDSTAB, 3)), " (load factor for hydraulic heave destabilizing forces)")
                ' Entries 0 to 3 of CODEmescal and codeCalc hold the numerator symbols and
                ' subscripts, and CODEmescll and codeCall the denominator, in matching order.
                Dim CODEmescal(3), codeCalc(3), CODEmescll(3), codeCall(3), CODEufl(3), coduFl(3), CODEuThi(3), coduThi(3) As String
                If TrueExitLeft = True Then
                    If j >= 0 Then
                        'Sample calculation on the Left side:
                        .Add_SimpleEqual("Sample calculation on left side at EL", "upl.Left", CStr(Round(MyW.RES.EL(j), 3)), MyI.UnitL)
                        .Add_SimpleEqual(GREEK_Sigma, "vL.tot.El." & Round(MyW.RES.EL(j), 3), Round(MyW.SvTL(j, MyN), 3), MyI.UnitS & " (total vertical stress)")
                        ' The expanded gamma_w times depth line is written only when water stands
                        ' above the base; otherwise only the zero value appears.
                        If WaterL > 0 Then .Add_ThreeParameterMerge("u", "topL", GREEK_GAMMA, "w", "", "(", "", Round(MyZwL, 3) & MyI.UnitL, "", "", "-", Round(MyELTERRAINl, 3) & MyI.UnitL, "", "", ")", Round(WaterL, 3), MyI.UnitS)
                        .Add_SimpleEqual("u", "topL", Round(WaterL, 3), MyI.UnitS & " (water pressure at ground surface)")
                        .Add_SimpleEqual("u", "L.El." & CStr(Round(MyW.RES.EL(j), 3)), Round(MyW.WpresL(j, MyN), 3), MyI.UnitS & " (water pressure at point of interest)")
                        CODEmescal(0) = "LF"
                        codeCalc(0) = "hyd.stab"
                        CODEmescal(1) = "(" & GREEK_Sigma
                        codeCalc(1) = "vL.tot.El." & Round(MyW.RES.EL(j), 3)
                        CODEmescal(2) = " - u"
                        codeCalc(2) = "topL"
                        CODEmescal(3) = ")"
                        CODEmescll(0) = "LF"
                        codeCall(0) = "hyd.dstab"
                        CODEmescll(1) = "(u"
                        codeCall(1) = "L.El." & Round(MyW.RES.EL(j), 3)
                        CODEmescll(2) = " - u"
                        codeCall(2) = "topL"
                        CODEmescll(3) = ")"
                        .Add_FractionGeneric("FS", "hyd.Critical.L", coduFl, CODEmescal, codeCalc, CODEufl, coduThi, CODEmescll, codeCall, CODEuThi, Round(FshydTEMPl, 3), " (hydraulic uplift safety factor)")

                        If MyW.WpresL(j, MyN) < 0 Then .Add_SimpleText("Warning: FShyd might not be realistic because negative water pressures are encountered (likely excess pore pressures in clays)")

                    End If
                End If
                If TrueExitRight = True Then
                    If k >= 0 Then
                        'Sample calculation on the Right side:
                        .Add_SimpleEqual("Sample calculation on right side at EL", "upl.Right", CStr(Round(MyW.RES.EL(k), 3)), MyI.UnitL)
                        .Add_SimpleEqual(GREEK_Sigma, "vR.tot.El." & Round(MyW.RES.EL(k), 3), Round(MyW.SvTR(k, MyN), 3), MyI.UnitS & " (total vertical stress)")
                        If WaterR > 0 Then .Add_ThreeParameterMerge("u", "topR", GREEK_GAMMA, "w", "", "(", "", Round(MyZwR, 3) & MyI.UnitL, "", "", "-", Round(MyELTERRAINr, 3) & MyI.UnitL, "", "", ")", Round(WaterR, 3), MyI.UnitS)
                        .Add_SimpleEqual("u", "topR", Round(WaterR, 3), MyI.UnitS & " (water pressure at ground surface)")
                        .Add_SimpleEqual("u", "R.El." & CStr(Round(MyW.RES.EL(k), 3)), Round(MyW.WpresR(k, MyN), 3), MyI.UnitS & " (water pressure at point of interest)")
                        CODEmescal(0) = "LF"
                        codeCalc(0) = "hyd.stab"
                        CODEmescal(1) = "(" & GREEK_Sigma
                        codeCalc(1) = "vR.tot.El." & Round(MyW.RES.EL(k), 3)
                        CODEmescal(2) = " - u"
                        codeCalc(2) = "topR"
                        CODEmescal(3) = ")"
                        CODEmescll(0) = "LF"
                        codeCall(0) = "hyd.dstab"
                        CODEmescll(1) = "(u"
                        codeCall(1) = "R.El." & Round(MyW.RES.EL(k), 3)
                        CODEmescll(2) = " - u"
                        codeCall(2) = "topR"
                        CODEmescll(3) = ")"
                        .Add_FractionGeneric("FS", "hyd.Critical.R", coduFl, CODEmescal, codeCalc, CODEufl, coduThi, CODEmescll, codeCall, CODEuThi, Round(FshydTEMPr, 3), " (hydraulic uplift safety factor)")

                        If MyW.WpresR(k, MyN) < 0 Then .Add_SimpleText("Warning: FShyd might not be realistic because negative water pressures are encountered (likely excess pore pressures in clays)")
                    End If
                End If
                ' The governing factor is written only when at least one side was evaluated, so
                ' the -1 result never appears in the report.
                If TrueExitRight = True Or TrueExitLeft = True Then .Add_SimpleEqual("FS", "hyd", Round(FshydRES, 3), " ")

            End With
        End If


        'returning the FSHYD
        Return FshydRES

    End Function

    ''' <summary>
    ''' Uses the same ratio and node selection as FSHYD_SimpleFlow. Here water levels come from the
    ''' stage at the wall x and the load factors are passed in. Results are not clamped, so a
    ''' negative factor can be returned as well as -1 for no qualifying node.
    ''' </summary>
    Public Function FSUPL_SimpleFlow(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef LFSTAB As Double, ByRef LFDSTAB As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef GWB As MODwater.GroundWater) As Double


        Dim MyZwL, MyZwR, WaterL, WaterR, MyELTERRAINl, MyELTERRAINr As Double
        Dim TOwaterL, TOwaterR As Double
        Dim I As Integer
        Dim CurrentFSl, CurrentFSr As Double
        Dim TrueExitRight, TrueExitLeft As Boolean
        Dim FInCritL, FInCritR As Double
        Dim j, k As Integer
        Dim Myfsupl As Double
        Dim gamma_w As Double = GWB.g * MyI.ConvG

        'DE 5.1m
        'updated 30-March-2014 to 3.60
        '------------------------------------------------------------------------------
        'getting the base of the excavated layer on the Left side (terrain or
        'bottom of the relevant wall element)
        MyELTERRAINl = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y 'Sl.El(UBound(Sl.El))
        MyELTERRAINr = MyST.SurfaceR(0).Y 'Sr.El(0) 'base of the excavation on the right
        'getting the elevation of the left and right water at the top of the
        'excavated layer
        'getting the water table at the top of the excavation on the left
        'and the right.
        MyST.GetLeftRightWaterElev(
            MyZwL,
            MyZwR,
            MyW.RES.x)
        'getting the total amount of Water [kN/m2] above the top of the excavated
        'layer (TO)
        'when calculating this it is done as the average water elevation [m]
        'above the base of the excavation Layer * by the unit weight of water
        'WaterL (units of u)
        WaterL = 0
        If MyZwL > MyELTERRAINl Then WaterL = (MyZwL - MyELTERRAINl) * gamma_w
        'WaterR (units of u)
        WaterR = 0
        If MyZwR > MyELTERRAINr Then WaterR = (MyZwR - MyELTERRAINr) * gamma_w

        ' We want to search for the minimum value of FS within layers '
        ' Therefore we need another variable for storing temporary minimum values on each layer
        Dim FSuplTEMPl, FSuplTEMPr As Double
        FSuplTEMPl = 1.0E+6
        FSuplTEMPr = 1.0E+6
        TrueExitLeft = False
        TrueExitRight = False
        CurrentFSl = 1000000.0R
        CurrentFSr = 1000000.0R
        ' Starting at 0 means the report checks below always pass; node 0 is reported when no
        ' ratio fell below 1.0E+6.
        j = 0
        k = 0
        For I = 0 To MyW.WpresL.GetUpperBound(0)
            'calculation on the left side
            'check if the element is under water and inside the excav on the left
            If MyW.WpresL(I, MyN) > 0 And MyW.RES.EL(I) < MyELTERRAINl Then
                'check if we can calculate a FSUPL here
                Try
                    CurrentFSl = LFSTAB * ((MyW.SvTL(I, MyN) - WaterL) / (LFDSTAB * (MyW.WpresL(I, MyN) - WaterL)))
                    If CurrentFSl < FSuplTEMPl Then j = I
                    FSuplTEMPl = Min(FSuplTEMPl, CurrentFSl)
                    TrueExitLeft = True
                Catch ex As Exception
                End Try
            End If
            'calculation on the right side
            'check if the element is under water and inside the excav on the right
            If MyW.WpresR(I, MyN) > 0 And MyW.RES.EL(I) < MyELTERRAINr Then
                Try
                    CurrentFSr = LFSTAB * ((MyW.SvTR(I, MyN) - WaterR) / (LFDSTAB * (MyW.WpresR(I, MyN) - WaterR)))
                    If CurrentFSr < FSuplTEMPr Then k = I
                    FSuplTEMPr = Min(FSuplTEMPr, CurrentFSr)
                    TrueExitRight = True
                Catch ex As Exception
                End Try
            End If
        Next

        Dim FsuplRES As Double
        FsuplRES = -1.0R
        If (TrueExitLeft = True And TrueExitRight = False) Then
            FsuplRES = FSuplTEMPl
        ElseIf (TrueExitLeft = False And TrueExitRight = True) Then
            FsuplRES = FSuplTEMPr
        ElseIf (TrueExitLeft = True And TrueExitRight = True) Then
            FsuplRES = Min(FSuplTEMPl, FSuplTEMPr)
        End If

        If OptRecordXML Then
            With MyXML
                .Add_SimpleText(" ")
                .Add_SimpleText("Calculate uplift safety factor for stage: " & MyST.Name)
                .Add_SimpleEqual("LF", "g.stab", CStr(Round(LFSTAB, 3)), " (load factor for uplift stabilizing forces)")
                .Add_SimpleEqual("LF", "g.dstab", CStr(Round(LFDSTAB, 3)), " (load factor for uplift destabilizing forces)")
                Dim CODEmescal(3), codeCalc(3), CODEmescll(3), codeCall(3), CODEufl(3), coduFl(3), CODEuThi(3), coduThi(3) As String
                If TrueExitLeft = True Then
                    If j >= 0 Then
                        'Sample calculation on the Left side:
                        .Add_SimpleEqual("Sample calculation on left side at EL", "upl.Left", CStr(Round(MyW.RES.EL(j), 3)), MyI.UnitL)
                        .Add_SimpleEqual(GREEK_Sigma, "vL.tot.El." & Round(MyW.RES.EL(j), 3), Round(MyW.SvTL(j, MyN), 3), MyI.UnitS & " (total vertical stress)")
                        If WaterL > 0 Then .Add_ThreeParameterMerge("u", "topL", GREEK_GAMMA, "w", "", "(", "", Round(MyZwL, 3) & MyI.UnitL, "", "", "-", Round(MyELTERRAINl, 3) & MyI.UnitL, "", "", ")", Round(WaterL, 3), MyI.UnitS)
                        .Add_SimpleEqual("u", "topL", Round(WaterL, 3), MyI.UnitS & " (water pressure at ground surface)")
                        .Add_SimpleEqual("u", "L.El." & CStr(Round(MyW.RES.EL(j), 3)), Round(MyW.WpresL(j, MyN), 3), MyI.UnitS & " (water pressure at point of interest)")
                        CODEmescal(0) = "LF"
                        codeCalc(0) = "g.stab"
                        CODEmescal(1) = "(" & GREEK_Sigma
                        codeCalc(1) = "vL.tot.El." & Round(MyW.RES.EL(j), 3)
                        CODEmescal(2) = " - u"
                        codeCalc(2) = "topL"
                        CODEmescal(3) = ")"
                        CODEmescll(0) = "LF"
                        codeCall(0) = "g.dstab"
                        CODEmescll(1) = "(u"
                        codeCall(1) = "L.El." & Round(MyW.RES.EL(j), 3)
                        CODEmescll(2) = " - u"
                        codeCall(2) = "topL"
                        CODEmescll(3) = ")"
                        .Add_FractionGeneric("FS", "upl.Critical.L", coduFl, CODEmescal, codeCalc, CODEufl, coduThi, CODEmescll, codeCall, CODEuThi, Round(FSuplTEMPl, 3), " (hydraulic uplift safety factor)")

                        If MyW.WpresL(j, MyN) < 0 Then .Add_SimpleText("Warning: FSupl might not be realistic because negative water pressures are encountered (likely excess pore pressures in clays)")
                    End If
                End If
                If TrueExitRight = True Then
                    If k >= 0 Then
                        'Sample calculation on the Right side:
                        .Add_SimpleEqual("Sample calculation on right side at EL", "upl.Right", CStr(Round(MyW.RES.EL(k), 3)), MyI.UnitL)
                        .Add_SimpleEqual(GREEK_Sigma, "vR.tot.El." & Round(MyW.RES.EL(k), 3), Round(MyW.SvTR(k, MyN), 3), MyI.UnitS & " (total vertical stress)")
                        If WaterR > 0 Then .Add_ThreeParameterMerge("u", "topR", GREEK_GAMMA, "w", "", "(", "", Round(MyZwR, 3) & MyI.UnitL, "", "", "-", Round(MyELTERRAINr, 3) & MyI.UnitL, "", "", ")", Round(WaterR, 3), MyI.UnitS)
                        .Add_SimpleEqual("u", "topR", Round(WaterR, 3), MyI.UnitS & " (water pressure at ground surface)")
                        .Add_SimpleEqual("u", "R.El." & CStr(Round(MyW.RES.EL(k), 3)), Round(MyW.WpresR(k, MyN), 3), MyI.UnitS & " (water pressure at point of interest)")
                        CODEmescal(0) = "LF"
                        codeCalc(0) = "g.stab"
                        CODEmescal(1) = "(" & GREEK_Sigma
                        codeCalc(1) = "vR.tot.El." & Round(MyW.RES.EL(k), 3)
                        CODEmescal(2) = " - u"
                        codeCalc(2) = "topR"
                        CODEmescal(3) = ")"
                        CODEmescll(0) = "LF"
                        codeCall(0) = "g.dstab"
                        CODEmescll(1) = "(u"
                        codeCall(1) = "R.El." & Round(MyW.RES.EL(k), 3)
                        CODEmescll(2) = " - u"
                        codeCall(2) = "topR"
                        CODEmescll(3) = ")"
                        .Add_FractionGeneric("FS", "upl.Critical.R", coduFl, CODEmescal, codeCalc, CODEufl, coduThi, CODEmescll, codeCall, CODEuThi, Round(FSuplTEMPr, 3), " (hydraulic uplift safety factor)")

                        If MyW.WpresR(k, MyN) < 0 Then .Add_SimpleText("Warning: FSupl might not be realistic because negative water pressures are encountered (likely excess pore pressures in clays)")
                    End If
                End If
                If TrueExitRight = True Or TrueExitLeft = True Then .Add_SimpleEqual("FS", "upl", Round(FsuplRES, 3), " ")

            End With
        End If

        'returning the FSUPLIFT
        Return FsuplRES

    End Function

    ''' <summary>
    ''' Fills iHydL and iHydR for stage column MyN with the gradient over each element from node I-1
    ''' to node I. Only the part below that side's water table counts, and elements fully above it
    ''' get 0.
    ''' </summary>
    Public Sub HydraulicGradient_Calculate(ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim I, N As Integer
        Dim gamma_w As Double
        Dim Grad, Diff, CorrectedDW, StartW As Double
        Dim WleftT, WrightT As Double
        ' An exception outside the inner Try blocks ends the whole calculation without notice.
        ' Gradients already written stay, and the rest keep their earlier values.
        Try
            '---------------------------------------------------------------
            gamma_w = DS.Staging(0).Water.g * MyI.ConvG

            ' Both water levels are taken at the wall instance X. The unit weight of water above
            ' comes from the first stage's water data, not from GWT.
            ST.GetLeftRightWaterElev(WleftT, WrightT, Winst.X)

            'start the calculation of the hydraulic gradient
            N = MyW.iHydR.GetUpperBound(0)

            ' The loop starts at 1 because each gradient uses node I-1, so row 0 is never written
            ' here. N comes from iHydR and also bounds the left array.
            For I = 1 To N
                'left side:
                Diff = MyW.RES.EL(I - 1) - MyW.RES.EL(I)

                ' A failure here sets only this node's left gradient to 0.
                Try
                    Grad = 0
                    If MyW.RES.EL(I) < WleftT Then
                        ' Only the part of the element below the water table counts as flow
                        ' length.
                        Diff = Min(Diff, WleftT - MyW.RES.EL(I))
                        StartW = MyW.WpresL(I - 1, MyN)
                        ' An upper node above the water table is replaced by the water table
                        ' itself at zero pressure, matching the Min in the head loss below.
                        If MyW.RES.EL(I - 1) > WleftT Then StartW = 0
                        Grad = (MyW.WpresL(I, MyN) - StartW) / gamma_w
                        ' Head loss across the element is the pressure-head change minus the
                        ' elevation drop over the submerged part. Example with gamma_w 10:
                        ' EL(I-1)=10, EL(I)=8 and WleftT=9, with pressures 0 above and 15 below,
                        ' give Grad 1.5 and Diff 1. CorrectedDW is then |1.5+8-9| = 0.5, a
                        ' gradient of 0.5; a hydrostatic 10 gives 0.
                        CorrectedDW = (Grad + MyW.RES.EL(I)) - (Min(MyW.RES.EL(I - 1), WleftT))
                        CorrectedDW = Abs(CorrectedDW)
                        ' gradient is in meters/meters = m/m or dimensionless = m
                        'these two are the same since gamma_wL and gamma_wR is 10kN/m3
                        MyW.iHydL(I, MyN) = CorrectedDW / Diff

                    Else
                        Grad = 0
                        MyW.iHydL(I, MyN) = 0
                    End If
                Catch ex As Exception
                    MyW.iHydL(I, MyN) = 0
                End Try


                'right side:
                Diff = MyW.RES.EL(I - 1) - MyW.RES.EL(I)

                Try
                    Grad = 0
                    If MyW.RES.EL(I) < WrightT Then
                        Diff = Min(Diff, WrightT - MyW.RES.EL(I))
                        StartW = MyW.WpresR(I - 1, MyN)
                        If MyW.RES.EL(I - 1) > WrightT Then StartW = 0
                        Grad = (MyW.WpresR(I, MyN) - StartW) / gamma_w
                        CorrectedDW = (Grad + MyW.RES.EL(I)) - (Min(MyW.RES.EL(I - 1), WrightT))
                        CorrectedDW = Abs(CorrectedDW)
                        MyW.iHydR(I, MyN) = CorrectedDW / Diff
                    Else
                        MyW.iHydR(I, MyN) = 0
                    End If
                Catch ex As Exception
                    MyW.iHydR(I, MyN) = 0
                End Try
            Next
            ' Match possible element with the same soil layer to have same iHYD
            ' Left
            For I = 1 To N - 1
                If (MyW.RES.EL(I) < WleftT) Then
                    If MyW.iHydL(I, MyN) > MyW.iHydL(I + 1, MyN) Then
                        ' The gradient drops to the next node's value only when SpLJ(I) and
                        ' SpLI(I) share a SoilIndex for this stage and this node's gradient is the
                        ' larger. The loop stops at N-1 because it reads I+1.
                        If MyW.SpLJ(I).SoilIndex(MyN) = MyW.SpLI(I).SoilIndex(MyN) Then
                            MyW.iHydL(I, MyN) = MyW.iHydL(I + 1, MyN)
                        End If
                    End If
                    ' Exit For sits outside the inner Ifs, so only the first node below the water
                    ' table is ever compared, whether or not it gets changed.
                    Exit For
                End If
            Next
            ' Right
            For I = 1 To N - 1
                If (MyW.RES.EL(I) < WrightT) Then
                    If MyW.iHydR(I, MyN) > MyW.iHydR(I + 1, MyN) Then
                        If MyW.SpRJ(I).SoilIndex(MyN) = MyW.SpRI(I).SoilIndex(MyN) Then
                            MyW.iHydR(I, MyN) = MyW.iHydR(I + 1, MyN)
                        End If
                    End If
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
End Module
End Namespace
