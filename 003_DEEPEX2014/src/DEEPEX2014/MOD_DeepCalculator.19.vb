Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Works only on the horizontal component of the load. For each wall node at or below the
    ''' ground on the load's side, it evaluates SH_LineLoad twice, using nPoissonI and nPoissonJ as
    ''' the Poisson ratio. Negative values are clipped to zero before the side sign b and the load
    ''' factor are applied. Results are added to any pressure already stored in QpresI/QpresJ for
    ''' stage MyN, so several loads can accumulate there.
    ''' </summary>
    Public Sub Calculate_LineSurchargeOnlyHorizontalBase(ByVal MyN As Integer,
                                                                ByRef MyW As MOD_WallResults.WallResults,
                                                                ByVal MyST As MOD_StageClass.Stage,
                                                                ByVal Windex As Integer,
                                                                ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                ByRef TempUserCode As MOD_SoilCodes.General_SoilCode,
                                                                ByRef SoilCase1 As Integer,
                                                                ByRef EchoString As String,
                                                                ByRef DR_Side As Integer,
                                                                ByRef UseStandardFactorB As Boolean,
                                                                ByRef StandardFactor As Double,
                                                                ByRef UseEquationsWithRigidity As Boolean,
                                                                ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                                ByRef OptUseDistributionAngle As Integer,
                                                                ByRef MyB As MOD_BoringClass.Boring,
                                                                ByRef MySoils As List(Of MODsoils.Soil),
                                                                ByRef Winst As MOD_WallTemplate.WallInstance,
                                                                ByRef MyWsec As MOD_Walls.Wall,
                                                                ByRef MyL As MOD_LineLoads.LineLoad,
                                                                ByRef iSur As Integer,
                                                                ByVal mElasticLoads As Double,
                                                                ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                                                                ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim x, y, b As Double
        Dim LoadGP As Double
        Dim dIelementGP, QLGP, X1 As Double
        Dim MySpanQIndex As Integer
        Dim MaxQHori As Double
        Dim MaxQLGPB As Boolean
        Dim i As Integer
        Dim PxP0, PzP0 As Double
        Dim MyIsSurface As Boolean
        Dim SurfaceElevation As Double
        Dim LB_Surface As Double = 0.25
        Dim LoadFactor As Double = 1.0
        ' Heights of the left and right ground surfaces above the active wall bottom. They become
        ' X1, the Hwall argument for the height-normalized equations in SH_LineLoad.
        Dim LeftSurface As Double = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y - MyST.WallBottomActive
        Dim WidthR As Double = MyST.SurfaceR(0).Y - MyST.WallBottomActive
        Dim TitleStr As String
        Dim LoadEcho As String

        ' A height at or below zero is replaced by 1.0, so the later divisions by Hwall stay
        ' finite.
        If LeftSurface <= 0.0 Then LeftSurface = 1.0
        If WidthR <= 0.0 Then WidthR = 1.0

        TitleStr = vbTab & vbTab
        LoadFactor = 1.0


        If MyL.IsActive(MyN) Then
            ' Acts only when the load is active in this stage and this wall index is among the
            ' walls listed at the load's X.
            If DS.ListOfWallsAtX(MyL.X, 0).Contains(Windex) Then
                LoadEcho = ""
                ' LoadFactor_LineLoad both returns the factor and fills LoadEcho, which is
                ' appended to the caller's running EchoString.
                LoadFactor = LoadFactor_LineLoad(MyN, MyL, iSur, DS, MyST, TempUserCode, SoilCase1, LoadEcho, DR_Side, UseStandardFactorB, StandardFactor, TitleStr)
                EchoString = EchoString & LoadEcho
                If Not (MyScratch Is Nothing) Then MyScratch.WriteMSG(TitleStr & LoadEcho)

                If Not (MyScratch Is Nothing) Then _
                       MyScratch.WriteMSG(TitleStr & "Load Factor: LF= " & LoadFactor)
                MyXML.Add_SimpleText("Examine line load: " & iSur & " " & MyL.name & " for stage " & MyN & " with load factor LF= " & Math.Round(LoadFactor, 3))

                ' Loads on the wall itself get no soil pressure here.
                If MyL.IsOnWall = False Then
                    Dim myLX = MyL.X
                    ' x is the horizontal gap from the load to the nearer wall face. b is +1 for a
                    ' load on the left and -1 for a load on the right, so the two sides push in
                    ' opposite directions. If the load lies between the two faces, neither branch
                    ' runs: x, y and b stay 0, and every pressure added below is multiplied by
                    ' zero.
                    If myLX <= MyW.RES.x Then
                        x = MyW.RES.x - MyL.X
                        MySpanQIndex = MyST.SurfaceL.GetUpperBound(0)
                        y = MyST.SurfaceL(MySpanQIndex).Y
                        b = 1.0
                        X1 = LeftSurface
                    ElseIf myLX >= Winst.X + Winst.W Then
                        x = MyL.X - (Winst.X + Winst.W)
                        MySpanQIndex = 0
                        y = MyST.SurfaceR(0).Y
                        b = -1.0
                        X1 = WidthR
                    End If
                    ' Only the horizontal magnitude is used; the vertical component stays zero for
                    ' this calculation.
                    PxP0 = MyL.Px(MyN)
                    PzP0 = 0.0
                    Dim IsSurfaceEquation = MyL.ElasticityEquation
                    ' Option 8 forces equation approach 4, which SH_LineLoad routes to the
                    ' height-normalized formulas.
                    If OptUseDistributionAngle = 8 Then
                        IsSurfaceEquation = 4 ' to transition force over depth
                    Else
                        If OptUseDistributionAngle > 0 Then PzP0 = 0.0
                        ' For any other nonzero distribution option, a load with no horizontal
                        ' component skips the whole node loop, because it would add nothing.
                        If (OptUseDistributionAngle > 0) And (PxP0 = 0.0) Then GoTo SkipDS
                    End If

                    MyIsSurface = MyL.IsSurface
                    SurfaceElevation = 0.0
                    ' For a buried load, SurfaceElevation becomes the depth of the load below the
                    ' ground at the load's X. SH_LineLoad receives it as d in its confined-load
                    ' formulas.
                    If Not MyL.IsSurface Then SurfaceElevation = Y_SurfaceGeneral(MyN, MyL.X, DS, P3) - MyL.Z(MyN)
                    ' Cutoff loads are treated as surface loads. The wall height is capped to the
                    ' load's height above the wall bottom, but never below 1.0.
                    If MyL.CutOffAboveElevation = True Then
                        MyIsSurface = True
                        X1 = Math.Min(X1, MyL.Z(MyN) - MyST.WallBottomActive)
                        X1 = Math.Max(X1, 1.0)
                        SurfaceElevation = Math.Min(SurfaceElevation, MyL.Z(MyN))
                    End If

                    MaxQLGPB = False
                    MaxQHori = 0.0
                    ' Each node also records the largest absolute pressure found so far.
                    ' MySpanQIndex keeps that node and MaxQLGPB records whether its J end was
                    ' larger, so the report below can repeat that one case. Example: with b = -1,
                    ' a clipped SH value of 2.0 and LF = 1.5, QLGP is -3.0.
                    For i = 0 To MyW.Nd
                        ' Nodes above the load-side ground elevation y receive no pressure.
                        If MyW.RES.EL(i) <= y Then
                            ' Vertical distance from the load down to the node; this is the DZ
                            ' argument of SH_LineLoad.
                            dIelementGP = MyL.Z(MyN) - MyW.RES.EL(i)
                            LB_Surface = MyW.nPoissonI(i)
                            QLGP = b * Math.Max(SH_LineLoad(PxP0, PzP0, LB_Surface, dIelementGP, x, MyIsSurface, SurfaceElevation, X1, UseEquationsWithRigidity, IsSurfaceEquation, DS.ProjectInfo), 0.0) * LoadFactor
                            LB_Surface = MyW.nPoissonJ(i)
                            LoadGP = b * Math.Max(SH_LineLoad(PxP0, PzP0, LB_Surface, dIelementGP, x, MyIsSurface, SurfaceElevation, X1, UseEquationsWithRigidity, IsSurfaceEquation, DS.ProjectInfo), 0.0) * LoadFactor
                            If Math.Max(Math.Abs(QLGP), Math.Abs(LoadGP)) > MaxQHori Then
                                MySpanQIndex = i
                                If Math.Abs(LoadGP) > Math.Abs(QLGP) Then
                                    MaxQLGPB = True
                                Else
                                    MaxQLGPB = False
                                End If
                                MaxQHori = Math.Max(Math.Abs(QLGP), Math.Abs(LoadGP))
                            End If
                            MyW.QpresI(i, MyN) = MyW.QpresI(i, MyN) + QLGP
                            MyW.QpresJ(i, MyN) = MyW.QpresJ(i, MyN) + LoadGP
                        End If
                    Next i
SkipDS:
                End If
            End If
        End If

        ' The report runs whether or not the load was active above. For an inactive load, x, y and
        ' PxP0 are still 0 and MaxQHori is 0, so no sample is written.
        If OptUseDistributionAngle = 0 Then 'Added Mar 23, 2016
            MyXML.Add_SimpleText("Load Position: X" & iSur & "= " & x & DS.ProjectInfo.UnitS & " , Z" & iSur & "= " & y & DS.ProjectInfo.UnitS)
            MyXML.Add_SimpleEqual("Vertical load P", "z", Math.Round(PzP0, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            If Not (PxP0 = 0.0) Then MyXML.Add_SimpleEqual("Horizontal load P", "x", Math.Round(PxP0, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            PzP0 = 0.0

            ' Repeats the calculation at the node and end that gave the maximum, using the
            ' SH_LineLoad call that also takes MyXML. Because this block requires option 0,
            ' MyL.ElasticityEquation here equals the IsSurfaceEquation used in the loop.
            If MaxQHori > 0.0 Then
                MyXML.Add_SimpleText("Sample surcharge calculations at maximum point for this load at El. " & Math.Round(MyW.RES.EL(MySpanQIndex), 3) & " " & DS.ProjectInfo.UnitL)
                dIelementGP = MyL.Z(MyN) - MyW.RES.EL(MySpanQIndex)
                If MaxQLGPB Then
                    LB_Surface = MyW.nPoissonJ(MySpanQIndex)
                    QLGP = Math.Max(SH_LineLoad(PxP0, PzP0, LB_Surface, dIelementGP, x, MyIsSurface, SurfaceElevation, X1, UseEquationsWithRigidity, MyL.ElasticityEquation, MyXML, DS.ProjectInfo), 0.0)
                Else
                    LB_Surface = MyW.nPoissonI(MySpanQIndex)
                    QLGP = Math.Max(SH_LineLoad(PxP0, PzP0, LB_Surface, dIelementGP, x, MyIsSurface, SurfaceElevation, X1, UseEquationsWithRigidity, MyL.ElasticityEquation, MyXML, DS.ProjectInfo), 0.0)
                End If
                ' The sample is computed without the factor, so the factor is applied and reported
                ' only when it differs from 1.
                If Not (LoadFactor = 1.0) Then
                    QLGP = QLGP * LoadFactor
                    MyXML.Add_TwoParameterMultiply("Multiply by load factor, thus q", "h.tot." & iSur, "LF", "", "q", "h", Math.Round(QLGP, 3), DS.ProjectInfo.UnitS)
                End If
                ' The sample omits the side sign b, so the sign is reported separately for
                ' right-side loads.
                If (b < 0.0) Then
                    MyXML.Add_SimpleEqual("However load is applied on left direction, q", "h.tot." & iSur, Math.Round(-(QLGP), 3), DS.ProjectInfo.UnitS)
                End If
            End If

            If Not (MyScratch Is Nothing) Then _
                   MyScratch.WriteMSG(TitleStr & "Load Position: X" & iSur & "= " & x & " , Z" & iSur & "= " & y & " Load Magnitude: Px" & iSur & " = " & PxP0 & " Pz" & iSur & "= " & PzP0 & vbCrLf)
        End If
    End Sub


    ''' <summary>
    ''' Sums the vertical stress at (x, z) from every load in L that is active in stage MyN and not
    ''' on the wall, each scaled by its soil-case factor MyLoadFactorSoilI. Permanent loads are also
    ''' added into qPermCalc, which is accumulated and never reset here. Any exception ends the loop
    ''' and returns the sum built up to that point.
    ''' </summary>
    Function Calculate_SZ_LineLoads_AtPoint(ByRef MyN As Integer, ByRef L As List(Of MOD_LineLoads.LineLoad), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef qPermCalc As Double, ByRef s As MOD_SoilCodes.SoilCodeCase) As Double

        Dim i As Integer
        Dim Temp As Double
        Dim TotalSZ As Double
        Dim Mydz As Double
        Dim MyDx As Double
        Dim MyLoadFactorSoilI, MyLoadFactorSoilK As Double
        If L.Count = 0 Then
            Return (0.0)
        End If
        Try
            For i = 0 To L.Count - 1
                If L(i).IsActive(MyN) = True And L(i).IsOnWall = False Then
                    ' Offsets are measured from the point to the load: positive Mydz means the
                    ' load lies above the point.
                    Mydz = L(i).Z(MyN) - z
                    MyDx = L(i).X - x
                    Temp = SZ_LineLoad(L(i).Px(MyN), L(i).Pz(MyN), v, Mydz, MyDx, L(i).IsSurface)
                    Call MOD_SoilCodes.SetSoilCaseLoadFactors(L(i).Type, s, MyLoadFactorSoilI, MyLoadFactorSoilK, False, False)

                    If MOD_LoadTypes.LoadType.IsPermanent(L(i).Type) Then
                        TotalSZ = TotalSZ + Temp * MyLoadFactorSoilI
                        qPermCalc = qPermCalc + Temp * MyLoadFactorSoilI
                    Else
                        TotalSZ = TotalSZ + Temp * MyLoadFactorSoilI
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try
        Return (TotalSZ)
    End Function
    ''' <summary>
    ''' Sums the horizontal stress at (x, z) from the active, off-wall loads in L, scaling each by
    ''' its soil-case factor and mElastic. UseHyEq is always False, so for surface loads with a
    ''' default equation choice, SH_LineLoad uses its unnormalized surface formula. An exception
    ''' returns the partial sum.
    ''' </summary>
    Function Calculate_SH_LineLoads_AtPoint(ByRef MyN As Integer, ByRef L As List(Of MOD_LineLoads.LineLoad), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IgnoreSide As Integer, ByRef S As MOD_SoilCodes.SoilCodeCase, ByRef mElastic As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        If L.Count = 0 Then
            Return (0.0)
        End If
        Dim i As Integer
        Dim Temp As Double
        Dim TotalSH As Double
        Dim Mydz As Double
        Dim MyDx As Double
        Dim H1, H2 As Double
        Dim IsSurf, UseHyEq As Boolean
        Dim SurfElev As Double
        Dim Hwall As Double
        Dim MyLoadFactorSoilI, MyLoadFactorSoilK As Double

        Try
            ' If a surface array is empty, the exception leaves H1 or H2 at 0, and the checks
            ' below turn it into 1.0.
            H1 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y - ST.WallBottomActive
        Catch ex As Exception
        End Try

        Try
            H2 = ST.SurfaceR(0).Y - ST.WallBottomActive
        Catch ex As Exception
        End Try

        If H1 <= 0.0 Then H1 = 1.0
        If H2 <= 0.0 Then H2 = 1.0

        UseHyEq = False
        MyLoadFactorSoilI = 1.0
        MyLoadFactorSoilK = 1.0

        Try
            For i = 0 To L.Count - 1
                If L(i).IsActive(MyN) = True And L(i).IsOnWall = False Then
                    ' A load at or left of the wall's X uses the left-side height, and any other
                    ' load uses the right-side height.
                    If L(i).X <= MyW.X Then
                        Hwall = H1
                    Else
                        Hwall = H2
                    End If
                    Mydz = L(i).Z(MyN) - z
                    MyDx = L(i).X - x

                    ' IgnoreSide -1 skips loads at or left of the point. IgnoreSide 1 skips loads
                    ' at or right of the point and flips the offset to x - L(i).X, so the
                    ' remaining left-side loads give a positive DX.
                    Select Case IgnoreSide
                        Case -1
                            If L(i).X <= x Then Continue For 'Ignore loads on Left side of wall
                        Case 1
                            If L(i).X >= x Then Continue For 'Ignore loads on right side of wall
                            MyDx = x - L(i).X
                    End Select

                    SurfElev = 0.0
                    ' The depth is read from DS.LineLoads(i), so index i must refer to the same
                    ' load in L and in DS.LineLoads.
                    If Not L(i).IsSurface Then SurfElev = Y_SurfaceGeneral(MyN, L(i).X, DS, P3) - DS.LineLoads(i).Z(MyN)
                    IsSurf = L(i).IsSurface

                    If L(i).CutOffAboveElevation = True Then
                        IsSurf = True
                        Hwall = Math.Min(Hwall, L(i).Z(MyN) - ST.WallBottomActive)
                        Hwall = Math.Max(Hwall, 1.0)
                        SurfElev = Math.Min(SurfElev, L(i).Z(MyN))
                        ' A cutoff load with no horizontal component adds nothing at points above
                        ' its own elevation.
                        If L(i).Px(MyN) = 0.0 Then
                            If z > L(i).Z(MyN) Then Continue For
                        End If

                    End If

                    Temp = SH_LineLoad(L(i).Px(MyN), L(i).Pz(MyN), v, Mydz, MyDx, IsSurf, SurfElev, Hwall, UseHyEq, L(i).ElasticityEquation, DS.ProjectInfo)
                    Call MOD_SoilCodes.SetSoilCaseLoadFactors(L(i).Type, S, MyLoadFactorSoilI, MyLoadFactorSoilK, False, False)

                    TotalSH = TotalSH + Temp * MyLoadFactorSoilI * mElastic
                End If
            Next i
        Catch ex As Exception
        End Try
        Return (TotalSH)
    End Function

    ''' <summary>
    ''' Dispatches on OptEquationApproach. Approach 1 uses the surface formula, 2 and 4 the
    ''' height-normalized formulas, and 3 the DB33 routine. Any other value sends a buried load
    ''' (IsSurface False) to the confined block; a surface load goes to the surface formula, or to
    ''' the normalized formulas when UseHwallEquationB is set. After any of these paths, a nonzero
    ''' MyPX adds a horizontal-load term on top of Result.
    ''' </summary>
    Public Function SH_LineLoad(ByVal MyPX As Double,
                        ByVal MyPZ As Double,
                        ByVal v As Double,
                        ByVal DZ As Double,
                        ByVal DX As Double,
                        ByVal IsSurface As Boolean,
                        ByRef d As Double,
                        ByVal Hwall As Double,
                        ByRef UseHwallEquationB As Boolean,
                        ByRef OptEquationApproach As Integer,
                        ByRef MyI As MODprojectInfo.ProjectInformation) As Double
        'Results are caliberated against:
        '1) Figures 13, 14 of Sadeghpour and Cleveland
        '2) Ding (2005)
        'Input: MyPZ is the load in Z direction, DZ is the distance from surface to the projected loading point
        'HWall is used for the near surface elastic approach

        Dim C1, C2 As Double
        Dim Result As Double
        Dim Z1 As Double
        Dim ZZ1, ZZ2 As Double
        Dim vRatio As Double
        Select Case OptEquationApproach
            Case 1
                GoTo Equs1
            Case 2
                GoTo Equs2
            Case 4
                GoTo Equs2
            Case 3
                GoTo Equs3
        End Select

        If Not IsSurface Then GoTo ConfinedBlock1
        If Not UseHwallEquationB Then
