' Routines for the passive (resisting) side of the wall in one stage. KP_calculation_RecordXML
' builds the log text and XML entries that show how a sample passive pressure was obtained. The
' other routines change the soil springs held in MyW in place. Those springs are indexed by node i
' and stage MyN, with SpLI/SpLJ on the left side and SpRI/SpRJ on the right. One routine clears
' passive springs over a depth, one scales cohesion down near the surface and re-evaluates the
' springs, and one overwrites spring resistance from a custom pressure template.
Imports DEEPEX2014.Mod_XmlResults

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Record in the passive resistance table the equation used to determine Kp
    ''' </summary>
    Public Sub KP_calculation_RecordXML(ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef EQ_No As Integer, ByRef i As Integer, ByRef MyN As Integer, ByRef SP As SoilSpring, ByRef SVEatSpring As Double, ByRef SHpassive As Double, ByRef Kp As Double, ByRef Ax As Double, ByRef Ay As Double,
                                        ByRef MyXML As MyXML_Result, ByRef ALPHArad As Double, ByRef DFR As Double, ByRef GetToHorizontal As Boolean, ByRef Bwall As Double, ByRef Soils As List(Of Soil), ByRef MyI As ProjectInformation)

        'record in log file

        tempECHO = tempECHO & MySpaceS & "* Sample resisting pressure calculations Elevation: " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL & vbNewLine
        ' Angles are held in radians and shown in degrees, e.g. 0.5236 rad prints as 30 deg.
        ' SP.SoilIndex(MyN) picks this stage's soil from Soils.
        tempECHO = tempECHO & MySpaceS & "*     Soil: " & Soils(SP.SoilIndex(MyN)).Name & ", Soil Friction= " & Math.Round(SP.Fr(MyN) * 180 / Math.PI, 2) & "deg, Surface angle= " & Math.Round(ALPHArad * 180 / Math.PI, 2) & "deg, wall friction DFR= " & Math.Round(DFR * 180 / Math.PI, 2) & "deg" & vbNewLine

        'record in XML
        MyXML.Add_SimpleText("Sample resisting pressure calculations at El. " & Math.Round(MyW.RES.EL(i), 3) & MyI.UnitL & ", soil type: " & Soils(SP.SoilIndex(MyN)).Name)
        MyXML.Add_SimpleEqual("Soil friction angle " + MOD_Math.GREEK_PHI, "", Math.Round(SP.Fr(MyN) * 180 / Math.PI, 2), "deg.")
        MyXML.Add_SimpleEqual("Surface angle " + MOD_Math.GREEK_ALPHA, "surface", Math.Round(ALPHArad * 180 / Math.PI, 2), "deg.")
        MyXML.Add_SimpleEqual("Wall friction angle " + MOD_Math.GREEK_DELTA, "", Math.Round(DFR * 180 / Math.PI, 2), "deg.")


        ' Seismic coefficients are logged only when at least one is nonzero, and Ay is printed
        ' under the label Az.
        If Ax <> 0 Or Ay <> 0 Then
            tempECHO = tempECHO & MySpaceS & "*     Seismic Ax= " & Math.Round(Ax, 3) & "g, Az= " & Math.Round(Ay, 3) & "g" & vbNewLine
        End If

        'Get passive coefficient assuming the ground slope is negative (in other word, the assumption of Coulomb passive remains valid. )
        Dim RevertToHorizontalText As String = ""
        ' When GetToHorizontal is True, each Kp label below gets the suffix, e.g. "Kp.Horizontal =
        ' 3.2".
        If GetToHorizontal = True Then RevertToHorizontalText = ".Horizontal"

        ' Zero friction with a sloped surface bypasses EQ_No and is reported as the clay wedge
        ' approximation. Zero friction on flat ground still goes through the Select Case.
        If SP.Fr(MyN) = 0 And ALPHArad <> 0 Then
            tempECHO = tempECHO & MySpaceS & "*     Approximate solution: Soil likely a clay, with surface angle Kp = wedge area 45 degrees/ theoretical wedge area zero degrees => Kp= " & Math.Round(Kp, 3) & vbNewLine
            MyXML.Add_SimpleText("Approximate solution: Soil likely a clay, with surface angle Kp = wedge area 45 degrees divided by theoretical wedge area for horizontal ground.")
            MyXML.Add_SimpleEqual("K", "p", Math.Round(Kp, 3), " approximate clay wedge")
            If Ax <> 0 Or Ay <> 0 Then
                tempECHO = tempECHO + MySpaceS + "*     IMPORTANT: EQUATION DOES NOT INCLUDE REDUCTION FOR SEISMIC EFFECTS." + vbNewLine
                MyXML.Add_SimpleText("Note: Kp approximation does not include reductions for seismic effects.")
            End If
        Else
            ' Every branch prints the Kp supplied by the caller. The MODsoils calls in cases 0, 3,
            ' 4, 5 and 6 receive MyXML, and the value returned in A is not used here. An EQ_No
            ' outside 0 to 6 adds no method line.
            Select Case EQ_No
                Case 0
                    'record in log file
                    tempECHO = tempECHO & MySpaceS & "*     Coulomb method: Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    ' GetToHorizontal and the seismic coefficients are forwarded as given, as in
                    ' case 6.
                    Dim A As Double = MODsoils.Coulomb_Kp(SP.Fr(MyN), ALPHArad, Bwall, DFR, True, GetToHorizontal, Ax, Ay, MyXML)
                Case 1
                    tempECHO = tempECHO & MySpaceS & "*     Buttee table interpolate (Caquot-Kerisel) Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    MyXML.Add_SimpleEqual("K", "p.Caquot", Math.Round(Kp, 3), " from Caquot tabulated values.,")
                    If Ax <> 0 Or Ay <> 0 Then
                        tempECHO = tempECHO + MySpaceS + "*     IMPORTANT: EQUATION DOES NOT INCLUDE REDUCTION FOR SEISMIC EFFECTS." + vbNewLine
                        MyXML.Add_SimpleText("Note: Caquot-Kerisel tables do not include reduction for seismic effects.")
                    End If
                Case 2
                    tempECHO = tempECHO & MySpaceS & "*     DM7.2 Fig. 6: Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    MyXML.Add_SimpleEqual("K", "p.DM7.2", Math.Round(Kp, 3), " from fitted equations NAVFAC Fig. 6,")
                    If Ax <> 0 Or Ay <> 0 Then
                        tempECHO = tempECHO + MySpaceS + "*     IMPORTANT: EQUATION DOES NOT INCLUDE REDUCTION FOR SEISMIC EFFECTS." + vbNewLine
                        MyXML.Add_SimpleText("Note: Caquot-Kerisel tables do not include reduction for seismic effects.")
                    End If
                Case 3
                    MyXML.Add_SimpleText("Determine Kp according to Lancellotta:")
                    tempECHO = tempECHO & MySpaceS & "*     Lancellota equation (includes seismic) Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    ' Unlike cases 0 and 6, both flags are passed as True whatever GetToHorizontal
                    ' is.
                    Dim A As Double = MODsoils.Lancellota_Kp(SP.Fr(MyN), ALPHArad, DFR, True, True, Ax, Ay, MyXML)
                Case 4
                    MyXML.Add_SimpleText("Determine Kp according to EC7:")
                    tempECHO = tempECHO & MySpaceS & "*     EC7 analytical method: Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    ' Cases 4 and 5 write the seismic warning to the log even when Ax and Ay are
                    ' zero, and add no XML note for it.
                    tempECHO = tempECHO + MySpaceS + "*     IMPORTANT: EQUATION DOES NOT INCLUDE REDUCTION FOR SEISMIC EFFECTS." + vbNewLine
                    Dim A As Double = MODsoils.EC7_Kp(SP.Fr(MyN), ALPHArad, Bwall, DFR, True, True, MyXML)
                Case 5
                    MyXML.Add_SimpleText("Determine Kp according to EC7 as modified by Orr 2017:")
                    tempECHO = tempECHO & MySpaceS & "*     EC7.Orr : Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    tempECHO = tempECHO + MySpaceS + "*     IMPORTANT: EQUATION DOES NOT INCLUDE REDUCTION FOR SEISMIC EFFECTS." + vbNewLine
                    Dim A As Double = MODsoils.EC7_Kp_Orr(SP.Fr(MyN), ALPHArad, Bwall, DFR, True, True, MyXML)
                Case 6
                    'record in log file
                    tempECHO = tempECHO & MySpaceS & "*     Coulomb method (Das): Kp" & RevertToHorizontalText & " = " & Math.Round(Kp, 3) & vbNewLine
                    Dim A As Double = MODsoils.Coulomb_Kp_DAS3(SP.Fr(MyN), ALPHArad, Bwall, DFR, True, GetToHorizontal, Ax, Ay, MyXML)
            End Select

        End If

        ' Shows the passive pressure as Kp·sv' + 2c·√Kp with the caller's values. For example,
        ' Kp=3, sv'=10 and c=2 give 30 + 2·2·1.732 = 36.928. SHpassive itself is printed as passed
        ' and not recomputed.
        tempECHO = tempECHO & MySpaceS & "*  sh.passive = kP.hor x sv' + 2 x c' (kP.hor)^0.5 = " & Math.Round(Kp, 3) & " x " & Math.Round(SVEatSpring, 3) & " + 2 x " & Math.Round(SP.c(MyN), 3) & " x (" & Math.Round(Kp, 3) & ")^0.5 = " & Math.Round(SHpassive, 3) & " " & MyI.UnitS & vbNewLine
        tempECHO = tempECHO + vbNewLine

    End Sub


    ''' <summary>
    ''' reduction in passive resistance factor due to anticipated later removal of berm 
    ''' </summary>
    Public Sub Resist_Kp_IgnorePassiveOverDepth(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DR_SIDE As Integer, ByRef ST As Stage,
                                                ByRef DepthIgnore As Double, ByRef OptRecordXML As Boolean,
                                                ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
        Dim i As Integer
        Dim Elsurface As Double

        ' Any runtime error, such as an empty surface array or an index past the spring arrays,
        ' jumps to L0 and keeps whatever was cleared so far.
        On Error GoTo L0
        ' A positive DR_SIDE uses the last point of the left surface. Any other value uses the
        ' first point of the right surface.
        If DR_SIDE > 0 Then Elsurface = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y Else Elsurface = ST.SurfaceR(0).Y
        ' The cut elevation never goes below the active wall bottom. With surface 10, DepthIgnore
        ' 2 and WallBottomActive 5, elCut is 8; with DepthIgnore 7 it clamps to 5.
        Dim elCut = Math.Max(Elsurface - DepthIgnore, ST.WallBottomActive)
        Dim iCut = MOD_Walls.Find_iAtEL(MyW, elCut)

        ' Nothing is cleared only when the cut lies above the surface, e.g. a wall bottom above it
        ' or a negative DepthIgnore. iCut has already been looked up by then.
        If elCut > Elsurface Then Exit Sub

        ' A non-positive DR_SIDE measures from the right surface and clears the right-side springs.
        If DR_SIDE <= 0 Then
            If OptRecordXML Then MyXML.Add_SimpleText("Ignore passive resistance for a depth of " & Math.Round(DepthIgnore, 3) & MyI.UnitL & " on right side.")
            ' From the stage's excavation node to the node before the cut, both end entries of
            ' each spring lose stiffness and resistance for stage MyN.
            For i = MyW.RES.iExc(MyN) To iCut - 1
                MyW.SpRI(i).Sp(MyN) = 0
                MyW.SpRJ(i).Sp(MyN) = 0
                MyW.SpRI(i).R(MyN) = 0
                MyW.SpRJ(i).R(MyN) = 0
            Next
            i = iCut
            MyW.SpRI(i).Sp(MyN) = 0
            MyW.SpRI(i).R(MyN) = 0
        Else
            If OptRecordXML Then MyXML.Add_SimpleText("Ignore passive resistance for a depth of " & Math.Round(DepthIgnore, 3) & MyI.UnitL & " on left side.")
            For i = MyW.RES.iExc(MyN) To iCut - 1
                MyW.SpLI(i).Sp(MyN) = 0
                MyW.SpLJ(i).Sp(MyN) = 0
                MyW.SpLI(i).R(MyN) = 0
                MyW.SpLJ(i).R(MyN) = 0
            Next
            i = iCut
            MyW.SpLI(i).Sp(MyN) = 0
            MyW.SpLI(i).R(MyN) = 0
        End If
L0:
    End Sub

    ''' <summary>
    ''' Scales cohesion linearly from zero at the passive surface to its full value at
    ''' RES_PassiveSofteningDepth below it, then re-evaluates each affected spring pair. The side
    ''' sign is the reverse of the previous routine: positive means right here.
    ''' </summary>
    Public Sub Resist_Passive_SofteningCohesion(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef RS_SIDE As Integer, ByRef ST As Stage, ByRef MyWinst As WallInstance, ByRef MyI As ProjectInformation)
        Dim Elsurface As Double
        Dim i As Integer
        Dim istart As Integer
        Dim Zrelative As Double
        Dim alpha1 As Double

        If RS_SIDE > 0 Then Elsurface = ST.SurfaceR(0).Y Else Elsurface = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        istart = MOD_Walls.Find_iAtEL(MyW.RES.EL, Elsurface)
        ' A negative index means the surface elevation is off the wall, so nothing is softened.
        If istart < 0 Then Exit Sub 'beyond scope of wall
        ' A zero or negative softening depth returns before the division in Zrelative.
        If ST.RES_PassiveSofteningDepth <= 0 Then Exit Sub

        Dim SofteningBottom As Double = Elsurface - ST.RES_PassiveSofteningDepth

        ' adhesionPerSu is a percentage, so 50 gives alpha1 = 0.5.
        alpha1 = MyWinst.adhesionPerSu / 100

        'softening based on factor alpha and Su at macro elements
        If RS_SIDE = 1 Then
            ' Only RS_SIDE exactly 1 treats the right side. Any other value falls to the left
            ' branch, which also sets the caller's RS_SIDE to -1 because it is ByRef.
            For i = istart To MyW.Nd
                ' Depth below the surface as a fraction of the softening depth. With a depth of 2
                ' and a node 0.5 below, this is 0.25, so cohesion drops to a quarter; a node at
                ' the surface gets zero.
                Zrelative = (Elsurface - MyW.RES.EL(i)) / ST.RES_PassiveSofteningDepth
                ' Nodes run downward, so the first node deeper than the softening depth ends the
                ' routine.
                If Zrelative > 1 Then Exit Sub

                ' Cohesion is scaled in place, so a second call on the same stage compounds the
                ' reduction.
                MyW.SpRI(i).c(MyN) *= Zrelative
                MyW.SpRJ(i).c(MyN) *= Zrelative

                ' Both end springs are passed with the stage's vertical stresses SvR and SvTR and
                ' with alpha1, so their pressures follow the reduced cohesion.
                Call SoilSpringPressuresKpBase(MyN, MyW.SvR(i, MyN), MyW.SpRI(i), ST, alpha1, False, Nothing, MyW.SvTR(i, MyN), MyI)
                Call SoilSpringPressuresKpBase(MyN, MyW.SvR(i, MyN), MyW.SpRJ(i), ST, alpha1, False, Nothing, MyW.SvTR(i, MyN), MyI)
            Next

        Else
            'LEFT Passive
            RS_SIDE = -1
            For i = istart To MyW.Nd
                Zrelative = (Elsurface - MyW.RES.EL(i)) / ST.RES_PassiveSofteningDepth
                If Zrelative > 1 Then Exit Sub

                MyW.SpLI(i).c(MyN) *= Zrelative
                MyW.SpLJ(i).c(MyN) *= Zrelative

                Call SoilSpringPressuresKpBase(MyN, MyW.SvL(i, MyN), MyW.SpLI(i), ST, alpha1, False, Nothing, MyW.SvTL(i, MyN), MyI)
                Call SoilSpringPressuresKpBase(MyN, MyW.SvL(i, MyN), MyW.SpLJ(i), ST, alpha1, False, Nothing, MyW.SvTL(i, MyN), MyI)
            Next
        End If

    End Sub


    ''' <summary>
    ''' applies a custom resistance pressure template
    ''' </summary>
    Public Sub Resist_Custom(ByRef MyN As Integer, ByRef RS_Side As Integer, ByRef MyW As WallResults, ByRef ST As Stage)
        'applies custom resistance pressure template
        Dim i As Integer
        ' j starts as Nd, giving both arrays Nd+1 entries, one per node. It is reused later for
        ' the template's top node.
        Dim j As Integer = MyW.Nd
        Dim kF As Integer
        Dim k As Integer
        Dim slope As Double
        Dim P As Double

        ' LeftPressure holds each spring's I-end value and rightpressure its J-end value, not the
        ' two wall sides. RS_Side picks the side at the end.
        Dim LeftPressure(j) As Double
        Dim rightpressure(j) As Double
        'PASSIVE PRESSURE TEMPLATE
        'use template points Y(i) ONLY!
        'DETERMINE PRESSURES at wall elevations using template and linear interpolations
        kF = ST.RES_PRESS.Y.GetUpperBound(0)
        ' Each consecutive pair of template points is a segment. An empty template (kF = -1)
        ' leaves all pressures zero.
        If kF > 0 Then
            For k = 0 To kF - 1
                ' Only descending pairs are interpolated, and rising pairs are ignored. With Y
                ' going 10 to 6 and P going 0 to 40, the slope is -10, so a node at 8 gets 0 +
                ' (-10)(8-10) = 20.
                If ST.RES_PRESS.Y(k + 1) < ST.RES_PRESS.Y(k) Then
                    Try
                        slope = (ST.RES_PRESS.P(k + 1) - ST.RES_PRESS.P(k)) / (ST.RES_PRESS.Y(k + 1) - ST.RES_PRESS.Y(k))
                    Catch ex As Exception

                    End Try

                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= ST.RES_PRESS.Y(k) And MyW.RES.EL(i) >= ST.RES_PRESS.Y(k + 1) Then
                            P = ST.RES_PRESS.P(k) + slope * (MyW.RES.EL(i) - ST.RES_PRESS.Y(k))
                            LeftPressure(i) = P
                            rightpressure(i) = P ' left and right symetric
                        End If
                        ' Nodes are scanned from the top, so once a node is below the segment the
                        ' rest are skipped.
                        If MyW.RES.EL(i) < ST.RES_PRESS.Y(k + 1) Then Exit For
                    Next
                ElseIf ST.RES_PRESS.Y(k) = ST.RES_PRESS.Y(k + 1) Then ' uniform pressure 
                    For i = 0 To MyW.Nd - 1
                        If ST.RES_PRESS.Y(k) <= MyW.RES.EL(i) And ST.RES_PRESS.Y(k) > MyW.RES.EL(i + 1) Then
                            LeftPressure(i) = ST.RES_PRESS.P(k)
                            rightpressure(i) = ST.RES_PRESS.P(k + 1)
                        End If
                    Next
                End If
            Next
            'zero out any passively applied pressures near wall top
            j = Find_iAtEL(MyW, ST.RES_PRESS.Y(0))
            ' The node at the template top gets no I-end pressure. If no node matches, nothing
            ' changes.
            If j >= 0 Then LeftPressure(j) = 0
        ElseIf kF = 0 Then 'one point
            P = ST.RES_PRESS.P(0)
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < ST.RES_PRESS.Y(0) Then
                    LeftPressure(i) = P
                    rightpressure(i) = P
                End If
                If MyW.RES.EL(i) = ST.RES_PRESS.Y(0) Then
                    LeftPressure(i) = 0
                    rightpressure(i) = P
                End If
            Next
        End If
        ' The bottom node's J end is always zero, whatever the template.
        rightpressure(MyW.Nd) = 0
        ' Only RS_Side -1 or 1 writes to the springs, overwriting R for stage MyN at every node,
        ' including zeros outside the template. Any other value leaves the springs untouched.
        If RS_Side = -1 Then
            For i = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = LeftPressure(i)
                MyW.SpLJ(i).R(MyN) = rightpressure(i)
            Next
        ElseIf RS_Side = 1 Then
            For i = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = LeftPressure(i)
                MyW.SpRJ(i).R(MyN) = rightpressure(i)
            Next
        End If

    End Sub

End Module

End Namespace
