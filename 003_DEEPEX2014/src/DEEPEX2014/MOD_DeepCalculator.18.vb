' Computes lateral effects on a retaining wall for one stage. Two helpers run an active-wedge
' critical failure search from a wall node to a ground point on the right or left side and return
' the search result. The line-load routines add line-load surcharge pressures into the wall result
' arrays QpresI and QpresJ. Reset_Surcharges zeroes those two columns for a stage, and
' Calculate_LineSurcharge only adds to them, so the reset has to come first or the additions stack
' on whatever the columns already hold. Calculate_LineSurcharges hands each line load to
' Calculate_LineSurcharge, which picks a load factor, applies a method chosen by an integer
' option, evaluates an elastic formula at each wall node, and writes explanatory text to the XML
' result and scratch writer.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_SlopeActivePassive
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.MOD_LoadCombinations
Imports DEEPEX2014.MOD_WMATA
Imports DEEPEX2014.MOD_Surcharges

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Runs an active critical-failure search for a wedge on the right of the wall, from wall node
    ''' i to the ground point above xTEMP, and returns the search object's FX afterwards. cSEARCH2
    ''' is handed to the settings call and then analyzed in place, so its state after the call
    ''' reflects this wedge.
    ''' </summary>
    Public Function RightWedgeActiveCFS(ByRef i As Integer, ByRef MyST As Stage, ByRef MyN As Integer, ByRef MyW As WallResults, ByRef xTEMP As Double, ByRef cSEARCH2 As CriticalFailureSearch, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Windex As Integer, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
                              ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, Optional IncludeSurchargesY As Boolean = False, Optional IncludeSurchargesX As Boolean = False) As Object


        ' Trial line of two points: the elevation of node i at the first right ground X, and the
        ' ground at xTEMP. For example, node El. 90 and ground 100 at xTEMP = 15 give a line from
        ' (SurfaceR(0).X, 90) to (15, 100).
        Dim LCS1 As New SurfaceLine
        ReDim LCS1.PT(1)
        LCS1.PT(0) = New Dpoint With {.X = MyST.SurfaceR(0).X, .Y = MyW.RES.EL(i)}
        LCS1.PT(1) = New Dpoint With {.X = xTEMP, .Y = Y_Surface(MyN, xTEMP, DS, P3)}

        ' listFailure and CriticalP are local, so only cSEARCH2 carries the outcome back, through
        ' FX.
        Dim listFailure As New SlidingSurface
        Dim CriticalP As New ActivePassivePressureCalculator()
        CriticalP.nP = 2
        ' The settings get the node elevation, the right ground elevation, direction +1 and the
        ' right surface X as the wall-side reference.
        CriticalP.SetCriticalSearchSettings(cSEARCH2, LCS1.PT(0).Y, MyST.SurfaceR(0).Y, 1, MyST.SurfaceR(0).X, DS.ProjectInfo)

        ' Direction 1 here agrees with the +1 given to the settings call, and LCS1 is passed in
        ' with the stage, soil and surcharge switches.
        cSEARCH2.AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, 1, MyB, MySoils, Windex, listFailure, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, False, y3Dmin, y3Dmax, Nothing, False, False, OptUseEQK, True, LCS1, MyScratch, False, P3, IncludeSurchargesY, IncludeSurchargesX)

        Return cSEARCH2.FX
    End Function

    ''' <summary>
    ''' Mirror of RightWedgeActiveCFS for the left side: the wall node becomes the second point of
    ''' the line, the ground point at xTEMP the first, and the search runs in direction -1.
    ''' </summary>
    Public Function LeftWedgeActiveCFS(ByRef i As Integer, ByRef MyST As Stage, ByRef MyN As Integer, ByRef MyW As WallResults, ByRef xTEMP As Double, ByRef cSEARCH2 As CriticalFailureSearch, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Windex As Integer, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean,
                             ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptUseEQK As Boolean, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, Optional IncludeSurchargesY As Boolean = False, Optional IncludeSurchargesX As Boolean = False) As Object


        Dim LCS1 As New SurfaceLine
        ReDim LCS1.PT(1)
        ' The reversed point order keeps the points ordered left to right when xTEMP lies left of
        ' the wall face RES.x.
        LCS1.PT(1) = New Dpoint With {.X = MyW.RES.x, .Y = MyW.RES.EL(i)}
        LCS1.PT(0) = New Dpoint With {.X = xTEMP, .Y = Y_Surface(MyN, xTEMP, DS, P3)}

        Dim listFailure As New SlidingSurface
        Dim CriticalP As New ActivePassivePressureCalculator()
        CriticalP.nP = 2
        ' The left-side settings take the elevation of node i (now PT(1)), the left ground
        ' elevation from GetSurfaceELleft, direction -1 and the wall X.
        CriticalP.SetCriticalSearchSettings(cSEARCH2, LCS1.PT(1).Y, MyST.GetSurfaceELleft(), -1, MyW.RES.x, DS.ProjectInfo)

        cSEARCH2.AnalyzeActiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, -1, MyB, MySoils, Windex, listFailure, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, False, y3Dmin, y3Dmax, Nothing, False, False, OptUseEQK, True, LCS1, MyScratch, False, P3, IncludeSurchargesY, IncludeSurchargesX)


        ' FX is returned as Object, so callers must convert it.
        Return cSEARCH2.FX
    End Function

    ''' <summary>
    ''' Clears the line-load pressure columns of stage MyN for nodes 0 to Nd.
    ''' Calculate_LineSurcharge adds into QpresI and QpresJ, so this runs before the line loads of a
    ''' stage are applied.
    ''' </summary>
    Public Sub Reset_Surcharges(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults)

        Dim j As Integer
        For j = 0 To MyW.Nd

            ' Any exception while clearing a node is caught, and the loop goes on with the next
            ' node.
            Try
                MyW.QpresI(j, MyN) = 0
                MyW.QpresJ(j, MyN) = 0
            Catch ex As Exception

            End Try
        Next j

    End Sub

    ''' <summary>
    ''' Applies every line load of the design section in list order, passing each one with its index
    ''' iSur and the stage's mElasticLoads. With no line loads it returns at once.
    ''' </summary>
    Public Sub Calculate_LineSurcharges(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MyST As Stage, Windex As Integer, ByRef DS As DesignSection,
                                   ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseEquationsWithRigidity As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionAngle As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef p3 As Project3D_Deep)

        If DS.LineLoads.Count = 0 Then Exit Sub

        Dim iSur As Integer
        For iSur = 0 To DS.LineLoads.Count - 1
            Calculate_LineSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, UseEquationsWithRigidity, MyXML, OptUseDistributionAngle, MyB, MySoils, Winst, MyWsec, DS.LineLoads(iSur), iSur, MyST.mElasticLoads, MyScratch, p3)
        Next

    End Sub

    ''' <summary>
    ''' Adds the effect of one line load MyL on wall Windex for stage MyN into QpresI and QpresJ. It
    ''' first chooses a load factor and a method from OptUseDistributionAngle, and records the work
    ''' in EchoString, MyXML and MyScratch.
    ''' </summary>
    Public Sub Calculate_LineSurcharge(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MyST As Stage, Windex As Integer,
                                       ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer,
                                       ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseEquationsWithRigidity As Boolean, ByRef MyXML As MyXML_Result,
                                       ByRef OptUseDistributionAngle As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef MyWsec As Wall,
                                       ByRef MyL As LineLoad, ByRef iSur As Integer, mElasticLoads As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

        'NAVFAC Design Manual 7.02, page 7.2-200
        Dim x1, z1, nPoisson, sigmaH, sigmaV, LoadSurfaceY, Use_P_Px, Use_P_Pz As Double
        Dim LoadFactor As Double
        Dim y_pt As Integer
        Dim i, i1 As Integer
        Dim Use_Elast As Integer
        Dim tempDxDyBase As Double
        Dim LOADisSurface As Boolean
        Dim zSur As Double
        Dim maxPressure As Double
        Dim UseSecondOrderEquation As Boolean

        Dim DIR As Double

        LoadSurfaceY = 0.25
        Dim LoadDepth As Double
        Dim RightLoadDepth As Double
        Dim ActiveSurchargeLength As Double
        Dim tempFootBelowSurface As Double

        Dim MyListWallsStrings As List(Of Integer)


        tempFootBelowSurface = 1.0#
        ' Height from the left ground top (its last point) and from the first right ground point
        ' down to the active wall bottom; these become the active surcharge length for loads
        ' acting from the left or right. Example: surface El. 100 and bottom El. 80 give 20, while
        ' a bottom at 105 gives -5, which is clamped to 1 below.
        LoadDepth = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y - MyST.WallBottomActive
        RightLoadDepth = MyST.SurfaceR(0).Y - MyST.WallBottomActive

        If LoadDepth <= 0 Then LoadDepth = 1.0#
        If RightLoadDepth <= 0 Then RightLoadDepth = 1.0#

        Dim Ostr As String
        Dim TxtSpace As String = vbTab + vbTab

        tempFootBelowSurface = 1.0#

        ' Nothing is added unless the load is active in this stage and wall Windex is among the
        ' walls listed at the load's X.
        If MyL.IsActive(MyN) Then

            MyListWallsStrings = DS.ListOfWallsAtX(MyL.X, 0)

            If MyListWallsStrings.Contains(Windex) Then
                Ostr = ""

                ' Ostr collects the load-factor explanation, which is then appended to EchoString
                ' and written to the scratch file.
                LoadFactor = LoadFactor_LineLoad(MyN, MyL, iSur, DS, MyST, TempUserCode, SoilCase1, Ostr, DR_Side, UseStandardFactorB, StandardFactor, TxtSpace)

                EchoString = EchoString & Ostr

                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(TxtSpace & Ostr)
                If Not MyScratch Is Nothing Then MyScratch.WriteMSG(TxtSpace & "Load Factor: LF= " & LoadFactor)

                MyXML.Add_SimpleText("Examine line load: " & iSur & " " & MyL.Name & " for stage " & MyN & " with load factor LF= " & Math.Round(LoadFactor, 3))

                If MyL.IsOnWall Then

                Else
                    'The load is not on the wall-- assume the wall face is vertical

                    If MyL.IsSurface = False Then
                        ' For a buried load the ground elevation at its X is looked up. A load
                        ' more than 0.01 above that ground ends the sub, so it adds nothing and
                        ' writes no XML summary.
                        LoadSurfaceY = Y_Surface(MyN, MyL.X, MyST, Winst, P3, False)
                        If MyL.Z(MyN) > LoadSurfaceY + 0.01 Then
                            Exit Sub
                        End If
                    End If


                    ' Options 0 and 7 only adjust the load factor here; their pressures come from
                    ' the node loop below.
                    If OptUseDistributionAngle = 0 Or OptUseDistributionAngle = 7 Then
                        If UseEquationsWithRigidity = True Then

                            ' With rigidity equations, mElasticLoads scales only loads that are
                            ' not at the surface.
                            If MyL.IsSurface = False Then
                                LoadFactor = LoadFactor * mElasticLoads
                                MyXML.Add_SimpleText("Equations with wall rigidity are used, additional factor for elasticity equations applied. ")
                                MyXML.Add_TwoParameterMultiply(
                                    "Total load factor LF", "tot", "LF", "", "m", "ElasticLoads",
                                    Math.Round(LoadFactor, 3),
                                    " applied on loads that are not on the surface.")
                            End If

                        Else
                            ' Without rigidity equations, elasticity equations 2 and 3 keep the
                            ' factor unchanged and all others are multiplied by mElasticLoads. The
                            ' XML line is written only when mElasticLoads differs from 1.
                            If Not MyL.ElasticityEquation = 3 And Not MyL.ElasticityEquation = 2 Then
                                'Apply Elastic Load Factor to all plane strain but set to 1 for distorted equations from Army CP-52
                                LoadFactor = LoadFactor * mElasticLoads
                            End If
                            If Not mElasticLoads = 1 Then
                                MyXML.Add_TwoParameterMultiply(
                                    "  Total load factor LF", "tot", "LF", "", "m", "ElasticLoads",
                                    Math.Round(LoadFactor, 3),
                                    " elasticity equations for flexible walls.")
                            End If
                        End If
                    ElseIf OptUseDistributionAngle = 6 Then
                        'WMATA methods 2015
                        MyXML.Add_SimpleText("Line load effects computed with WMATA ACM 2015 Plate A-6B Methods.")

                        ' Option 6 hands the load to the WMATA routine with the current load
                        ' factor.
                        WMATA_METHODS.CalculateLineLoad(MyL, MyN, DR_Side, MyST, MyW, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, LoadFactor, Winst, P3)

                    Else

                        Dim skipXTrunc, skipZTrunc As Boolean


                        ' skipXTrunc is set for options 3 and 5 and skipZTrunc for option 4;
                        ' otherwise each stays False.
                        skipXTrunc = False
                        If OptUseDistributionAngle = 3 Or OptUseDistributionAngle = 5 Then skipXTrunc = True
                        If OptUseDistributionAngle = 4 Then skipZTrunc = True


                        ' Options 1 and 4 spread the load with the stage's STRIP_BETA through the
                        ' distribution-angle routine, and options 2, 3 and 5 use the triangular
                        ' routine. Option 8 and any other value reach neither call.
                        If OptUseDistributionAngle = 1 Or OptUseDistributionAngle = 4 Then


                            LineLoad_ApplyToWallWithDistributionAngle(MyL, MyW, MyST, DS, MyN, MyST.STRIP_BETA, LoadFactor, skipXTrunc, SoilCodes(0), skipZTrunc, MyB, MySoils, OptUseDistributionAngle, Winst, P3)

                        End If

                        If OptUseDistributionAngle = 2 Or OptUseDistributionAngle = 3 Or OptUseDistributionAngle = 5 Then
                            LineLoad_ApplyToWallWithTriangularDistribution(MyL, MyW, MyST, DS, MyN, MyST.STRIP_BETA, LoadFactor, skipXTrunc, SoilCodes(0), Winst, P3)

                        End If
                    End If

                    'Special Code to apply determination of horizontal wall or vertical wall on the basis of the toe direction.

                    If MyL.X <= MyW.RES.x Then
                        ' A load at or left of the wall face RES.x acts from the left: x1 is its
                        ' distance to the face, z1 the left ground top, DIR +1 and the active
                        ' length LoadDepth. Example: face at 10 and load at 4 give x1 = 6.
                        x1 = MyW.RES.x - MyL.X
                        i1 = MyST.SurfaceL.GetUpperBound(0)
                        z1 = MyST.SurfaceL(i1).Y
                        DIR = 1.0#
                        ActiveSurchargeLength = LoadDepth
                    ElseIf MyL.X >= Winst.X + Winst.W Then
                        x1 = MyL.X - (Winst.X + Winst.W())
                        i1 = 0
                        z1 = MyST.SurfaceR(0).Y
                        DIR = -1.0#
                        ActiveSurchargeLength = RightLoadDepth
                    End If

                    Use_P_Px = MyL.Px(MyN)
                    Use_P_Pz = MyL.Pz(MyN)

                    ' Option 8 forces elastic equation 4 and keeps both components. Any other
                    ' positive option drops the vertical component Pz for the elastic formula, and
                    ' returns before the loop when no horizontal component is left.
                    Use_Elast = MyL.ElasticityEquation
                    If OptUseDistributionAngle = 8 Then
                        Use_Elast = 4
                    Else
                        If OptUseDistributionAngle > 0 Then Use_P_Pz = 0
                        If OptUseDistributionAngle > 0 And Use_P_Px = 0 Then Exit Sub
                    End If

                    LOADisSurface = MyL.IsSurface

                    tempDxDyBase = 0.0#
                    ' For a buried load, tempDxDyBase is its depth below the general ground at its
                    ' X; for example, ground 100 and a load at 95 give 5. Surface loads use 0.
                    If Not MyL.IsSurface Then tempDxDyBase = Y_SurfaceGeneral(MyN, MyL.X, DS, P3) - MyL.Z(MyN)

                    ' CutOffAboveElevation treats the load as a surface load and limits the active
                    ' length to the height from the load down to the wall bottom, but not below 1.
                    ' It also caps tempDxDyBase at the load elevation. Example: LoadDepth 20, load
                    ' at 95 and bottom at 80 give min(20, 15) = 15.
                    If MyL.CutOffAboveElevation Then
                        LOADisSurface = True
                        ActiveSurchargeLength = Math.Min(ActiveSurchargeLength, MyL.Z(MyN) - MyST.WallBottomActive)
                        ActiveSurchargeLength = Math.Max(ActiveSurchargeLength, 1.0#)
                        tempDxDyBase = Math.Min(tempDxDyBase, MyL.Z(MyN))

                    End If
                    maxPressure = 0.0#

                    ' Only nodes at or below z1 get pressure, and zSur is the node's depth below
                    ' the load. The two values differ only in the Poisson ratio, nPoissonI or
                    ' nPoissonJ. Negative formula results are clipped to 0, then signed by DIR and
                    ' scaled by LoadFactor.
                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= z1 Then
                            zSur = MyL.Z(MyN) - MyW.RES.EL(i)
                            nPoisson = MyW.nPoissonI(i)
                            sigmaH = DIR * Math.Max(SH_LineLoad(Use_P_Px, Use_P_Pz, nPoisson, zSur, x1,
                                                    LOADisSurface, tempDxDyBase, ActiveSurchargeLength, UseEquationsWithRigidity, Use_Elast, DS.ProjectInfo), 0.0#) * LoadFactor

                            nPoisson = MyW.nPoissonJ(i)
                            sigmaV = DIR * Math.Max(SH_LineLoad(Use_P_Px, Use_P_Pz, nPoisson, zSur, x1,
                                                    LOADisSurface, tempDxDyBase, ActiveSurchargeLength, UseEquationsWithRigidity, Use_Elast, DS.ProjectInfo), 0.0#) * LoadFactor

                            ' y_pt keeps the node with the largest magnitude, and
                            ' UseSecondOrderEquation records whether the J-side value was larger,
                            ' so the report below can redo that same calculation.
                            If Math.Max(Math.Abs(sigmaH), Math.Abs(sigmaV)) > maxPressure Then
                                y_pt = i
                                If Math.Abs(sigmaV) > Math.Abs(sigmaH) Then
                                    UseSecondOrderEquation = True
                                Else
                                    UseSecondOrderEquation = False
                                End If
                                maxPressure = Math.Max(Math.Abs(sigmaH), Math.Abs(sigmaV))
                            End If

                            ' Pressures are added, not assigned, so several loads in one stage
                            ' accumulate until Reset_Surcharges clears the columns.
                            MyW.QpresI(i, MyN) = MyW.QpresI(i, MyN) + sigmaH
                            MyW.QpresJ(i, MyN) = MyW.QpresJ(i, MyN) + sigmaV
                        End If
                    Next i

                End If
            End If
        End If

        ' Only option 0 writes the detailed report of position, load components and a sample
        ' calculation.
        If OptUseDistributionAngle = 0 Then

            MyXML.Add_SimpleText("Load Position: X" & iSur & "= " & x1 & DS.ProjectInfo.UnitS & " , Z" & iSur & "= " & z1 & DS.ProjectInfo.UnitS)

            MyXML.Add_SimpleEqual("Vertical load P", "z", Math.Round(Use_P_Pz, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
            If Not Use_P_Px = 0 Then MyXML.Add_SimpleEqual("Horizontal load P", "x", Math.Round(Use_P_Px, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

            If maxPressure > 0 Then
                MyXML.Add_SimpleText("Sample surcharge calculations at maximum point for this load at El. " & Math.Round(MyW.RES.EL(y_pt), 3) & " " & DS.ProjectInfo.UnitL)

                zSur = MyL.Z(MyN) - MyW.RES.EL(y_pt)

                ' The sample is recomputed at y_pt with the Poisson ratio of the larger side,
                ' through the overload that also takes MyXML. It uses MyL.ElasticityEquation,
                ' which under option 0 equals Use_Elast, since Use_Elast only changes for option
                ' 8.
                If UseSecondOrderEquation = True Then
                    nPoisson = MyW.nPoissonJ(y_pt)
                    sigmaH = Math.Max(SH_LineLoad(Use_P_Px, Use_P_Pz, nPoisson, zSur, x1, LOADisSurface,
                                              tempDxDyBase, ActiveSurchargeLength, UseEquationsWithRigidity, MyL.ElasticityEquation, MyXML, DS.ProjectInfo), 0.0)
                Else
                    nPoisson = MyW.nPoissonI(y_pt)
                    sigmaH = Math.Max(SH_LineLoad(Use_P_Px, Use_P_Pz, nPoisson, zSur, x1, LOADisSurface,
                                              tempDxDyBase, ActiveSurchargeLength, UseEquationsWithRigidity, MyL.ElasticityEquation, MyXML, DS.ProjectInfo), 0.0)
                End If

                ' The load factor and sign are applied after the formula so the report shows each
                ' step. A DIR below 0 is reported as the negated value, matching the sign stored
                ' in the arrays.
                If Not LoadFactor = 1.0 Then
                    sigmaH = sigmaH * LoadFactor

                    MyXML.Add_TwoParameterMultiply("Multiply by load factor, thus q", "h.tot." & iSur, "LF", "", "q", "h", Math.Round(sigmaH, 3), DS.ProjectInfo.UnitS)
                End If

                If DIR < 0 Then
                    MyXML.Add_SimpleEqual("However load is applied on left direction, q", "h.tot." & iSur, Math.Round(-sigmaH, 3), DS.ProjectInfo.UnitS)
                End If

            End If

            If Not MyScratch Is Nothing Then MyScratch.WriteMSG(TxtSpace & "Load Position: X" & iSur & "= " & x1 & " , Z" & iSur & "= " & z1 & " Load Magnitude: Px" & iSur & " = " & Use_P_Px & " Pz" & iSur & "= " & Use_P_Pz & Chr(13) + Chr(10))
        End If



    End Sub

    ''' <summary>
    ''' Runs the same loop over line loads as Calculate_LineSurcharges, but sends each load to
    ''' Calculate_LineSurchargeOnlyHorizontalBase with its index and the stage's mElasticLoads. With
    ''' no line loads it returns at once.
    ''' </summary>
    Public Sub Calculate_LineSurchargesOnlyHorizontal(ByVal MyN As Integer, ByRef MyW As WallResults, ByVal MyST As Stage, Windex As Integer, ByRef DS As DesignSection,
                              ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseEquationsWithRigidity As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionAngle As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef Winst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef p3 As Project3D_Deep)

        If DS.LineLoads.Count = 0 Then Exit Sub

        Dim iSur As Integer
        For iSur = 0 To DS.LineLoads.Count - 1
            Calculate_LineSurchargeOnlyHorizontalBase(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, UseEquationsWithRigidity, MyXML, OptUseDistributionAngle, MyB, MySoils, Winst, MyWsec, DS.LineLoads(iSur), iSur, MyST.mElasticLoads, MyScratch, p3)
        Next

    End Sub
End Module
End Namespace