Equs1:
            ' Surface formula q = 2·P·DX²·DZ / (π·(DX²+DZ²)²). Example: P = 10, DX = 1, DZ = 1
            ' gives 20 / (4π) ≈ 1.59.
            Dim temp1 As Double = Math.Pow((Math.Pow(DX, 2.0) + Math.Pow(DZ, 2.0)), 2.0)
            Result = 2.0 * MyPZ * Math.Pow(DX, 2.0) * DZ / (Math.PI * temp1)
        Else
Equs2:
            If Hwall <= 0.0 Then Hwall = 1.0
            ' The offsets are normalized by wall height: m = |DX|/H and n = DZ/H, with n clipped
            ' at zero for points above the load.
            Dim MyZX As Double = Math.Max(Math.Abs(DX / Hwall), 0.0)
            Dim MyZh As Double = Math.Max(DZ / Hwall, 0.0)
            ' Close to the load (m ≤ 0.4), the first form drops DX entirely. Example: P = 10, H =
            ' 10, DX = 2, DZ = 4 gives m = 0.2, n = 0.4, so q = 0.203·1·0.4 / 0.32² ≈ 0.793.
            If MyZX <= 0.4 Then
                Result = 0.203 * MyPZ / Hwall * MyZh / Math.Pow((0.16 + Math.Pow(MyZh, 2.0)), 2.0)
            Else
                Result = 1.28 * MyPZ / Hwall * (MyZh * Math.Pow(MyZX, 2.0)) / Math.Pow((Math.Pow(MyZX, 2.0) + Math.Pow(MyZh, 2.0)), 2.0)
            End If
        End If
        GoTo Equs3Skipped
