' Computes wall deflection profiles by integrating segment loads and moments, moves those profiles
' to match target displacements at two nodes, fills factor-of-safety requirement records from a
' soil code case, and computes Rankine active, at-rest and passive spring pressures. CALC_WallDX
' builds deflections upward from node iST, and the Reallign routines then shift and rotate such an
' array in place. Each rotation is linear in elevation about node iBOT. SetUp_SPRpressures runs
' SoilSpringPressures on the four springs of every node, then, when recording is on, reruns it on
' sample nodes so the working is written to the XML result.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Sub CALC_WallDX(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef wt() As Double, ByRef wb() As Double, ByRef QL() As Double, ByRef VI() As Double, ByRef VJ() As Double, ByRef M1() As Double, BaseD As Double, ByRef DX() As Double, iST As Integer)
        '###########################################################
        'Calculates DHi and DHi+1  deflections
        'Deflections are calculated in INCHES
        '###########################################################
        Dim I As Integer
        Dim ET As Double, EC As Double, EM As Double, ET2 As Double, EC2 As Double, EM2 As Double
        Dim x As Double, EX As Double, MM As Object, MC As Object, QA As Object, Emm As Object
        ' Walks segments from iST up to the top, because index 0 is the top node. DX(iST) is the
        ' starting value and is not reset here, so the caller must seed it. Each pass adds one
        ' segment's deflection increment to the node below to get the node above.
        For I = iST To 1 Step -1
            '####################
            'ZERO is at the TOP
            '####################
            x = MyW.RES.EL(I - 1) - MyW.RES.EL(I)
            'RECALL: w=wt+(x-L)*SLp added into Vx and Mx. Not hear because integration constants not zero
            ET = wt(I)
            EC = wb(I - 1)
            ' The load varies linearly across the segment, from wb at the upper node to wt at the
            ' lower node. EM is that gradient per foot; for example, wt=10, wb=4 and x=2 give
            ' EM=3.
            EM = (ET - EC) / x
            QA = -VJ(I)
            ' MM is the moment constant of integration. It is chosen so that the shear term and
            ' the twice-integrated load, added to it, reproduce the change in stored moment
            ' between the two nodes.
            MM = (MyW.RES.M(I - 1, MyN) - MyW.RES.M(I, MyN)) - ((EC * x ^ 2 / 2 + EM * x ^ 3 / 6) + QA * x)
            MC = 0
            Emm = 0 'no  third order
            ET2 = MM + ((EC * x ^ 2 / 2 + EM * x ^ 3 / 6) + QA * x)
            EC2 = M1(I - 1)
            ' Dividing EI by 144 rescales it by the square inches in a square foot, to match the
            ' foot-based segment length x.
            EX = MyW.EI(I, MyN) / 144
            ' The moment polynomial is integrated twice more to get the deflection increment over
            ' length x. MC and Emm are zero, so there is no slope or offset term and the increment
            ' starts from zero at node I.
            EM2 = ((EC * x ^ 4 / 24 + EM * x ^ 5 / 120) + (QA * x ^ 3) / 6 + (MM * x ^ 2) / 2 + MC * x + Emm) / EX
            EC2 = ((M1(I - 1) - M1(I))) / x
            ET2 = ((M1(I) * x ^ 2 / 2 + EC2 * x ^ 3 / 6)) / EX
            DX(I - 1) = DX(I) + EM2
        Next I
        ' Increments are summed in feet first, so the conversion to inches has to come after the
        ' accumulation loop. It covers nodes 0 through iST.
        For I = iST To 0 Step -1
            DX(I) = DX(I) * 12 '----feet to inches
        Next I
        'Set DX=0 below the Depth of clay <Ist>
        For I = iST + 1 To MyW.Nd
            ' Any exception here is discarded, for example when DX has fewer than Nd+1 entries.
            ' Zeroing then simply stops having effect past the array end.
            Try
                DX(I) = 0
            Catch exc As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Shifts DX so that DX(iBOT)=DxB, then subtracts a linear-in-elevation correction that is zero
    ''' at iBOT, which leaves DX(iTOP)=DxB+DxT. DxT is therefore the top's offset relative to the
    ''' bottom. Example: after the shift DX(iBOT)=0.2, DX(iTOP)=1.0, DxT=0.5, top elevation 10 and
    ''' bottom 0; then DMJDIF=(1.0-0.5-0.2)/10=0.03 and the top becomes 0.7. iBOT must be at or
    ''' below iTOP (iBOT≥iTOP), since the loops step down from iBOT.
    ''' </summary>
    Public Sub Reallign_DX(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, iBOT As Integer, iTOP As Integer, ByRef DX() As Double, DxB As Double, DxT As Double, UseCons_DXbelowIst As Boolean, IncludeAboveItop As Boolean, IncludeBelowBot As Boolean)
        'ByRef DX() is the deflection like DHinches(MainINSTANCE) (DH1 to DH12)
        If iBOT = iTOP Then Exit Sub
        Dim I As Integer
        Dim DXDIF As Double
        Dim DMJDIF As Double
        DXDIF = DX(iBOT) - DxB '--------translate the DX() profile to make DX(iBOT) downstream with DxB
        ' The same translation is carried to nodes outside the iBOT..iTOP range only when the
        ' matching flag is set. Otherwise those nodes keep their old values.
        If IncludeAboveItop And iTOP > 0 Then
            For I = iTOP - 1 To 0 Step -1
                DX(I) -= DXDIF
            Next
        End If
        If IncludeBelowBot And iBOT < MyW.Nd Then
            For I = iBOT + 1 To MyW.Nd Step 1
                DX(I) -= DXDIF '------------ to ACCOUNT for SCOUR under last stage
            Next
        End If
        'DXtoB
        For I = iBOT To iTOP Step -1
            DX(I) = DX(I) - DXDIF
        Next
        ' Computed after every shift is applied, so DX(iBOT) here already equals DxB.
        DMJDIF = (DX(iTOP) - DxT - DX(iBOT)) / (MyW.RES.EL(iTOP) - MyW.RES.EL(iBOT))
        For I = iBOT To iTOP Step -1
            DX(I) -= DMJDIF * (MyW.RES.EL(I) - MyW.RES.EL(iBOT))
        Next
        ' Nodes outside the range receive the same linear correction. Together with the shift
        ' above, this moves the profile as one rigid rotation about iBOT.
        If IncludeAboveItop And iTOP > 0 Then
            For I = iTOP - 1 To 0 Step -1
                DX(I) -= DMJDIF * (MyW.RES.EL(I) - MyW.RES.EL(iBOT))
            Next
        End If
        If IncludeBelowBot And iBOT < MyW.Nd Then
            For I = iBOT + 1 To MyW.Nd Step 1
                DX(I) -= DMJDIF * (MyW.RES.EL(I) - MyW.RES.EL(iBOT))
            Next
        End If
        ' Runs last and overwrites iBOT through Nd with DxB. This replaces any shift or rotation
        ' already applied below iBOT.
        If UseCons_DXbelowIst Then
            For I = iBOT To MyW.Nd
                DX(I) = DxB
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Works on the whole array and targets zero at both nodes. The shift makes DX(iBOT)=0, and the
    ''' rotation about iBOT then makes DX(iTOP)=0. EL needs at least as many entries as DX, because
    ''' every index up to DX's upper bound is read.
    ''' </summary>
    Public Sub Reallign_DX_AtTwoPoints(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, iBOT As Integer, iTOP As Integer, ByRef DX() As Double)
        'ByRef DX() is the deflection like DHinches(MainINSTANCE) (DH1 to DH12)
        If iBOT = iTOP Then Exit Sub
        Dim I As Integer, J As Integer
        Dim DXDIF As Double
        Dim DMJDIF As Double
        DXDIF = DX(iBOT)
        J = DX.GetUpperBound(0)
        For I = 0 To J
            DX(I) -= DXDIF
        Next
        'DXtoB
        DMJDIF = (DX(iTOP) - DX(iBOT)) / (MyW.RES.EL(iTOP) - MyW.RES.EL(iBOT))
        For I = 0 To J
            DX(I) -= DMJDIF * (MyW.RES.EL(I) - MyW.RES.EL(iBOT))
        Next
    End Sub

    ''' <summary>
    ''' Changes only nodes iBOT through iTOP. Unlike Reallign_DX, DxT here is an absolute target:
    ''' the shift sets DX(iBOT)=DxB, and because DMJDIF subtracts (DxT-DxB), the rotation leaves
    ''' DX(iTOP)=DxT.
    ''' </summary>
    Public Sub Reallign_M(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, iBOT As Integer, iTOP As Integer, ByRef DX() As Double, DxB As Double, DxT As Double)
        If iBOT = iTOP Then Exit Sub
        Dim I As Integer
        Dim DXDIF As Double
        Dim DMJDIF As Double
        DXDIF = DX(iBOT) - DxB
        For I = iBOT To iTOP Step -1
            DX(I) = DX(I) - DXDIF
        Next
        DMJDIF = (DX(iTOP) - (DxT - DxB) - DX(iBOT)) / (MyW.RES.EL(iTOP) - MyW.RES.EL(iBOT))
        For I = iBOT To iTOP Step -1
            DX(I) = DX(I) - DMJDIF * (MyW.RES.EL(I) - MyW.RES.EL(iBOT))
        Next
    End Sub


    Public Function SetMinToeFSrequirements(ByRef S As MOD_SoilCodes.SoilCodeCase, IsCantilever As Boolean) As MOD_SoilCodes.FS_RequirementsToe
        'Constructs a FS_RequirementsToe based on the specified Soilcode recommendations
        'Initializes non-recommendation values (FS_HYD, FS_toe_Circular and FS_toe_Passive)

        Dim x As New MOD_SoilCodes.FS_RequirementsToe
        ' Without recommendations, the record is returned exactly as New creates it, and no field
        ' is copied from S.
        If Not S.HasFSrecommendations Then
            'Do nothing
        Else
            x.FS_toe = S.FSrecommend.FS_toe
            ' The basal values come through the shared helper, so they are filled whenever the toe
            ' values are.
            SetMinBasalFSrequirements(x, S)
            x.FS_toe_Circular = S.FSrecommend.FS_toe_Circular
            x.FS_HYD = S.FSrecommend.FS_HYD
            x.FS_toe_Passive = S.FSrecommend.FS_toe_Passive
            ' Cantilever walls take the cantilever-specific length and rotation factors in place
            ' of the general ones.
            If IsCantilever Then
                x.FS_toe_Length = S.FSrecommend.FS_toe_Cantilever_L
                x.FS_toe_Rotation = S.FSrecommend.FS_toe_Cantilever
            Else
                x.FS_toe_Length = S.FSrecommend.FS_toe_Length
                x.FS_toe_Rotation = S.FSrecommend.FS_toe_Rotation
            End If
        End If
        Return x
    End Function
    Public Sub SetMinBasalFSrequirements(ByRef v As MOD_SoilCodes.FS_RequirementsToe, ByRef S As MOD_SoilCodes.SoilCodeCase)
        v.FS_Basal = S.FSrecommend.FS_Basal
        v.FS_Basal_Circular = S.FSrecommend.FS_Basal_Circular
        v.FS_Basal_Prandtl = S.FSrecommend.FS_Basal_Prandtl
        v.FS_Basal_PrandtlCN = S.FSrecommend.FS_Basal_PrandtlCN
    End Sub

    Public Sub SetUp_SPRpressures(MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim II As Integer, FIRST As Integer, RecXML As Boolean
        ' Adhesion is stored as a percentage, so for example 50 becomes 0.5. SoilSpringPressures
        ' applies it only when the stage enables wall KaC or KpC.
        Dim AC As Double = Winst.adhesionPerSu / 100
        With MyW
            For II = 0 To .Nd
                Call SoilSpringPressures(MyN, .SvL(II, MyN), .SpLI(II), ST, AC, False, MyXML, .SvTL(II, MyN), MyI)
                Call SoilSpringPressures(MyN, .SvL(II, MyN), .SpLJ(II), ST, AC, False, MyXML, .SvTL(II, MyN), MyI)
                Call SoilSpringPressures(MyN, .SvR(II, MyN), .SpRI(II), ST, AC, False, MyXML, .SvTR(II, MyN), MyI)
                Call SoilSpringPressures(MyN, .SvR(II, MyN), .SpRJ(II), ST, AC, False, MyXML, .SvTR(II, MyN), MyI)
            Next
            ' The recording pass recomputes with identical inputs, so the spring values do not
            ' change; it only writes the working for sample nodes.
            If OptRecordXML Then
                MyXML.Add_SimpleText("Preliminary Rankine active, at-rest, and passive pressure calculations for stage: " & ST.Name)
                'LEFT HS
                FIRST = -1
                RecXML = OptRecordXML
                For II = 0 To .Nd
                    If Not (.SvL(II, MyN) = 0) Then
                        If Not (FIRST = .SpLI(II).SoilIndex(MyN)) Or II = .Nd Then 'look for soils
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on left side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpLI(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvL(II, MyN), .SpLI(II), ST, AC, True, MyXML, .SvTL(II, MyN), MyI)
                            FIRST = .SpLI(II).SoilIndex(MyN)
                        End If
                        ' A J spring whose soil differs from FIRST marks a layer interface at this
                        ' node, so the working is written for both springs there.
                        If Not (.SpLJ(II).SoilIndex(MyN) = FIRST) Then 'look for soils
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on left side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpLI(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvL(II, MyN), .SpLI(II), ST, AC, True, MyXML, .SvTL(II, MyN), MyI)
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on left side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpLJ(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvL(II, MyN), .SpLJ(II), ST, AC, True, MyXML, .SvTL(II, MyN), MyI)
                            FIRST = .SpLJ(II).SoilIndex(MyN)
                        End If
                    End If
                Next
                'RIGHT HS
                FIRST = -1
                ' The right side uses the same sampling as the left, but with its own FIRST reset.
                For II = 0 To .Nd
                    If Not (.SvR(II, MyN) = 0) Then
                        If Not (FIRST = .SpRI(II).SoilIndex(MyN)) Or II = .Nd Then 'look for soils
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on right side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpRI(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvR(II, MyN), .SpRI(II), ST, AC, True, MyXML, .SvTR(II, MyN), MyI)
                            FIRST = .SpRI(II).SoilIndex(MyN)
                        End If
                        If Not (.SpRJ(II).SoilIndex(MyN) = FIRST) Then 'look for soils
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on right side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpRI(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvR(II, MyN), .SpRI(II), ST, AC, True, MyXML, .SvTR(II, MyN), MyI)
                            MyXML.Add_SimpleText("Sample Rankine pressure calculation on right side at El. " & Math.Round(.RES.EL(II), 3) & MyI.UnitL & ", soil type: " & Soils(.SpRJ(II).SoilIndex(MyN)).Name)
                            Call SoilSpringPressures(MyN, .SvR(II, MyN), .SpRJ(II), ST, AC, True, MyXML, .SvTR(II, MyN), MyI)
                            FIRST = .SpRJ(II).SoilIndex(MyN)
                        End If
                    End If
                Next
                MyXML.Add_SimpleText("End of preliminary Rankine active, at-rest, and passive pressure calculations for stage: " & ST.Name)
            End If
        End With
    End Sub

    ''' <summary>
    ''' An inactive spring gets zero for all three pressures and keeps sv1 as its vertical stress.
    ''' Active springs get Rankine active and passive values from friction angle Fr, cohesion c and
    ''' the adhesion factors, and at-rest from Ko.
    ''' </summary>
    Public Sub SoilSpringPressures(MyN As Integer, sv1 As Double, ByRef SPR As ModMain.SoilSpring, ByRef ST As MOD_StageClass.Stage, ByRef aSuP As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, SVT As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim K1 As Double, KP As Double, ac As Double, aPc As Double, sv As Double
        sv = sv1
        If Not SPR.IsActive(MyN) Then
            SPR.Sp(MyN) = 0
            SPR.Sa(MyN) = 0
            SPR.So(MyN) = 0
            SPR.Sv(MyN) = sv1
            Exit Sub
        End If
        ' The adhesion factors stay zero unless the stage turns them on, which reduces the
        ' square-root terms below to √K.
        If ST.UseWallKaC Then ac = aSuP
        If ST.UseWallKpC Then aPc = aSuP
        '
        If SPR.SoilType(MyN) = 1 Then
            ' Only the Undrained case changes anything for soil type 1: it swaps in total vertical
            ' stress SVT. The other cases keep the passed stress.
            Select Case ST.UndrainedAnalysis
                Case UndrainedAnalysisCode.UndrainedAll
                Case UndrainedAnalysisCode.Soil
                    If SPR.InitialUndrained(MyN) Then
                        'NOTE: SPR.Fr=0 then KP=1 and KA=1
                    End If
                Case UndrainedAnalysisCode.Undrained
                    sv = SVT
            End Select
        End If
        ' Fr is in radians, as the degree conversion in the recorded output shows. For example,
        ' Fr=π/6 (30°) gives sin=0.5, so K1=0.5/1.5=1/3 and KP=3.
        K1 = (1 - Math.Sin(SPR.Fr(MyN))) / (1 + Math.Sin(SPR.Fr(MyN)))
        KP = 1 / K1
        '
        If OptRecordXML And Not (sv = 0) Then
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "u.stage." & MyN, Math.Round(SPR.Fr(MyN) * 180 / Math.PI, 2), "deg.")
                MyXML.Add_SimpleEqual("Su", "stage." & MyN, Math.Round(SPR.c(MyN), 3), MyI.UnitS & " total stress undrained shear strength.")
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.tot", Math.Round(sv, 3), MyI.UnitS & " total vertical stress.")
                MyXML.Add_TwoParameterFraction("K", "au.h", "1 - sin(" & Mod_Math.GREEK_PHI & ")", "", "1 + sin(" & Mod_Math.GREEK_PHI & ")", "", Math.Round(K1, 3), " Rankine, horizontal ground.")
                MyXML.Add_TwoParameterFraction("K", "pu.h", "1", "", "K", "a.h", Math.Round(KP, 3), " Rankine, horizontal ground.")
            Else
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "stage." & MyN, Math.Round(SPR.Fr(MyN) * 180 / Math.PI, 2), "deg.")
                MyXML.Add_SimpleEqual("c", "stage." & MyN, Math.Round(SPR.c(MyN), 3), MyI.UnitS & " either effective cohesion or undrained shear strength.")
                MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.eff", Math.Round(sv, 3), MyI.UnitS & " effective vertical stress.")
                MyXML.Add_TwoParameterFraction("K", "a.h", "1 - sin(" & Mod_Math.GREEK_PHI & ")", "", "1 + sin(" & Mod_Math.GREEK_PHI & ")", "", Math.Round(K1, 3), " Rankine, horizontal ground.")
                MyXML.Add_TwoParameterFraction("K", "p.h", "1", "", "K", "a.h", Math.Round(KP, 3), " Rankine, horizontal ground.")
            End If
        End If
        ' Replaces only the passive coefficient. The active pressure still uses the Rankine K1.
        If ST.Resist_PressureMethod = 1 Then 'Caquot-Kerisel model.
            KP = MODsoils.Kp_CaquotKerisel(SPR.Fr(MyN), 0, 0, True, True)
        End If
        '########Lateral ACTIVE pressure
        SPR.Sa(MyN) = K1 * sv - 2 * SPR.c(MyN) * (K1 * (1 + ac)) ^ 0.5
        SPR.Sa(MyN) = Math.Max(0, SPR.Sa(MyN))
        ' These hold the pieces of the displayed formula, one per term: text, subscript and
        ' exponent. DIVMsg stays empty.
        Dim FRICMsg(4), NAmsg(4), DENMsg(4), DIVMsg(4) As String
        If OptRecordXML And Not (sv = 0) Then
            FRICMsg(0) = "K" : DENMsg(0) = "a.h"
            FRICMsg(1) = Mod_Math.GREEK_Sigma : DENMsg(1) = "v.eff"
            FRICMsg(2) = "- 2 c (K" : DENMsg(2) = "a.h"
            FRICMsg(3) = " (1+ " & Mod_Math.GREEK_ALPHA : DENMsg(3) = "KaC"
            FRICMsg(4) = "))" : NAmsg(4) = "0.5"
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                DENMsg(1) = "v.tot" : FRICMsg(2) = "- 2 Su (K"
            End If
            MyXML.Add_MergeGeneric(Mod_Math.GREEK_Sigma, "h.a.Rankine", DIVMsg, FRICMsg, DENMsg, NAmsg, Math.Round(SPR.Sa(MyN), 3), MyI.UnitS & " for horizontal ground.")
            MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "KaC", Math.Round(ac, 3), " factor for cohesive adhesion on vertical face.")
        End If
        '########Lateral AT-REST pressure
        SPR.Sv(MyN) = sv1
        SPR.So(MyN) = Math.Max(0, SPR.Sv(MyN) * SPR.Ko(MyN))
        '########Lateral PASSIVE pressure
        SPR.Sp(MyN) = KP * sv + 2 * SPR.c(MyN) * (KP * (1 + aPc)) ^ 0.5
        SPR.Sp(MyN) = Math.Max(0, SPR.Sp(MyN))
        '#########Passive pressure is NOT ZERO when "sv" is Zero
        If OptRecordXML And Not (sv = 0) Then
            FRICMsg(0) = "K" : DENMsg(0) = "p.h"
            FRICMsg(1) = Mod_Math.GREEK_Sigma : DENMsg(1) = "v.eff"
            FRICMsg(2) = "+ 2 c (K" : DENMsg(2) = "p.h"
            FRICMsg(3) = " (1+ " & Mod_Math.GREEK_ALPHA : DENMsg(3) = "KpC"
            FRICMsg(4) = "))" : NAmsg(4) = "0.5"
            If SPR.SoilType(MyN) = 1 And ST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then
                DENMsg(1) = "v.tot" : FRICMsg(2) = "+ 2 Su (K"
            End If
            MyXML.Add_MergeGeneric(Mod_Math.GREEK_Sigma, "h.p.Rankine", DIVMsg, FRICMsg, DENMsg, NAmsg, Math.Round(SPR.Sp(MyN), 3), MyI.UnitS & " for horizontal ground.")
            MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "KpC", Math.Round(aPc, 3), " factor for cohesive adhesion on vertical face.")
            '
            MyXML.Add_SimpleEqual("K", "o", Math.Round(SPR.Ko(MyN), 3), " at-rest lateral pressure coef. from soil layer data.")
            MyXML.Add_TwoParameterMultiply(Mod_Math.GREEK_Sigma, "o", "K", "o", Mod_Math.GREEK_Sigma, "v.Eff", Math.Round(SPR.So(MyN), 3), MyI.UnitS & " at-rest pressures for horizontal ground.")
        End If
    End Sub

End Module
End Namespace
