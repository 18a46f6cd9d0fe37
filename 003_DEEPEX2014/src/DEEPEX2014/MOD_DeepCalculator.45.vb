' Runs the cantilever earth-pressure solution for one stage of a wall. Cantilever_Conventional
' chooses the free earth and/or fixed earth solver. Cantilever_FreeEarth builds loads, net
' pressures, shear and moment, then finds the zero-moment depth. It uses that depth to set the toe
' embedment safety factors and required toe length, then derives slope and deflection and writes
' every result into the wall's column for stage MyN. Drive_AdaptivePass_SoilPressFromM fills
' per-node pressure caps from soil unit pressures.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MOD_RowesMethod
Imports Geometry
Imports System.Deployment.Internal.CodeSigning
Imports System.Security.Cryptography
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Fills QmaxI and QmaxJ only for nodes iTop to iExc and leaves entries outside that range
    ''' untouched. Each cap is the soil's wet or dry unit pressure times H, read from the soil index
    ''' that the node's spring holds for stage MyN.
    ''' </summary>
    Public Sub Drive_AdaptivePass_SoilPressFromM(ByRef MyW As WallResults, ByRef DRside As Integer, ByRef ST As Stage, ByRef MyN As Integer, ByRef iTop As Integer, ByRef iExc As Integer, ByRef DS As DesignSection,
       ByRef QmaxI() As Double, ByRef QmaxJ() As Double, ByRef H As Double, ByRef Soils As List(Of Soil))

        'get water surface at stage N
        Dim bottom As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim WS As Double
        Dim iDummy As Integer
        Dim wUnit As Double = DS.Staging(0).Water.g * DS.ProjectInfo.ConvG
        ' The water surface is found at the wall's own x when DRside is zero or negative, and
        ' otherwise at the first point of the right surface.
        If DRside <= 0 Then WS = Water_EL(MyN, MyW.RES.x, DS, iDummy, DS.Staging(0).S(MyN)) Else WS = Water_EL(MyN, ST.SurfaceR(0).X, DS, iDummy, DS.Staging(0).S(MyN))

        'compute QmaxI and QmaxJ from the wet or dry pressure of the soil at each node
        Dim ii As Integer = 0
        ' Zero or negative DRside reads the left-side springs, and positive DRside reads the
        ' right-side springs. A node exactly at the water surface counts as wet.
        If DRside <= 0 Then
            For ii = iTop To iExc
                If MyW.RES.EL(ii) <= WS Then
                    '10/9/2010-Fix LongTermPres redefinition to Pres_Wet or pres_dry
                    QmaxI(ii) = Soils(MyW.SpLI(ii).SoilIndex(MyN)).pPRES_WET * H
                    QmaxJ(ii) = Soils(MyW.SpLJ(ii).SoilIndex(MyN)).pPRES_WET * H
                Else
                    QmaxI(ii) = Soils(MyW.SpLI(ii).SoilIndex(MyN)).pPRES_DRY * H
                    QmaxJ(ii) = Soils(MyW.SpLJ(ii).SoilIndex(MyN)).pPRES_DRY * H
                End If
            Next ii
        Else
            For ii = iTop To iExc
                If MyW.RES.EL(ii) <= WS Then
                    '10/9/2010-Fix LongTermPres redefinition to Pres_Wet or pres_dry
                    QmaxI(ii) = Soils(MyW.SpRI(ii).SoilIndex(MyN)).pPRES_WET * H
                    QmaxJ(ii) = Soils(MyW.SpRJ(ii).SoilIndex(MyN)).pPRES_WET * H
                Else
                    QmaxI(ii) = Soils(MyW.SpRI(ii).SoilIndex(MyN)).pPRES_DRY * H
                    QmaxJ(ii) = Soils(MyW.SpRJ(ii).SoilIndex(MyN)).pPRES_DRY * H
                End If
            Next ii
        End If
    End Sub


    'Note: even though this can be called
    ' it is easier to place in sections and then call the individual sections
    Public Sub Cantilever_Conventional(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MYST As Stage, ByRef MySTF As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal Dr_Side As Integer, ByVal Rs_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef TXT_UP As System.Windows.Forms.TextBox, ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyFRM As FormMainNew, ByRef OptAllow3D As Boolean, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


        ' For walls with UseRT_Wall set, these locals hold the stage's ToeFSrot, ToeFSpas,
        ' ToeFSembed, ToeFS and HasFailed values as they were before solving.
        Dim bRTA As Double
        Dim bRT As Double
        Dim Fpas As Double
        Dim fs As Double
        Dim fsembed As Boolean

        If Winst.UseRT_Wall Then
            bRTA = MYST.ToeFSrot
            bRT = MYST.ToeFSpas
            Fpas = MYST.ToeFSembed
            fs = MYST.ToeFS
            fsembed = MYST.HasFailed
        End If

        ' Free earth becomes the default only when neither method is flagged. If both flags are
        ' set, both solvers run, with fixed earth last.
        If Not (MYST.FreeEarth) And Not (MYST.FixedEarth) Then
            'If no method is selected default to free earth
            MYST.FreeEarth = True
        End If

        If MYST.FreeEarth Then
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & vbTab & "Cantilever earth solution: Free earth method")

            Cantilever_FreeEarth(MyN, MyW, MYST, MyGWT, MyB, Dr_Side, Rs_Side, MyU, Windex, DS, tempUserCode, 0, UseStandardFactorB, StandardFactor, EchoString, MySpaceS, OptRecordXML, MyXML, Winst, P3)
            ' Rowe's moment reduction is applied only after a free earth solution, to the results
            ' that solution just wrote.
            If MYST.UseRowesMomentReduction Then
                Dim myRowesMethod As RowesMethodOfMomentReduction = New RowesMethodOfMomentReduction()
                myRowesMethod.ApplyRowesMethod_Cantilever(MyW, MyN, MYST, Windex, DS, P3.Soils)
            End If
        End If

        If MYST.FixedEarth Then
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbTab & vbTab & "Cantilever earth solution: Fixed earth method (note solution is approximate)")

            Cantilever_FixedEarth(MyN, MyW, MYST, MySTF, MyGWT, MyB, Dr_Side, Rs_Side, MyU, Windex, MySoils, tempUserCode, DS, 0, UseStandardFactorB, StandardFactor, EchoString, TXT_UP, UseCustomLineMode, MySpaceS, OptRecordXML, MyXML, MyFRM, OptAllow3D, Winst, MyScratch, P3)
        End If

        ' For UseRT_Wall walls, the toe safety factors and failure flag produced by the solvers
        ' are discarded and the saved values are put back.
        If Winst.UseRT_Wall Then
            MYST.ToeFSrot = bRTA
            MYST.ToeFSpas = bRT
            MYST.ToeFSembed = Fpas
            MYST.ToeFS = fs
            MYST.HasFailed = fsembed
        End If
        ' The required toe safety factor is set in every case, from soil code case 0, whichever
        ' method ran.
        MYST.ToeFS_required = SetMinToeFSrequirements(tempUserCode.S(0), True)
    End Sub

    ''' <summary>
    ''' Works top to bottom: loads and pressures, then shear and moment, then the zero-moment node,
    ''' then the safety factors, then clearing below that node, then stiffness, slope, deflection
    ''' and an optional shear cap. Each later step reads arrays filled by the earlier ones.
    ''' </summary>
    Public Sub Cantilever_FreeEarth(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MYST As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyB As Boring, ByVal Dr_Side As Integer, ByVal Rs_Side As Integer, ByRef MyU As Integer,
                                    ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result,
                                    ByRef MyWinst As WallInstance, ByRef p3 As Project3D_Deep)


        Dim i As Integer, iC As Integer

        'declare variables
        Dim topNd As Integer = MyW.Nd()
        ' All node arrays are sized 0 to Nd, so there is one entry per wall node.
        Dim ShearL(topNd) As Double
        Dim ShearR(topNd) As Double
        Dim MzL(topNd) As Double
        Dim MzR(topNd) As Double
        Dim Q(topNd) As Double
        Dim IBar(topNd) As Double

        Dim SETPT As Double
        Dim iBelow As Integer
        Dim ToeFs As Double, FreeEarthEmbedment As Double
        Dim ii As Integer
        Dim Mz(topNd) As Double

        'new variable for deflections
        Dim θ(topNd) As Double
        Dim Δ(topNd) As Double
        Dim L_x(topNd) As Double


        'undrained analysis is LONGTERM =3
        Dim ISUndrained As Boolean
        ' The undrained flag is passed to the passive and rotational checks further down.
        If MYST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then ISUndrained = True

        MYST.ToeFS_CALC_TYPE = 0

        Dim PF As Double = 0.0
        Dim PFrot As Double = 0.0
        Dim PredictedSetPt As Double = 0.0
        Dim RotSF As Double = 0.0
        Dim minToeFS As Double = 0.0
        Dim ZeroEmbedmentCase As Boolean = False

        For ii = 0 To topNd
            L_x(ii) = 0.0#
            IBar(ii) = 0.0#
        Next ii


        ' The set point is the lower of the last left-surface point and the first right-surface
        ' point. For example, left Y=100 and right Y=92 give 92, further lowered to ELpass when
        ' UseElPass is set.
        iC = MYST.SurfaceL.GetUpperBound(0)
        Dim EL As Double = MYST.SurfaceL(iC).Y
        Dim eR As Double = MYST.SurfaceR(0).Y
        SETPT = Math.Min(MYST.SurfaceL(iC).Y, MYST.SurfaceR(0).Y)
        If MyWinst.UseElPass = True Then SETPT = Math.Min(SETPT, MyWinst.ELpass)

        'set up line loads
        Place_LineLoadQ(MyN, Q, MyW, MYST, MyGWT, MyB, SETPT, Dr_Side, Windex, DS, TempUserCode, 0, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        ' Line loads are placed relative to the set point, and the resulting Q column is also
        ' stored into the wall's QL for stage MyN.
        Array_TransferSingleRowToDoubleArray(Q, MyW.QL, MyN)

        'Place the total pressures and water pressures
        Dim isNetWaterMEthod As Boolean
        Dim IsUndrainedTotal As Boolean
        If MYST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then IsUndrainedTotal = True
        isNetWaterMEthod = UseNetWaterMethod(MYST, TempUserCode.S(0))
        Dim WaveFactor As Double = 1
        Dim WaterFlowFactor As Double = 1
        Dim WaveFactorCapped As Double = 1
        Dim floodResistWaterFactor As Double = 1

        ' The wave, flow and resisting-water factors all come from the soil code case SoilCase1,
        ' which callers in this module pass as 0.
        WaveFactor = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MYST.Water.WavesAreFloodLoads, MYST.FloodSettings.IsCoastal)
        WaterFlowFactor = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MYST.FloodSettings.IsCoastal, MYST.Water.WaterFlowAreFloodLoads)
        floodResistWaterFactor = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MYST.FloodSettings.IsCoastal, MYST.Water.WaterFlowAreFloodLoads)

        ' WaveFactorCapped starts at 1, so it equals WaveFactor but never exceeds 1. For example,
        ' 1.3 gives 1 and 0.9 gives 0.9.
        WaveFactorCapped = Math.Min(WaveFactor, WaveFactorCapped)
        Call Place_TotalPres(MyN, MyW, MzL, MzR, SETPT, Dr_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, isNetWaterMEthod, IsUndrainedTotal, WaveFactor, WaveFactorCapped, WaterFlowFactor, floodResistWaterFactor, -1)

        'pass the water elevations dr and res to the wall
        Pass_WL_ToWall(MyW, MyN, MzL, MzR)

        'Place Shear and Moment
        Dim RSum As Double = Place_Shear(MyN, MyW, ShearL, ShearR, MzL, MzR, Q, IBar, MyWinst)
        Dim Ssum As Double = Place_Moment(MyN, MyW, Mz, ShearL, ShearR, MzL, MzR, Q, MyWinst)
        ' ILMOM0 is the node index where moment returns to zero below excavation. A value of zero
        ' or less means none was found.
        Dim ILMOM0 As Integer = I_ZeroMoment(MyN, MyW.RES.iExc(MyN), MyW.Nd(), Mz, Dr_Side)

        ' Level surfaces on both sides, no zero-moment node, and ground above the wall bottom mark
        ' the zero-embedment case, where the wall carries its loads without free earth depth.
        If EL = eR And ILMOM0 < 0 And EL > MYST.WallBottomActive Then

            'This case may occur when we have a fully anchored wall, but with zero depth of free earth.
            iBelow = MOD_Walls.Find_iAtEL(MyW.RES.EL, Math.Min(EL, MYST.WallTopActive))
            ' The sign of the shear that counts as carried through depends on the retained side.
            ' With Dr_Side zero or negative, negative shear just below the ground node and
            ' non-positive shear at it put the zero-moment node one below the ground.
            If Dr_Side <= 0 Then
                If (ShearL(iBelow + 1) < 0 And ShearL(iBelow) <= 0) Then
                    ILMOM0 = iBelow + 1
                    ZeroEmbedmentCase = True
                End If
            Else
                If (ShearL(iBelow + 1) > 0 And ShearL(iBelow) >= 0) Then
                    ILMOM0 = iBelow + 1
                    ZeroEmbedmentCase = True
                End If
            End If
        End If

        'Find the moment zero point and set the moment zero below it
        If ILMOM0 > 0 Then

            ' Moment is zeroed from the zero-moment node to the toe, so stiffness, slope and
            ' deflection see no bending below it.
            Call Set_Value(0.0, ILMOM0, MyW.Nd(), Mz)

            'We need to set the HasFailed Flag to false
            MYST.HasFailed = False
            'Compute safety factor
            FreeEarthEmbedment = (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(ILMOM0)) * 1.0
            If ZeroEmbedmentCase = False Then
                If OptRecordXML Then
                    Call MyXML.Add_SimpleText(" ")
                    Call MyXML.Add_SimpleText("Free earth method performed for stage: " & MyN & ", wall " & MyWinst.Name)
                    ' Add the free earth embedment
                    Call MyXML.Add_SimpleEqual("L", "toe.FS1", Math.Round(FreeEarthEmbedment, 3), DS.ProjectInfo.UnitL & " (required wall embedment for moments to balance out)")
                End If

                Try
                    If FreeEarthEmbedment = 0.0 Then Throw New DivideByZeroException()
                    ' The safety factor is available embedment over required embedment. For
                    ' example, excavation at 90, zero moment at 84 and toe at 78 give 12/6 = 2.0.
                    ' A zero requirement is thrown and caught, giving 0.
                    ToeFs = (MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(MyW.Nd)) / FreeEarthEmbedment
                    If OptRecordXML Then
                        Call MyXML.Add_SimpleEqual("L", "embedment", Math.Round(MyW.RES.EL(MyW.RES.iExc(MyN)) - MyW.RES.EL(MyW.Nd), 3), DS.ProjectInfo.UnitL & " (available wall embedment)")
                        Call MyXML.Add_TwoParameterFraction("FS", "embedment", "L", "embedment", "L", "toe.FS1", Math.Round(ToeFs, 3), " safety factor on available wall embedment.")
                    End If
                Catch ex As Exception
                    ToeFs = 0.0#
                    If OptRecordXML Then
                        Call MyXML.Add_SimpleEqual("FS", "embedment", "0", " no embedment or required embedment is zero")
                    End If
                End Try
            Else
                FreeEarthEmbedment = 0.0
                ' With zero embedment the ratio is set to 100, so that the passive or rotational
                ' checks, when enabled, govern the minimum below.
                ToeFs = 100.0
            End If

            If MYST.Use_FS_PAS = True Then
                'Passive resistance safety factor
                Try
                    ' The passive check returns its safety factor. PF comes back as a length that
                    ' is later compared with the required toe length. Any exception yields a
                    ' factor of 0.
                    PredictedSetPt = Cant_FS_PAS(MyN, Dr_Side, MyW, Q, 0.0, MyW.Nd, PF, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, isNetWaterMEthod, MYST.ToeFSpas_Fdr, MYST.ToeFSpas_Fres, OptRecordXML, MyXML, ISUndrained, MyWinst, DS.ProjectInfo)
                Catch ex As Exception
                    PredictedSetPt = 0.0
                End Try
                If ZeroEmbedmentCase = True Then
                    ' In the zero-embedment case only the magnitude of the passive factor is kept.
                    PredictedSetPt = Math.Abs(PredictedSetPt)
                End If


            End If

            If MYST.Use_FS_ROT = True Then

                'Rotational Stability
                Try
                    ' The rotational check returns its safety factor and fills PFrot with its own
                    ' required length. An exception yields 0, and the zero-embedment case keeps
                    ' only the magnitude.
                    RotSF = Cant_Toe_ROT(MyN, MyW, MYST, Dr_Side, MyW.Nd(), Q, SETPT, PFrot, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, isNetWaterMEthod, OptRecordXML, MyXML, ISUndrained, MyWinst, DS.ProjectInfo)
                    If OptRecordXML = True Then
                        Call MyXML.Add_SimpleText("Note: With free earth method a minimum rotational safety factor of 1.2 is suggested to obtain an equivalent FS=1.0")
                        Call MyXML.Add_SimpleText("      With service based designs and reasonable soil parameters a rotational safety factor of 1.5 is typically desirable.")
                    End If
                Catch ex As Exception
                    RotSF = 0.0
                End Try
                If ZeroEmbedmentCase = True Then RotSF = Math.Abs(RotSF)

            End If

            ' The governing factor is the smallest of the embedment ratio and each enabled check.
            ' The required toe length is the largest of the free earth embedment and each enabled
            ' check's length.
            minToeFS = ToeFs
            Dim reqToeLength As Double = FreeEarthEmbedment

            If MYST.Use_FS_PAS = True And MYST.Use_FS_ROT = True Then
                minToeFS = Math.Min(minToeFS, PredictedSetPt)
                MYST.ToeFSpas = PredictedSetPt
                reqToeLength = Math.Max(reqToeLength, PF)

                minToeFS = Math.Min(minToeFS, RotSF)
                MYST.ToeFSrot = RotSF
                reqToeLength = Math.Max(reqToeLength, PFrot)

            End If
            If MYST.Use_FS_PAS = True And MYST.Use_FS_ROT = False Then
                minToeFS = Math.Min(minToeFS, PredictedSetPt)
                MYST.ToeFSpas = PredictedSetPt
                reqToeLength = Math.Max(reqToeLength, PF)
            End If
            If MYST.Use_FS_PAS = False And MYST.Use_FS_ROT = True Then
                minToeFS = Math.Min(minToeFS, RotSF)
                MYST.ToeFSrot = RotSF
                reqToeLength = Math.Max(reqToeLength, PFrot)
            End If

            ' ToeFS is stored to 3 decimals and ReqToe to 2.
            MYST.ToeFS = Math.Round(minToeFS, 3)
            MYST.ReqToe = Math.Round(reqToeLength, 2)

        Else
            'No zero moment point was found
            MYST.HasFailed = True
            ' Without a zero-moment point the stage is failed and ReqToe is -1. The enabled checks
            ' alone set the factor, and if both are off ToeFS ends up 0.
            MYST.ReqToe = -1

            If MYST.Use_FS_PAS = True Then
                'Passive resistance safety factor
                Try
                    PredictedSetPt = Cant_FS_PAS(MyN, Dr_Side, MyW, Q, 0.0, MyW.Nd, PF, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, isNetWaterMEthod, MYST.ToeFSpas_Fdr, MYST.ToeFSpas_Fres, OptRecordXML, MyXML, ISUndrained, MyWinst, DS.ProjectInfo)
                Catch ex As Exception
                    PredictedSetPt = 0.0
                End Try

            End If

            If MYST.Use_FS_ROT = True Then
                'Rotational Stability
                Try
                    RotSF = Cant_Toe_ROT(MyN, MyW, MYST, Dr_Side, MyW.Nd(), Q, SETPT, PFrot, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, isNetWaterMEthod, OptRecordXML, MyXML, ISUndrained, MyWinst, DS.ProjectInfo)
                Catch ex As Exception
                    RotSF = 0.0
                End Try
            End If

            If MYST.Use_FS_PAS = True And MYST.Use_FS_ROT = True Then
                minToeFS = PredictedSetPt
                MYST.ToeFSpas = PredictedSetPt
                minToeFS = Math.Min(minToeFS, RotSF)
                MYST.ToeFSrot = RotSF
            End If
            If MYST.Use_FS_PAS = True And MYST.Use_FS_ROT = False Then
                minToeFS = PredictedSetPt
                MYST.ToeFSpas = PredictedSetPt
            End If
            If MYST.Use_FS_PAS = False And MYST.Use_FS_ROT = True Then
                minToeFS = RotSF
                MYST.ToeFSrot = RotSF
            End If


            ' ToeFS is written to the record only in the no-zero-moment branch.
            MYST.ToeFS = Math.Round(minToeFS, 3)
            If OptRecordXML = True Then
                Call MyXML.Add_SimpleEqual("FS", "embed.min", Math.Round(MYST.ToeFS, 3), " minimum available wall embedment safety factor.")
            End If


        End If

        If ILMOM0 > 0 Then

            'Set shear to 0.0 below the zero moment point
            Call Set_Value(0.0, ILMOM0, MyW.Nd(), ShearR)
            ' Below the zero-moment node all shear is cleared, except the left shear at that node,
            ' which keeps its value as the jump into the cleared region.
            Dim QPevious As Double = ShearL(ILMOM0)
            Call Set_Value(0.0, ILMOM0, MyW.Nd(), ShearL)
            ShearL(ILMOM0) = QPevious

            'clear the values below the zero moment point
            If ILMOM0 + 1 <= MyW.Nd() Then
                ' The right pressure at the zero-moment node and both pressures below it are
                ' cleared. This runs only when at least one node lies below.
                MzR(ILMOM0) = 0.0
                For i = ILMOM0 + 1 To MyW.Nd()
                    MzL(i) = 0.0
                    MzR(i) = 0.0
                Next
            End If

            'if the zero moment point is just below the surface, set its shear to zero
            If ILMOM0 = 1 + MyW.RES.iSUR(MyN) Then
                ' A zero-moment node directly beneath the surface node gets no shear at all.
                ShearL(ILMOM0) = 0.0
            End If

        End If

        'set up the wall stiffness
        Call SetUpWallEI(MyW, MyN, Mz, MyU, DS, DS.GetWallSection(Windex, p3), DS.Staging(Windex).MyWall.UseRT_Wall, Windex, p3)

        'Compute Slope Values
        Call Place_CantSlope(MyN, MyW, θ, Mz, ShearL, ShearR, MzL, MzR, Q, DS.ProjectInfo, MyWinst)

        'Compute Deflection Δ(I)
        Call Place_CantDeflections(MyN, MyW, Δ, L_x, θ, Mz, ShearL, ShearR, MzL, MzR, Q, DS.ProjectInfo, MyWinst)


        'Return M, VL, VR, Θ, and Deflection to stage data
        For i = 0 To MyW.Nd()
            ' Each result is written into column MyN of the wall arrays, overwriting that stage's
            ' earlier values. EI is set from the moment before slope is integrated, and deflection
            ' is integrated from slope, so those three calls must keep their order.
            MyW.RES.M(i, MyN) = Mz(i)
            MyW.RES.VI(i, MyN) = ShearL(i)
            MyW.RES.VJ(i, MyN) = ShearR(i)
            MyW.an(i, MyN) = θ(i)
            MyW.Dx(i, MyN) = Δ(i)
        Next


        'Perform CALTRANS deflection iteration to estimate how deflections influence horizontal forces and moment.
        If MYST.CALTRANS_Settings.UseCantileverDeflectionMethod Then
            ' The CALTRANS deflection adjustment runs only when the stage's ToeFSrot is at least
            ' 1.0, and it acts on the stored wall results.
            If MYST.ToeFSrot >= 1.0 Then
                Call CALTRANS_AdjustCantileverWallDisplacements(MYST, MyW, Dr_Side, MyN)
            End If

        End If

        'Simple shear limit fix added in version 18.2
        If MYST.LimitCantileverShear = True Then
            ' The shear cap needs a zero-moment node and acts on the stored results after
            ' deflections are computed, so slope and deflection still reflect the uncapped shear.
            If ILMOM0 > 0 Then
                Dim VISel As Double = 0.0
                ' The reference is the largest right-shear magnitude from the top down to one node
                ' below excavation.
                For i = 0 To MyW.RES.iExc(MyN) + 1
                    VISel = Math.Max(VISel, Math.Abs(ShearR(i)))
                Next
                ' For example, a peak of 50 and a factor of 1.2 give a cap of 60.
                VISel = VISel * MYST.ShearLimitCantileveFactor
                ' With a positive Dr_Side, shear below excavation is limited from above, so 75
                ' becomes 60. Otherwise it is limited from below, so -75 becomes -60.
                If Dr_Side > 0 Then
                    For i = MyW.RES.iExc(MyN) + 1 To MyW.Nd()
                        MyW.RES.VI(i, MyN) = Math.Min(MyW.RES.VI(i, MyN), VISel)
                        MyW.RES.VJ(i, MyN) = Math.Min(MyW.RES.VJ(i, MyN), VISel)
                    Next

                Else
                    For i = MyW.RES.iExc(MyN) + 1 To MyW.Nd()
                        MyW.RES.VI(i, MyN) = Math.Max(MyW.RES.VI(i, MyN), -VISel)
                        MyW.RES.VJ(i, MyN) = Math.Max(MyW.RES.VJ(i, MyN), -VISel)
                    Next
                End If
            End If
        End If


    End Sub


End Module

End Namespace