Equs3:
        ' Outside DZ ≥ 0 and DX > 0 this branch leaves Result at 0.
        If (DZ >= 0.0) And (DX > 0.0) Then
            Result = SH_LineLoad_ChinaDB33_T1008_2014(MyPZ, v, DZ, DX, IsSurface, d, Hwall, 2.0)
        End If
        GoTo Equs3Skipped
ConfinedBlock1:
        ' With v = 0.5, vRatio is 1, so the (vRatio - 1) factor removes the C2 term entirely.
        vRatio = (1.0 - v) / v
        ' Z1 is the direct distance from load to point, and ZZ1 is the point's depth below the
        ' ground surface. ZZ2 is the distance from the load's mirror image above the ground
        ' surface to the point.
        Z1 = Math.Sqrt(DX ^ 2 + DZ ^ 2)
        ZZ1 = DZ + d
        ZZ2 = Math.Sqrt(DX ^ 2 + (d + ZZ1) ^ 2)

        C1 = (ZZ1 - d) * DX ^ 2 / Z1 ^ 4 + ((ZZ1 + d) * (DX ^ 2 + 2 * d ^ 2) - 2 * d * DX ^ 2) / ZZ2 ^ 4 + 8 * d * ZZ1 * (d + ZZ1) * DX ^ 2 / ZZ2 ^ 6
        C1 = (C1 * (vRatio + 1.0)) / (2.0 * vRatio)

        C2 = (-(ZZ1 - d) / Z1 ^ 2 + (ZZ1 + 3 * d) / ZZ2 ^ 2 + 4 * ZZ1 * DX ^ 2 / ZZ2 ^ 4) * (vRatio - 1.0) / (4.0 * vRatio)
        Result = (MyPZ / Math.PI) * (C1 + C2)
