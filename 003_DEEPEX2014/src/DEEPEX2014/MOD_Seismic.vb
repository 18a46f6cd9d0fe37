' Computes the earthquake increment of lateral pressure at each wall node for stage MyN and writes
' it into MyW.EQI and MyW.EQJ. Each of the four routines is a separate way to build the diagram: a
' rectangle from total vertical stress and accelerations, a per-node coefficient from KEFF_R_SHI
' reshaped as a trapezoid of equal force, a straight line between two user points, and a piecewise
' user profile. All of them walk node index Z from 0 at the top to MyW.Nd at the bottom, where
' RES.EL falls as Z rises. They treat EQI as the value on the upper side of a node and EQJ as the
' value on its lower side, and they give a magnitude the sign -DR_SIDE.
Option Explicit On
Imports DeepEx2014.ModMain
Imports DeepEx2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_Seismic

#Region "Module EQ Methods complete"
    '==========
    '20130923
    '
    '20110711
    '   [ADDED] tempECHO & XML string into Excit. Pressures calculations

    '20110325 updated again

    Public Sub Seismic_SEMIRIGID(ByRef MyN As Integer, ByRef DR_SIDE As Integer, _
                                 ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, _
                                 ByRef tempECHO As String, ByRef MySpaceS As String, _
                                 ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)
        'R10.1.5
        'R6:
        'GOAL: calculate Excitation pressures using SEMI-RIGID method (rectangular distribution)
        'WRITTEN 20101010
        'R10.1.5
        Dim SeismicH As Double, EQSTEP As Double, V_KH As Double
        ' Max_iZ, the last loaded node, starts at the bottom node Nd and is narrowed below. The
        ' pressure EQSTEP is one constant spread from node iSurL down to Max_iZ.
        Dim Z As Integer, Max_iZ As Integer = MyW.Nd
        'determine height on which the seismic load is applying
        'check if we apply to excavation or to the bottom of the wall
        'limit value for design to the bottom of wall if applicable:
        '20110118
        Dim ElBot As Double = ST.WallBottomActive
        ' Max_iZ is first limited to the node at the active wall bottom. When EQ_Hexc is set, the
        ' next branch replaces that limit outright with the excavation node.
        Max_iZ = System.Math.Min(Max_iZ, MOD_Walls.Find_iAtEL(MyW, ElBot))
        If ST.EQ_Hexc Then
            Max_iZ = MOD_Walls.Find_iExc(MyW, ST)
            '20111229
            tempECHO = tempECHO & MySpaceS & "* Seismic pressures are added only from top to excavation elevation" & vbCrLf
        Else
            tempECHO = tempECHO & MySpaceS & "* Seismic pressures are added from top to bottom of wall." & vbCrLf
        End If
        '--> record in XML output
        If OptRecordXML Then
            If ST.EQ_Hexc Then
                MyXML.Add_SimpleText("Seismic pressures are added only from top to excavation subgrade:")
            Else
                MyXML.Add_SimpleEqual("Seismic pressures are added from top to bottom of wall at El", "bot", System.Math.Round(ElBot, 3), MyI.UnitL)
            End If
        End If
        Dim SrExcAtEL(Max_iZ) As Double
        Dim ElTop As Double, ElBotSur As Double
        ' ElTop is the last point of the left surface and ElBotSur the first point of the right
        ' surface. Comparing the two shows which side of the wall stands higher.
        ElTop = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        ElBotSur = ST.SurfaceR(0).Y
        ' Any exception ends the method silently. Values already written into MyW stay as they
        ' are.
        Try
            ' The start node is the stored top node for this stage unless a slope case below moves
            ' it.
            Dim iSurL As Integer = MyW.RES.iSUR(MyN)
            Dim Sv As Double
            ' A DR_SIDE other than -1 or 1 leaves Sv at zero, so EQSTEP becomes zero.
            Select Case DR_SIDE
                Case Is = -1 'toe surcharge on the right at top El

                    '-------------------
                    'ACTIVE PRESSURE SIDE
                    '-------------------
                    Sv = MyW.SvTL(Max_iZ, MyN)
                    'to get back total stress going along the slope:
                    If ElBotSur > ElTop Then
                        ' Sv has already been read at the original Max_iZ. When the right surface
                        ' is higher, loading starts at the node at ElTop and Max_iZ is reset to
                        ' Nd, so it runs to the wall end.
                        iSurL = MOD_Walls.Find_iAtEL(MyW, ElTop)
                        Max_iZ = MyW.Nd
                    End If
                    tempECHO = tempECHO & MySpaceS & "* Surface elevation (left) ELtop = " & ElTop & ", bottom (right) Elbot= " & ElBotSur & vbCrLf
                Case Is = 1 'toe surcharge on the left at bottom El

                    '-------------------
                    'ACTIVE PRESSURE SIDE
                    '-------------------
                    Sv = MyW.SvTR(Max_iZ, MyN)

                    ' This mirrors the left case: when the left surface is higher than the right,
                    ' loading starts at the node at ElBotSur and runs to Nd.
                    If ElBotSur < ElTop Then
                        iSurL = MOD_Walls.Find_iAtEL(MyW, ElBotSur)
                        Max_iZ = MyW.Nd
                    End If
                    tempECHO = tempECHO & MySpaceS & "* Surface elevation (left) ELtop = " & ElBotSur & ", bottom (right) Elbot= " & ElTop & vbCrLf
            End Select
            tempECHO = tempECHO & MySpaceS & "* Total vertical stress on retained side at ELexc SVT= " & System.Math.Round(Sv, 3) & MyI.UnitS & vbCrLf

            ' The loaded height runs from the start node down to the end node and is clamped at
            ' zero. A zero height forces Sv, and so the pressure, to zero.
            SeismicH = MyW.RES.EL(iSurL) - MyW.RES.EL(Max_iZ)
            SeismicH = System.Math.Max(SeismicH, 0)
            '--> record in XML output
            If OptRecordXML Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.bot", System.Math.Round(Sv, 3), MyI.UnitS & " (total vertical stress at bottom)")
                MyXML.Add_SimpleEqual("H", "eq", System.Math.Round(SeismicH, 3), MyI.UnitL & " (height considered in seismic pressures)")
            End If
            If SeismicH = 0 Then Sv = 0
            Dim Bfactor As Double
            Bfactor = ST.EQ_R
            Bfactor = System.Math.Max(1, Bfactor)
            ' Example: Sv 200, EQ_ay 0.1, EQ_ax 0.2, EQ_B 1 gives 200 x 0.9 x 0.2 x 1 = 36.
            EQSTEP = Sv * (1 - ST.EQ_ay) * ST.EQ_ax * ST.EQ_B
            tempECHO = tempECHO & MySpaceS & "* Seismic pressure (rectangular diagram) EQ =  SVFT x (1-Az) x Ax x Bfactor = " & vbCrLf
            tempECHO = tempECHO & MySpaceS & "*     EQ= " & System.Math.Round(Sv, 3) & " x (1 - " & System.Math.Round(ST.EQ_ay, 3) & ") x " & System.Math.Round(ST.EQ_ax, 3) & " x " & ST.EQ_B & " = " & System.Math.Round(EQSTEP, 3) & MyI.UnitS & vbCrLf & vbCrLf
            '--> record in XML output
            If OptRecordXML Then
                MyXML.Add_SimpleEqual("B", "eq", System.Math.Round(ST.EQ_B, 3), " (semirigid seismic method factor)")
                Dim tmpParam(3) As String
                tmpParam(0) = MyXML.Return_OneParameter(GREEK_Sigma, "vTot.bot", "")
                tmpParam(1) = MyXML.Return_OneParameter("(1 - A", "z", "")
                tmpParam(2) = MyXML.Return_OneParameter(") A", "x", "")
                tmpParam(3) = MyXML.Return_OneParameter("B", "eq", "")
                MyXML.Add_GenericEquations("q", "h.eq", tmpParam, System.Math.Round(EQSTEP, 3), MyI.UnitS & " (earthquake pressure applied as rectangular distribution)")
            End If

            '-------------------
            'ACTIVE PRESSURE SIDE
            '-------------------
            For Z = iSurL To Max_iZ
                ' Inside the range EQI and EQJ are equal, so the diagram is flat. Side -1 gets
                ' +EQSTEP and side 1 gets -EQSTEP.
                MyW.EQI(Z, MyN) = -DR_SIDE * EQSTEP
                MyW.EQJ(Z, MyN) = -DR_SIDE * EQSTEP
            Next Z
            ' With EQ_Hexc set and an end node above Nd, everything below the end node is cleared.
            ' This is skipped when a slope case has already set Max_iZ to Nd.
            If ST.EQ_Hexc Then
                If Max_iZ < MyW.Nd Then
                    MyW.EQJ(Max_iZ, MyN) = 0
                    For Z = Max_iZ + 1 To MyW.Nd
                        MyW.EQI(Z, MyN) = 0
                        MyW.EQJ(Z, MyN) = 0
                    Next
                End If
            End If
            ' Zeroing the upper-side value at the start node and the lower-side value at the end
            ' node makes the rectangle begin and end as steps exactly at those nodes.
            MyW.EQI(iSurL, MyN) = 0
            MyW.EQJ(Max_iZ, MyN) = 0

            '-------------------
            'PASSIVE PRESSURE SIDE
            '-------------------
            V_KH = ST.EQ_ax
            ' The two arrays are clamped to non-negative over 0..Max_iZ. They are then added over
            ' every node with the same -DR_SIDE sign that the active values use.
            Dim fEQIap(MyW.Nd) As Double, fEQIat(MyW.Nd) As Double
            For Z = 0 To Max_iZ
                fEQIap(Z) = System.Math.Max(fEQIap(Z), 0)
                fEQIat(Z) = System.Math.Max(fEQIat(Z), 0)
            Next Z

            Select Case DR_SIDE
                Case Is = -1
                    For Z = 0 To MyW.Nd
                        MyW.EQI(Z, MyN) += fEQIap(Z)
                        MyW.EQJ(Z, MyN) += fEQIat(Z)
                    Next Z
                Case Is = 1
                    For Z = 0 To MyW.Nd
                        MyW.EQI(Z, MyN) += -fEQIap(Z)
                        MyW.EQJ(Z, MyN) += -fEQIat(Z)
                    Next Z
            End Select

        Catch ex As Exception
        End Try
    End Sub


    Public Sub CALC_EQ_R_SHI(ByRef MyN As Integer, ByRef DR_SIDE As Integer, _
                             ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWater, ByRef MyI As ProjectInformation, _
                             ByRef tempECHO As String, ByRef MySpaceS As String)
        '20170216 updated
        '20170109
        'Goal: Calculate seismic pressures according to Richards & Shi 1994
        '------------------
        'Start verify positions
        '------------------
        'zero position of wall
        Dim Z As Integer, Max_iZ As Integer = MyW.Nd
        Dim iEL_eq As Integer
        Dim iZEXC As Integer
        ' iZEXC is the node at the ground surface on the side opposite the stresses being used.
        ' That is the right surface for DR_SIDE -1 (left stresses) and the left surface otherwise.
        If DR_SIDE > 0 Then
            Dim iSurL As Integer = ST.SurfaceL.GetUpperBound(0)
            iZEXC = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceL(iSurL).Y)
        Else
            iZEXC = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        End If
        ' With EQ_Hexc set, the depth limit becomes that node, but the slope cases below may reset
        ' it to Nd.
        If ST.EQ_Hexc Then Max_iZ = iZEXC 'seismic pressures are increased only from dredge line
        Dim Max_iSur As Integer = MyW.RES.iSUR(MyN)
        ' ElR reads the left surface's last point and ElL the right surface's first point. The
        ' tests below match Seismic_SEMIRIGID: when the other side stands higher, loading starts
        ' at the node at the lower surface and runs to Nd.
        Dim ElR As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        Dim ElL As Double = ST.SurfaceR(0).Y
        '------------------
        'End verify positions
        '------------------
        Select Case DR_SIDE
            Case Is = -1
                If ElL > ElR Then
                    '------------------
                    'along slope up to surface elevation:
                    '------------------
                    Max_iSur = MOD_Walls.Find_iAtEL(MyW, ElR)
                    '------------------
                    Max_iZ = MyW.Nd
                End If
            Case Is = 1
                If ElL < ElR Then
                    '------------------
                    'along slope up to surface elevation:
                    '------------------
                    Max_iSur = MOD_Walls.Find_iAtEL(MyW, ElL)
                    '------------------
                    Max_iZ = MyW.Nd
                End If
        End Select
        '------------------
        '------------------
        Dim Kpg(Max_iZ) As Double, Eta(Max_iZ) As Double, AlphaK(Max_iZ) As Double, KeffI(Max_iZ) As Double
        ' These arrays are sized after the slope cases, so loops to Max_iZ stay in bounds. fEQIap
        ' and fEQJap are sized to Nd because the redistribution can write down to Nd.
        Dim Kae(Max_iZ) As Double, kad(Max_iZ) As Double, F(Max_iZ) As Double, KeffJ(Max_iZ) As Double
        Dim RI(Max_iZ) As Double, RJ(Max_iZ) As Double, EQIalt(Max_iZ) As Double, EQJalt(Max_iZ) As Double
        Dim EQI(Max_iZ) As Double, EQJ(Max_iZ) As Double
        Dim fEQIap(MyW.Nd) As Double, fEQJap(MyW.Nd) As Double, Wp(Max_iZ) As Double
        Dim SvT As Double, EQc As Double, EQFr As Double

        Dim INDEX1_SS As Integer
        Dim StressOK As Boolean
        Dim SoilIndex As Integer
        Dim addW As Double, ElSurf As Double
        Dim AreaEQ As Double, DH As Double, HEQ As Double, EQavg As Double, EQslope As Double

        'GWT used EL surface R and L
        Dim WLe As Double, WLd As Double
        ' Fills WLe and WLd with the water elevations at the wall position.
        ST.GetLeftRightWaterElev(WLe, WLd, MyW.RES.x)

        ' kh is taken as an absolute value, while kv is used as given. Example: kh 0.2 and kv 0.1
        ' give Kh_max_inv = 0.2 / 0.9 = 0.222.
        Dim kh_max As Double = System.Math.Abs(ST.EQ_ax)
        Dim kv_max As Double = ST.EQ_ay
        'inverse of correction factor (1-Az): applied to kh_max
        Dim Kh_max_inv As Double = kh_max / (1 - kv_max)

        ' These factors scale friction and cohesion; at 1 the soil values pass through unchanged.
        Dim CorrKh_R As Double = 1
        Dim CoeffDR As Double = 1
        If DR_SIDE = -1 Then
            ElSurf = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            ' Free water standing above the ground surface is removed from the total stress at
            ' every node. For example, 2 length units of water with g x ConvG = 10 lowers SvT by
            ' 20.
            If ElSurf < WLe Then addW = (WLe - ElSurf) * GWT.g * MyI.ConvG
            For Z = 0 To Max_iZ
                SvT = MyW.SvTL(Z, MyN) - addW
                'i,a type passive, j p type active
                EQc = MyW.SpLI(Z).c(MyN) * CoeffDR
                EQFr = MyW.SpLI(Z).Fr(MyN) * CorrKh_R

                If SvT > 0 Then
                    ' The first call only returns the coefficient. The second call, with the echo
                    ' arguments, also writes a sample calculation, but only when the soil index
                    ' changes or at the last node; SoilIndex then remembers the printed layer.
                    Kae(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK)
                    If MyW.SpLI(Z).SoilIndex(MyN) <> SoilIndex Or Z = Max_iZ Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & System.Math.Round(MyW.RES.EL(Z), 3) & vbCrLf
                        Kae(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK, tempECHO, MySpaceS, MyI)
                        fEQIap(Z) = SvT * Kae(Z) * (1 - kv_max)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: EQ= SVtotal x Keffective * (1-Az) = " & System.Math.Round(fEQIap(Z), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SoilIndex = MyW.SpLI(Z).SoilIndex(MyN)
                    End If
                End If

                ' This is recomputed for every node. Where SvT <= 0, Kae(Z) keeps its initial
                ' zero, so the pressure is zero.
                fEQIap(Z) = SvT * Kae(Z) * (1 - kv_max)

                ' StressOK is replaced by this comparison, so the abort below depends only on
                ' kh/(1-kv) against tan(EQFr) + c/((1-kv)SvT), EQFr in radians, not on what KEFF_R_SHI returned. Nodes with SvT <= 0
                ' never abort.
                If Kh_max_inv < System.Math.Tan(EQFr) + EQc / ((1 - kv_max) * SvT) Then
                    StressOK = True
                Else
                    StressOK = False
                End If

                ' Example: kh 0.2 and kv 0.1 give 0.222, so a cohesionless layer passes only while
                ' EQFr exceeds about 0.219 rad. On abort the GoTo skips integration and
                ' redistribution while local EQI and EQJ are still all zero, so zeros are written
                ' over 0..Max_iZ.
                If Not StressOK And SvT > 0 Then
                    Dim ErrorS As String = "Accelerations are outside permissible limits for" & vbCrLf
                    ErrorS &= "Richards-Shi 1994 Method (same criteria as Mononobe-Okabe)" & vbCrLf
                    ErrorS &= "Seismic calculation will be aborted."
                    MsgBox(ErrorS, , ModMain.MyProgName & ": SEISMIC PRESSURES ERROR")
                    ErrorS = "* " & ErrorS.Replace(vbCrLf, vbCrLf & MySpaceS & "* ")
                    tempECHO = tempECHO & ErrorS & vbCrLf
                    GoTo ApplyPressures
                End If

                ' The same steps repeat for the J-element soil. SoilIndex is shared, so a sample
                ' print needs the J index to differ from the last printed one.
                EQc = MyW.SpLJ(Z).c(MyN) * CoeffDR
                EQFr = MyW.SpLJ(Z).Fr(MyN) * CorrKh_R

                If SvT > 0 Then
                    kad(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK)
                    If MyW.SpLJ(Z).SoilIndex(MyN) <> SoilIndex Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & System.Math.Round(MyW.RES.EL(Z), 3) & vbCrLf
                        kad(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK, tempECHO, MySpaceS, MyI)
                        fEQJap(Z) = SvT * kad(Z) * (1 - kv_max)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: EQ= SVtotal x Keffective * (1-Az) = " & System.Math.Round(fEQJap(Z), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SoilIndex = MyW.SpLJ(Z).SoilIndex(MyN)
                    End If
                End If
                fEQJap(Z) = SvT * kad(Z) * (1 - kv_max)

                If Kh_max_inv < System.Math.Tan(EQFr) + EQc / ((1 - kv_max) * SvT) Then
                    StressOK = True
                Else
                    StressOK = False
                End If

                If Not StressOK And SvT > 0 Then
                    Dim ErrorS As String = "Accelerations are outside permissible limits for" & vbCrLf
                    ErrorS &= "Richards-Shi 1994 Method (same criteria as Mononobe-Okabe)" & vbCrLf
                    ErrorS &= "Seismic calculation will be aborted."
                    MsgBox(ErrorS, , ModMain.MyProgName & ": SEISMIC PRESSURES ERROR")
                    ErrorS = "* " & ErrorS.Replace(vbCrLf, vbCrLf & MySpaceS & "* ")
                    tempECHO = tempECHO & ErrorS & vbCrLf
                    GoTo ApplyPressures
                End If
                ' F(Z) holds kh at each node that passed both checks. Nodes after an abort keep
                ' zero.
                F(Z) = kh_max
            Next

            For Z = 0 To Max_iZ
                Wp(Z) = System.Math.Abs(MyW.WpresL(Z, MyN)) * F(Z)
            Next Z
        Else
            ' This mirrors the left branch using the right surface and WLd. SoilIndex starts at -1
            ' here, so the first node with positive stress prints a sample.
            ElSurf = ST.SurfaceR(0).Y
            If ElSurf < WLd Then addW = (WLd - ElSurf) * GWT.g * MyI.ConvG
            SoilIndex = -1

            For Z = 0 To Max_iZ
                SvT = MyW.SvTR(Z, MyN) - addW
                EQc = MyW.SpRI(Z).c(MyN) * CoeffDR
                EQFr = MyW.SpRI(Z).Fr(MyN) * CorrKh_R

                If SvT > 0 Then
                    Kae(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK)

                    If MyW.SpRI(Z).SoilIndex(MyN) <> SoilIndex Or Z = Max_iZ Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & System.Math.Round(MyW.RES.EL(Z), 3) & vbCrLf
                        Kae(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK, tempECHO, MySpaceS, MyI)
                        fEQIap(Z) = SvT * Kae(Z) * (1 - kv_max)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: EQ= SVtotal x Keffective * (1-Az) = " & System.Math.Round(fEQIap(Z), 3) & " " & MyI.UnitS & vbCrLf & vbCrLf
                        SoilIndex = MyW.SpRI(Z).SoilIndex(MyN)
                    End If
                End If

                'large excavation depth to SvT=0: this influences EQ and suddenly alphaK abd KEFF decrease reaching zero
                'when EQFR is large (over 50): kae seems to become very low as Fr>45 increases and Svt gets higher than EQc
                fEQIap(Z) = SvT * Kae(Z) * (1 - kv_max)
                If Kh_max_inv < System.Math.Tan(EQFr) + EQc / ((1 - kv_max) * SvT) Then
                    StressOK = True
                Else
                    StressOK = False
                End If

                If Not StressOK And SvT > 0 Then
                    Dim ErrorS As String = "Accelerations are outside permissible limits for" & vbCrLf
                    ErrorS &= "Richards-Shi 1994 Method (same criteria as Mononobe-Okabe)" & vbCrLf
                    ErrorS &= "Seismic calculation will be aborted."
                    MsgBox(ErrorS, , ModMain.MyProgName & ": SEISMIC PRESSURES ERROR")
                    GoTo ApplyPressures
                End If

                EQc = MyW.SpRJ(Z).c(MyN) * CoeffDR
                EQFr = MyW.SpRJ(Z).Fr(MyN) * CorrKh_R

                If SvT > 0 Then
                    kad(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK)
                    If MyW.SpRJ(Z).SoilIndex(MyN) <> SoilIndex Then
                        tempECHO = tempECHO & MySpaceS & "* Sample calculation at EL: " & System.Math.Round(MyW.RES.EL(Z), 3) & vbCrLf
                        kad(Z) = KEFF_R_SHI(EQFr, EQc, kh_max, kv_max, SvT, StressOK, tempECHO, MySpaceS, MyI)
                        fEQJap(Z) = SvT * kad(Z) * (1 - kv_max)
                        tempECHO = tempECHO & MySpaceS & "*    Seismic pressure: EQ= SVtotal x Keffective * (1-Az) = " & System.Math.Round(fEQJap(Z), 3) & " " & MyI.UnitS & vbCrLf
                        SoilIndex = MyW.SpRJ(Z).SoilIndex(MyN)
                    End If
                End If
                fEQJap(Z) = SvT * kad(Z) * (1 - kv_max)
                If Kh_max_inv < System.Math.Tan(EQFr) + EQc / ((1 - kv_max) * SvT) Then
                    StressOK = True
                Else
                    StressOK = False
                End If

                If Not StressOK And SvT > 0 Then
                    Dim ErrorS As String = "Accelerations are outside permissible limits for" & vbCrLf
                    ErrorS &= "Richards-Shi 1994 Method (same criteria as Mononobe-Okabe)" & vbCrLf
                    ErrorS &= "Seismic calculation will be aborted."
                    MsgBox(ErrorS, , ModMain.MyProgName & ": SEISMIC PRESSURES ERROR")
                    GoTo ApplyPressures
                End If
                F(Z) = kh_max
            Next
            For Z = 0 To Max_iZ
                Wp(Z) = System.Math.Abs(MyW.WpresR(Z, MyN)) * F(Z)
            Next Z
        End If

        'total area of the seismic pressure diagram
        For Z = 0 To Max_iZ - 1
            ' Each segment adds a trapezoid using the lower-side value at node Z and the
            ' upper-side value at node Z+1, and a negative sum counts as zero. Example: DH 1, 10
            ' and 14 add 12.
            DH = MyW.RES.EL(Z) - MyW.RES.EL(Z + 1)
            AreaEQ += DH * System.Math.Max(fEQIap(Z + 1) + fEQJap(Z), 0) / 2
        Next Z

        'redistribute the total force as a trapezoidal diagram
        If Not ST.EQ_Hexc Then
            ' EQavg is twice the mean pressure, and the trapezoid runs from 0.8 x EQavg at the
            ' start node to 0.2 x EQavg at the bottom, so its area equals AreaEQ. Example: area 60
            ' over height 6 gives EQavg 20 and slope 2, so 16 at top, 4 at bottom, and (16+4)/2 x
            ' 6 = 60.
            iEL_eq = Max_iSur
            HEQ = MyW.RES.EL(Max_iSur) - MyW.RES.EL(MyW.Nd)
            EQavg = 2 * AreaEQ / HEQ
            EQslope = 0.6 * EQavg / HEQ
            For Z = Max_iSur To MyW.Nd
                fEQIap(Z) = 0.8 * EQavg - EQslope * (MyW.RES.EL(Max_iSur) - MyW.RES.EL(Z))
                fEQJap(Z) = 0.8 * EQavg - EQslope * (MyW.RES.EL(Max_iSur) - MyW.RES.EL(Z))
            Next Z
            ' These zeros make the diagram start and end as steps at the first and last loaded
            ' nodes.
            fEQIap(Max_iSur) = 0
            fEQJap(MyW.Nd) = 0
        Else
            iEL_eq = Max_iSur
            ' Same trapezoid down to Max_iZ. When Max_iZ was reset to Nd but the surface node
            ' iZEXC lies higher, the values below iZEXC are cleared.
            HEQ = MyW.RES.EL(Max_iSur) - MyW.RES.EL(Max_iZ)
            EQavg = 2 * AreaEQ / HEQ
            EQslope = 0.6 * EQavg / HEQ
            For Z = Max_iSur To Max_iZ
                fEQIap(Z) = 0.8 * EQavg - EQslope * (MyW.RES.EL(Max_iSur) - MyW.RES.EL(Z))
                fEQJap(Z) = 0.8 * EQavg - EQslope * (MyW.RES.EL(Max_iSur) - MyW.RES.EL(Z))
            Next Z
            fEQIap(Max_iSur) = 0
            If iZEXC < Max_iZ Then
                fEQJap(iZEXC) = 0
                For Z = iZEXC + 1 To Max_iZ
                    fEQIap(Z) = 0
                    fEQJap(Z) = 0
                Next Z
                fEQIap(MyW.Nd) = 0
                fEQJap(MyW.Nd) = 0
            End If
        End If

        INDEX1_SS = System.Math.Max(INDEX1_SS, 0)
        EQI(INDEX1_SS) = 0
        ' Negative values are clamped to zero here, before the side sign is applied.
        For Z = 0 To Max_iZ
            EQI(Z) = System.Math.Max(fEQIap(Z) + EQI(Z), 0)
            EQJ(Z) = System.Math.Max(fEQJap(Z) + EQJ(Z), 0)
        Next Z