Equs3Skipped:
        If Not (MyPX = 0.0) Then
            If IsSurface Then
                Dim temp1 As Double = Math.Pow((Math.Pow(DX, 2.0) + Math.Pow(DZ, 2.0)), 2.0)
                Result = Result + 2.0 * MyPX * Math.Pow(DX, 3.0) / (Math.PI * temp1)
            Else
                ' ZZ2 is nonzero only if the confined block already ran. Otherwise the same
                ' geometry is computed here so the horizontal-load term can use it.
                If (ZZ2 = 0.0) Then
                    vRatio = (1.0 - v) / v
                    Z1 = Math.Sqrt(DX ^ 2 + DZ ^ 2)
                    ZZ1 = DZ + d
                    ZZ2 = Math.Sqrt(DX ^ 2 + (d + ZZ1) ^ 2)
                End If
                If ZZ2 > 0.0 Then
                    C1 = DX ^ 2 / Z1 ^ 4 + (DX ^ 2 + 8 * d * ZZ1 + 6 * d ^ 2) / ZZ2 ^ 4 + 8 * d * ZZ1 * (d + ZZ1) ^ 2 / ZZ2 ^ 6
                    C1 = (C1 * (vRatio + 1.0)) / (2.0 * vRatio)

                    C2 = (1.0 / Z1 ^ 2 + 3.0 / ZZ2 ^ 2 - ((4.0 * ZZ1 * (d + ZZ1)) / (ZZ2 ^ 4))) * (vRatio - 1.0) / (4.0 * vRatio)

                    ' This term keeps DX's sign, and so does the surface term DX³ above, so the
                    ' horizontal contribution reverses for loads on the other side of the point.
                    Result = Result + ((MyPX * DX) / Math.PI) * (C1 + C2)
                End If
            End If
        End If

        Return (Result)
    End Function

End Module
End Namespace