' Reached either normally or by an abort. Side -1 writes the magnitudes as positive and side 1 as
' negative; any other DR_SIDE writes nothing. Only nodes 0..Max_iZ are written.
ApplyPressures:
        Select Case DR_SIDE
            Case Is = -1
                For Z = 0 To Max_iZ
                    MyW.EQI(Z, MyN) = EQI(Z)
                    MyW.EQJ(Z, MyN) = EQJ(Z)
                Next Z
            Case Is = 1
                For Z = 0 To Max_iZ
                    MyW.EQI(Z, MyN) = -EQI(Z)
                    MyW.EQJ(Z, MyN) = -EQJ(Z)
                Next Z
        End Select
        ' With EQ_Hexc set, the lower side of the end node and every deeper node are cleared.
        If ST.EQ_Hexc Then
            MyW.EQJ(Max_iZ, MyN) = 0
            For Z = Max_iZ + 1 To MyW.Nd
                If Z <= MyW.Nd Then
                    MyW.EQI(Z, MyN) = 0
                    MyW.EQJ(Z, MyN) = 0
                End If
            Next Z
        End If
    End Sub

    ''' <summary>
    ''' Draws a straight line between (EQ_Ztop, EQ_Utop) and (EQ_Zbot, EQ_Ubot) and writes -DR_SIDE
    ''' times it only at nodes inside that range. Nodes outside the range are not touched, so they
    ''' keep whatever MyW already holds.
    ''' </summary>
    Public Sub CALC_EQ_USER(ByRef MyN As Integer, ByVal DR_SIDE As Integer, _
                            ByRef MyW As WallResults, ByRef ST As Stage, _
                            ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
        '---------------------
        'R6: earth water EQ added to active/passive earth pressures
        'GOAL: calculate Excitation pressures using USER defined DISTRIBUTION
        'WRITTEN 20101010
        '---------------------
        Dim Z As Integer, PEQ As Double, Max_Iz As Integer = MyW.Nd
        '20110118
        Max_Iz = System.Math.Min(Max_Iz, MyW.RES.EL.GetUpperBound(0))

        '--> record in XML output
        If OptRecordXML = True Then
            MyXML.Add_SimpleEqual("EQ", "top", System.Math.Round(ST.EQ_Utop, 3), MyI.UnitS & " (user defined seismic pressure at Ztop)")
            MyXML.Add_SimpleEqual("Z", "top", System.Math.Round(ST.EQ_Ztop, 3), MyI.UnitL & " (top elevation for seismic pressures)")

            MyXML.Add_SimpleEqual("EQ", "bot", System.Math.Round(ST.EQ_Ubot, 3), MyI.UnitS & " (user defined seismic pressure at Zbot)")
            MyXML.Add_SimpleEqual("Z", "bot", System.Math.Round(ST.EQ_Zbot, 3), MyI.UnitL & " (bottom elevation for seismic pressures)")
        End If

        Dim ETA_EQ As Double
        '-------------------
        'calculate:
        '-------------------
        Try
            ' PEQ is the pressure change per unit of elevation. Example: 0 at elevation 10 and 30
            ' at elevation 4 gives PEQ = -5, so at elevation 7 the pressure is 0 + (-5)(7-10) =
            ' 15. Equal elevations with equal pressures give NaN and nothing is written, and any
            ' exception is swallowed.
            PEQ = (-ST.EQ_Utop + ST.EQ_Ubot) / (ST.EQ_Zbot - ST.EQ_Ztop)
            If Not Double.IsNaN(PEQ) Then
                '-------------------
                'ACTIVE PRESSURE SIDE
                '-------------------
                For Z = 0 To Max_Iz
                    If MyW.RES.EL(Z) <= ST.EQ_Ztop And MyW.RES.EL(Z) >= ST.EQ_Zbot Then
                        ETA_EQ = ST.EQ_Utop + PEQ * (MyW.RES.EL(Z) - ST.EQ_Ztop)
                        MyW.EQI(Z, MyN) = -DR_SIDE * ETA_EQ
                        MyW.EQJ(Z, MyN) = -DR_SIDE * ETA_EQ
                    End If
                Next Z
                ' Because elevations fall as Z rises, the first node at or below Ztop is the top
                ' of the line; clearing its upper side makes the line start as a step.
                For Z = 0 To Max_Iz
                    If (MyW.RES.EL(Z) <= ST.EQ_Ztop) Then
                        MyW.EQI(Z, MyN) = 0
                        Exit For
                    End If
                Next Z
                ' Likewise, the first node at or below Zbot loses its lower-side value, so the
                ' line ends as a step.
                For Z = 0 To Max_Iz
                    If MyW.RES.EL(Z) <= ST.EQ_Zbot Then
                        MyW.EQJ(Z, MyN) = 0
                        Exit For
                    End If
                Next Z
                ' The top node's upper side and the last node's lower side are always cleared when
                ' PEQ is a number.
                MyW.EQI(0, MyN) = 0
                MyW.EQJ(Max_Iz, MyN) = 0
            End If
        Catch EX As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the user profile EQ_Press as points from the top down, building local arrays so that
    ''' every node 0..Nd is rewritten. Each value gets the sign -DR_Side.
    ''' </summary>
    Public Sub Calc_EQ_Custom(ByRef MyN As Integer, ByRef DR_Side As Integer, _
                              ByRef MyW As WallResults, ByRef ST As Stage)
        'Rec 7.1 calculate seismic pressures from user profile: Y (EL), P (user EQ pressure), divided in I=EQI=Left, J=EQJ=Right

        Dim Z As Integer, u As Integer, Max_Iz As Integer = MyW.Nd
        Dim PeqI(Max_Iz) As Double, PeqJ(Max_Iz) As Double

        Dim iFrom As Integer
        Dim i As Integer
        Dim P As Double, dp_didy As Double
        ' i is the last profile index. Above zero means several points, zero means a single point,
        ' and a negative value (an empty profile) leaves every node at zero.
        i = ST.EQ_Press.Y.GetUpperBound(0)
        If i > 0 Then
            For u = 0 To i - 1
                ' A descending pair is interpolated; a pair that rises is skipped.
                If ST.EQ_Press.Y(u + 1) < ST.EQ_Press.Y(u) Then
                    Try
                        dp_didy = (ST.EQ_Press.P(u + 1) - ST.EQ_Press.P(u)) / (ST.EQ_Press.Y(u + 1) - ST.EQ_Press.Y(u))
                    Catch ex As Exception
                    End Try
                    For Z = 0 To MyW.Nd
                        If MyW.RES.EL(Z) <= ST.EQ_Press.Y(u) And MyW.RES.EL(Z) >= ST.EQ_Press.Y(u + 1) Then
                            ' Example: points (10, 0) and (6, 20) give a slope of -5, so at
                            ' elevation 8 the pressure is 10. A node on a shared point ends with
                            ' the value from the later segment.
                            P = ST.EQ_Press.P(u) + (dp_didy * (MyW.RES.EL(Z) - ST.EQ_Press.Y(u)))
                            PeqI(Z) = P
                            PeqJ(Z) = P
                        End If
                        ' Once a node lies below the segment, the deeper nodes are below it too,
                        ' so the loop stops.
                        If MyW.RES.EL(Z) < ST.EQ_Press.Y(u + 1) Then Exit For
                    Next Z
                ElseIf ST.EQ_Press.Y(u) = ST.EQ_Press.Y(u + 1) Then
                    'first on left then on right
                    For Z = 0 To MyW.Nd - 1
                        ' Two points at the same elevation mark a jump. The node at or just above
                        ' that elevation gets the first point's pressure on its upper side and the
                        ' second point's pressure on its lower side.
                        If ST.EQ_Press.Y(u) <= MyW.RES.EL(Z) And ST.EQ_Press.Y(u) > MyW.RES.EL(Z + 1) Then
                            PeqI(Z) = ST.EQ_Press.P(u)
                            PeqJ(Z) = ST.EQ_Press.P(u + 1)
                        End If
                    Next Z
                End If
            Next u
            ' The node at the last profile elevation loses its lower-side value, so the pressure
            ' stops there. Node 0 is excluded from this.
            iFrom = MOD_Walls.Find_iAtEL(MyW, ST.EQ_Press.Y(i))
            If iFrom > 0 And iFrom <= Max_Iz Then PeqJ(iFrom) = 0
        ElseIf i = 0 Then
            ' A single point gives a constant pressure below Y(0). A node exactly at Y(0) starts
            ' the step with zero above and P below.
            P = ST.EQ_Press.P(0)
            For Z = 0 To MyW.Nd
                If MyW.RES.EL(Z) < ST.EQ_Press.Y(0) Then
                    PeqI(Z) = P
                    PeqJ(Z) = P
                End If
                If MyW.RES.EL(Z) = ST.EQ_Press.Y(0) Then
                    PeqI(Z) = 0
                    PeqJ(Z) = P
                End If
            Next Z
        End If
        ' The bottom node always ends with zero on its lower side.
        PeqJ(MyW.Nd) = 0 'zero pressure at bottom

        For Z = 0 To MyW.Nd
            ' Side -1 receives the profile as given and side 1 receives it negated.
            MyW.EQI(Z, MyN) = -DR_Side * PeqI(Z)
            MyW.EQJ(Z, MyN) = -DR_Side * PeqJ(Z)
        Next Z

    End Sub
#End Region

End Module
End Namespace
