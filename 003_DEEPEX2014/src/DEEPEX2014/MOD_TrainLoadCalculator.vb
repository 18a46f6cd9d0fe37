' Turns train track loads and their embankments into the program's generic line loads and strip
' surcharges, then hands them to the wall, point-stress, RT-line, soil-reinforcement and FEM
' calculations. Each path first lists track positions from every train at T.x. Elevations come
' from the embankment top T.EL or from the stage ground surface. A position stays a vertical line
' load, or, when an embankment distributes to its base, is spread into a trapezoidal strip between
' its ground intersections. Embankment self-weight is built separately as one strip per pair of
' base points.
Namespace DEEPEX2014
Module MOD_TrainLoadCalculator


    ''' <summary>
    ''' All members are Shared and the class holds no fields, so each call rebuilds its load objects
    ''' from the TrainTrackLoad and DesignSection it is given. Results leave only through the
    ''' objects the called calculators update, the Loads list, or the returned values and lists.
    ''' </summary>
    Public Class TrainLoadCalculator
        ''' <summary>
        ''' Runs the wall calculation for each track load in list order with the same stage MyN and
        ''' wall index Windex. Nothing is returned; results build up in the ByRef objects such as
        ''' MyW and MyST that the called routines update, so calling it twice for one stage applies
        ''' every track load twice.
        ''' </summary>
        Public Shared Sub CalculateTrainTrackLoads(ByRef T As List(Of TrainTrackLoad), ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

            If T.Count = 0 Then Exit Sub

            For i = 0 To T.Count - 1
                CalculateTrainTrackLoad(T(i), MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, OptRecordXML, MyXML, MyB, MySoils, MyWinst, MyWsec, MyScratch, P3)
            Next

        End Sub
        ''' <summary>
        ''' Handles one track load at stage MyN for wall Windex in two independent parts. Train line
        ''' loads apply only when some track position lies over the wall. Embankment weight applies
        ''' only when an embankment exists and T.x itself lies over the wall. Each part picks its
        ''' own extra load factor and distribution option before delegating.
        ''' </summary>
        Public Shared Sub CalculateTrainTrackLoad(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


            ' Clamps the stage to the last IsActive entry, so a stage beyond the list reuses the
            ' final flag: MyN 7 with five flags reads index 4.
            Dim nn = Math.Min(MyN, T.IsActive.Count - 1)
            If Not T.IsActive(nn) Then Exit Sub

            'get the track position at x
            Dim bIsPresent As Boolean
            ' bIsPresent becomes True when any position of any train has Windex among the walls at
            ' that x. Exit For leaves only the inner position loop; later trains are still
            ' scanned, but nothing clears the flag once set.
            For Each train In T.Trains
                Dim Pos = train.GetListOfTrackPositions(T.x)
                Dim TrackWalls As New List(Of Integer)
                For Each xloc In Pos
                    ' TrackWalls is replaced on every position, so only the membership test on the
                    ' current position matters.
                    TrackWalls = DS.ListOfWallsAtX(xloc, 0)
                    If TrackWalls.Contains(Windex) Then
                        bIsPresent = True
                        Exit For
                    End If
                Next
            Next

            Dim opt2 As Integer
            If bIsPresent Then

                ' LFsc multiplies each train force F downstream. Cooper E80 doubles it and AREMA
                ' doubles the user's AREMA factor: LoadFactorArema 1.5 gives 3.0, so F 50 becomes
                ' a line load of 150. E70, USATC and unlisted types keep 1.0. opt2 is the
                ' distribution option passed on: USATC forces 2, unlisted types take the section's
                ' LEM setting, and the rest stay at 0.
                Dim LFsc As Double = 1.0
                opt2 = 0
                Select Case T.TrainLoadType
                    Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                        LFsc = 2.0
                    Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                        LFsc = 1.0
                    Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                        opt2 = 2
                    Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                        LFsc = 2 * T.LoadFactorArema
                    Case Else
                        opt2 = DS.OptUseDistributionSurchargeApproachLEM
                End Select

                ' Calculate loads from ballast if they exist
                CalculateTrainTrackStageLoads(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, MyWsec, LFsc, MyScratch, P3)

            End If
            ' The embankment part runs even when no train position was found over the wall,
            ' because it performs its own wall test.
            If Not T.HasEmbankment Then Exit Sub
            ' Unlike the train test, this looks only at the walls found at the track load's
            ' reference x, not at each rail position.
            If Not DS.ListOfWallsAtX(T.x, 0).Contains(Windex) Then Exit Sub

            ' Calculate loads from embankments if they exist


            Dim LFsb As Double = 1.0
            ' The embankment factors differ from the train ones. AREMA gives a fixed 2 regardless
            ' of LoadFactorArema, USATC keeps factor 1.0 with option 0, E80 selects option 2, E70
            ' option 3, and unlisted types take the section's LEM option.
            opt2 = 0
            Select Case T.EmbankmentLoadType
                Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                    LFsb = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                    opt2 = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                    opt2 = 3
                Case Else
                    opt2 = DS.OptUseDistributionSurchargeApproachLEM
            End Select


            ' UseRigidityEquationsB is passed as False, so embankment strips from this entry point
            ' never use the rigidity equations.
            CalculateTrainEmbankmentLoad(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, LFsb, MyScratch, P3)

        End Sub

        ''' <summary>
        ''' Converts the embankment cross-section at stage MyN into a chain of trapezoidal strips,
        ''' one per consecutive pair of base points, and runs the strip-surcharge routine on each
        ''' for wall Windex. The pressure at each end is the unit weight times the height from the
        ''' base point to the embankment top at the same x. That value is scaled by LF_ADDITIONAL
        ''' and floored at zero.
        ''' </summary>
        Public Shared Sub CalculateTrainEmbankmentLoad(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


            If Not T.HasEmbankment Then Exit Sub

            ' Returns with nothing applied when the base-point array is missing or holds no points
            ' at MyN. MyN indexes EmbankBasePT directly, without the clamping used for IsActive,
            ' so the array needs an entry for this stage.
            If T.EmbankBasePT Is Nothing Then Exit Sub
            If T.EmbankBasePT(MyN).PT.Count = 0 Then Exit Sub

            ' Add a load from the embankment material
            Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
            ' gammaWater holds the ballast unit weight T.gammaBallast times the project's ConvG
            ' factor. It is the only unit weight used for embankment pressure in this method.
            Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG


            ' N base points give N-1 strips; a single point gives none because the loop's upper
            ' bound is then -1.
            For kk = 0 To T.EmbankBasePT(MyN).PT.Count - 2

                ' A fresh Surcharge is built each pass, so strips share no state. Embankment
                ' strips in this file use Type 0, and distributed train strips use Type 1.
                Dim embSurc As New Surcharge
                embSurc.Type = 0
                embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                ' The per-stage arrays are sized for every stage before Q(MyN) is written, so this
                ' call must come before any stage-indexed assignment.
                Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                embSurc.X1 = T.EmbankBasePT(MyN).PT(kk).X
                embSurc.X2 = T.EmbankBasePT(MyN).PT(kk + 1).X
                ' The label reads the strip ends back through x(0) and x(1) and rounds them to
                ' three decimals. The same x(0) and x(1) are then used to sample the embankment
                ' top.
                embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                ' Top elevations are sampled at both strip ends for stage MyN, and each end's base
                ' Y comes from its own base point. The two end heights are therefore independent
                ' and the strip can be trapezoidal.
                embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                ' Worked example: gammaBallast 20 with ConvG 1, top 12 and base 10 gives 20 × 2 ×
                ' LF_ADDITIONAL; with LF_ADDITIONAL 2 that is 80. Where the top lies below the
                ' base the product is negative and Math.Max returns 0, so no end carries upward
                ' pressure.
                EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                embSurc.Q(MyN).qZ1 = EmbL
                embSurc.Q(MyN).qZ2 = EmbR
                ' Only stage MyN is switched on and only Windex is listed, so the strip acts on
                ' this wall at this stage alone.
                embSurc.SetActive(MyN, True)
                embSurc.WallIndex = Windex
                embSurc.WallIndexList = New List(Of Integer)
                embSurc.WallIndexList.Add(Windex)
                ' AdjustSurfaceSurcharge runs after the geometry, end pressures and flags are
                ' final, so it sees the completed strip.
                AdjustSurfaceSurcharge(embSurc, DS)
                ' The extra load factor is already inside EmbL and EmbR, and the call passes 1.0
                ' as its own factor, with kk as the strip index.
                Calculate_StripSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, True, UseRigidityEquationsB, OptRecordXML, MyXML, OptUseDistributionApproach, MyB, MySoils, MyWinst, embSurc, kk, 1.0, MyScratch, P3)

            Next kk

        End Sub
        ''' <summary>
        ''' Builds the train part of one track load at stage MyN. Without base distribution, each
        ''' position becomes a surface line load of F × LF_ADDITIONAL for the line-surcharge
        ''' routine. With it, each position is spread over a strip between the ground intersections
        ''' on either side, for the strip-surcharge routine.
        ''' </summary>
        Public Shared Sub CalculateTrainTrackStageLoads(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)

            ' Calculate loads from ballast if they exist
            ' DistributeToBase is now the default and only option
            ' it transfers all train loads to the embankment eg. cooper at the base and computes base pressure using load
            Dim ZL As Double
            ' XTrack, ZTrack and QTrack are parallel lists read by the same index below, so entry
            ' i of each must describe the same rail position.
            Dim XTrack As New List(Of Double)
            Dim ZTrack As New List(Of Double)
            Dim QTrack As New List(Of Double)
            Dim bEmbankmentLoad As Boolean = False
            ' Base distribution needs both an embankment and EmbankTrain_DistributeToBase. An
            ' embankment without that flag still puts every rail at T.EL but takes the line-load
            ' path.
            If T.HasEmbankment Then
                If T.EmbankTrain_DistributeToBase Then
                    bEmbankmentLoad = True
                End If
                ZL = T.EL
                ' This branch adds two elevations and two forces per train, whatever
                ' GetListOfTrackPositions returns. The lists line up by index only when each train
                ' gives exactly two positions.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    ZTrack.Add(T.EL)
                    ZTrack.Add(T.EL)
                    QTrack.Add(T.Trains(q).F)
                    QTrack.Add(T.Trains(q).F)
                Next q

            Else
                ' Here one elevation and one force are added per position, so the lists stay
                ' aligned for any count. Y_SurfaceGeneral supplies the ground elevation at that x
                ' for stage MyN.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    For r = 0 To Xs.Count - 1
                        ZL = Y_SurfaceGeneral(MyN, Xs(r), DS, P3)
                        ZTrack.Add(ZL)
                        QTrack.Add(T.Trains(q).F)
                    Next
                Next q
            End If
            'create list of line loads with this info to add to the wall

            If Not bEmbankmentLoad Then
                ' Each position gets its own LineLoad. The 1-based counter in the name runs across
                ' all trains of this track load, so two trains of two rails are named 1 to 4.
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    ' RedimLineLoad is given MyN, and afterwards only index MyN of Z, IsActive and
                    ' Pz is written.
                    RedimLineLoad(LineL, MyN)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    ' Example: F 50 with LF_ADDITIONAL 2.0 from a Cooper E80 type gives Pz 100 at
                    ' stage MyN.
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    LineL.CutOffAboveElevation = True
                    ' Each line load is calculated immediately, with factor 1.0 and index i,
                    ' because Pz already contains LF_ADDITIONAL.
                    Calculate_LineSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, MyXML, OptUseDistributionApproach, MyB, MySoils, MyWinst, MyWsec, LineL, i, 1.0, MyScratch, P3)

                Next
            Else
                Dim GroundX() As Double
                Dim GroundY() As Double

                ' The ground profile for stage MyN is read once into GroundX and GroundY and
                ' reused for every position's intersection search.
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    ' In this branch the LineLoad carries only the factored Pz for the pressure
                    ' split; it is never passed on.
                    RedimLineLoad(LineL, DS.GetNumberOfStages)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' values just off of track
                    Dim p1, p2 As Dpoint
                    ' idx1 and idx2 receive segment indices from the search; the second search
                    ' overwrites them and nothing below reads them.
                    Dim idx1, idx2 As Integer


                    ' Searches from the track point in direction +1.0 for the ground profile and
                    ' stores the hit in p1. When the search fails, p1 falls back to the track
                    ' point itself. The next search in direction -1.0 fills p2 the same way.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' q1 is the mean pressure, Pz over the strip width p2.X − p1.X. Each end is
                    ' scaled by (Z − Zm)/(Z − end Y), where Zm averages the end elevations.
                    ' Example: Pz 60, p1 (7, 2), p2 (13, 3), Z 5 gives q1 10, Zm 2.5, ql 10 ×
                    ' 2.5/3 ≈ 8.33 and qr2 10 × 2.5/2 = 12.5. The end closer in height to the
                    ' track gets more, and level ends both get q1.
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    ' Type 1 marks a distributed train strip, as opposed to the Type 0 embankment
                    ' strips.
                    SurcQ.Type = 1
                    SurcQ.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)
                    ' The strip's ends are the two ground intersections, so its width and position
                    ' follow the ground shape rather than the rail spacing.
                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    ' ql sits at X1 (p1) and qr2 at X2 (p2), matching the order in which the end
                    ' points were found.
                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)

                    ' Each distributed strip is calculated immediately, with factor 1.0 and index
                    ' i, because LF_ADDITIONAL is already inside Pz and so inside ql and qr2.
                    Calculate_StripSurcharge(MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, True, UseRigidityEquationsB, OptRecordXML, MyXML, OptUseDistributionApproach, MyB, MySoils, MyWinst, SurcQ, i, 1.0, MyScratch, P3)
                Next
            End If



        End Sub

        ''' <summary>
        ''' Builds FEM loads for one track load across all stages, train loads first and embankment
        ''' strips second. Both are appended to Loads with an extra factor of 1.0, and no wall or
        ''' soil-case selection is involved.
        ''' </summary>
        Public Shared Sub CalculateTrainTrackLoadFEM(ByRef Loads As List(Of Object), ByRef T As TrainTrackLoad, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef tempUserCode As List(Of General_SoilCode))
            CalculateTrainTrackStageLoadsFEM(Loads, T, DS, 1.0, P3, tempUserCode)
            CalculateTrainEmbankmentLoadFEM(Loads, T, DS, 1.0)
        End Sub

        ''' <summary>
        ''' For each active stage n, adds one embankment strip per consecutive pair of that stage's
        ''' base points, wrapped as a DistributedLoadSoil. Each strip is on only at stage n and
        ''' carries no wall index. A profile repeated over several stages therefore yields separate
        ''' strips per stage.
        ''' </summary>
        Public Shared Sub CalculateTrainEmbankmentLoadFEM(ByRef Loads As List(Of Object), ByRef T As TrainTrackLoad, ByRef DS As DesignSection, ByRef LF_ADDITIONAL As Double)
            If Not T.HasEmbankment Then Exit Sub
            ' The zero-point check of the wall path is absent, but with one point or none the
            ' inner loop below does not run.
            If T.EmbankBasePT Is Nothing Then Exit Sub

            'the EL and ER are from the embankment surface; in the conversion to FEM just add the surcharges in the same way as the old algorithm and
            'then let the SlidingSurface retain only those that are under the ground surface
            For n = 0 To DS.GetNumberOfStages
                ' The stage loop includes GetNumberOfStages itself, so T.IsActive and EmbankBasePT
                ' need entries up to that index. Inactive stages add nothing, and their base
                ' points are not read.
                If T.IsActive(n) = False Then Continue For

                ' Add a load from the embankment material
                Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
                ' The unit weight is recomputed each stage from the same inputs.
                Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG

                ' N base points at stage n give N-1 strips.
                For kk = 0 To T.EmbankBasePT(n).PT.Count - 2

                    Dim embSurc As New Surcharge
                    embSurc.Type = 0
                    embSurc.IsSurface = False

                    Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                    ' Switches every stage off except n, so the strip cannot leak into other
                    ' stages' FEM loads.
                    For s = 0 To DS.GetNumberOfStages
                        If s <> n Then
                            embSurc.SetActive(s, False)
                        Else
                            embSurc.SetActive(s, True)
                        End If
                    Next

                    ' Type and IsSurface are written again after the flag loop, ending with
                    ' IsSurface True. Redim is then called a second time before the geometry is
                    ' set.
                    embSurc.Type = 0
                    embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                    embSurc.X1 = T.EmbankBasePT(n).PT(kk).X
                    embSurc.X2 = T.EmbankBasePT(n).PT(kk + 1).X
                    embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                    embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), n)
                    embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), n)

                    ' Same end-pressure rule as the wall path, using stage n: height above the
                    ' base point × unit weight × LF_ADDITIONAL, floored at 0.
                    EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(n).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                    EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(n).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                    embSurc.Q(n).qZ1 = EmbL
                    embSurc.Q(n).qZ2 = EmbR
                    ' Stage n is switched on again after the second Redim.
                    embSurc.SetActive(n, True)
                    ' WallIndex -1 and an empty WallIndexList attach the strip to no wall, unlike
                    ' the wall paths that list Windex.
                    embSurc.WallIndex = -1
                    embSurc.WallIndexList = New List(Of Integer)
                    AdjustSurfaceSurcharge(embSurc, DS)

                    ' Loads holds Object items, and each strip is appended wrapped in a
                    ' DistributedLoadSoil.
                    Loads.Add(New DistributedLoadSoil(embSurc))
                Next kk
            Next
        End Sub

        ''' <summary>
        ''' Builds FEM train loads for one track load over every stage. Two line loads and two
        ''' surcharges are preallocated per train, and stage-indexed values are filled for each
        ''' stage. At the end it appends either the surcharges or the line loads, scaled per stage
        ''' by soil-code factors. Loads is ByVal, but it is a List reference, so additions reach the
        ''' caller.
        ''' </summary>
        Public Shared Sub CalculateTrainTrackStageLoadsFEM(ByVal Loads As List(Of Object), ByRef T As TrainTrackLoad, ByRef DS As DesignSection, ByRef LF_ADDITIONAL As Double, ByRef P3 As Project3D_Deep, ByRef tempUserCode As List(Of General_SoilCode))

            Dim ZL As Double

            ' Both arrays hold 2 × Trains.Count items. The position index i below addresses them
            ' directly, so it must stay below that size.
            Dim LineL(2 * T.Trains.Count - 1) As LineLoad
            For q = 0 To T.Trains.Count - 1
                LineL(2 * q) = New LineLoad
                LineL(2 * q + 1) = New LineLoad
                RedimLineLoad(LineL(2 * q), DS.GetNumberOfStages)
                RedimLineLoad(LineL(2 * q + 1), DS.GetNumberOfStages)
            Next q

            ' Surcharges are created once with Type 1, the surface flag and stage arrays. The
            ' stage loop then fills their geometry and per-stage pressures.
            Dim SurcQ(2 * T.Trains.Count - 1) As Surcharge

            ' define the surcharges
            For q = 0 To T.Trains.Count - 1
                SurcQ(2 * q) = New Surcharge
                SurcQ(2 * q).Type = 1
                SurcQ(2 * q).IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                ' IsOnWall is cleared for FEM strips, which, like the FEM embankment strips, are
                ' not tied to a wall index.
                SurcQ(2 * q).IsOnWall = False
                Redim_SurchargeNstages(SurcQ(2 * q), DS.GetNumberOfStages)

                SurcQ(2 * q + 1) = New Surcharge
                SurcQ(2 * q + 1).Type = 1
                SurcQ(2 * q + 1).IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                SurcQ(2 * q + 1).IsOnWall = False
                Redim_SurchargeNstages(SurcQ(2 * q + 1), DS.GetNumberOfStages)

            Next q
            ' Positions are rebuilt for each stage kk, up to and including GetNumberOfStages,
            ' because Y_SurfaceGeneral can give a different ground elevation per stage.
            For kk = 0 To DS.GetNumberOfStages
                Dim XTrack As New List(Of Double)
                Dim ZTrack As New List(Of Double)
                Dim QTrack As New List(Of Double)
                ' Every line load and surcharge is switched on at kk when T.IsActive(kk) holds.
                ' The values below are written for inactive stages too, but those stages stay
                ' switched off.
                If T.IsActive(kk) Then
                    For i As Integer = 0 To LineL.GetUpperBound(0)
                        LineL(i).IsActive(kk) = True
                        SurcQ(i).SetActive(kk, True)
                    Next i
                End If
                Dim bEmbankmentLoad As Boolean
                ' Unlike the wall path, an embankment without base distribution takes per-position
                ' ground elevations here, the same as the no-embankment case, instead of T.EL.
                If T.HasEmbankment Then
                    If T.EmbankTrain_DistributeToBase Then
                        bEmbankmentLoad = True
                        ZL = T.EL
                        ' As elsewhere, two elevations and two forces are added per train,
                        ' matching the two array slots reserved per train.
                        For q = 0 To T.Trains.Count - 1
                            Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                            XTrack.AddRange(Xs)
                            ZTrack.Add(T.EL)
                            ZTrack.Add(T.EL)
                            QTrack.Add(T.Trains(q).F)
                            QTrack.Add(T.Trains(q).F)
                        Next q
                    Else
                        For q = 0 To T.Trains.Count - 1
                            Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                            XTrack.AddRange(Xs)
                            For r = 0 To Xs.Count - 1
                                ' Elevations come from the stage kk ground surface.
                                ZL = Y_SurfaceGeneral(kk, Xs(r), DS, P3)
                                ZTrack.Add(ZL)
                                QTrack.Add(T.Trains(q).F)
                            Next
                        Next q
                    End If
                Else
                    For q = 0 To T.Trains.Count - 1
                        Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                        XTrack.AddRange(Xs)
                        For r = 0 To Xs.Count - 1
                            ZL = Y_SurfaceGeneral(kk, Xs(r), DS, P3)
                            ZTrack.Add(ZL)
                            QTrack.Add(T.Trains(q).F)
                        Next
                    Next q
                End If
                ' Line-load branch: X is shared across stages, while Z and Pz are written at index
                ' kk. One LineLoad therefore carries a separate elevation and force for each
                ' stage.
                If Not bEmbankmentLoad Then
                    For i = 0 To XTrack.Count - 1
                        LineL(i).X = XTrack(i)
                        LineL(i).Z(kk) = ZTrack(i)
                        LineL(i).IsSurface = True
                        LineL(i).Pz(kk) = QTrack(i) * LF_ADDITIONAL
                        ' The name is rewritten on each stage, so the text ends up showing the
                        ' load of the last stage processed.
                        LineL(i).name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL(i).Pz(kk), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL

                    Next
                Else
                    ' distribute the load
                    Dim GroundX() As Double
                    Dim GroundY() As Double

                    ' The ground profile is fetched for stage kk, so each stage's strips follow
                    ' that stage's surface.
                    SlidingSurface.SetGroundSurfaceArray(kk, DS, GroundX, GroundY, True)
                    For i = 0 To XTrack.Count - 1

                        ' Qr is the factored force, taken straight from QTrack since no LineLoad
                        ' is built on this branch.
                        Dim Qr = QTrack(i) * LF_ADDITIONAL
                        Dim p1, p2 As Dpoint
                        Dim idx1, idx2 As Integer
                        ' Same two-way ground search as the wall path. A failed search leaves that
                        ' end at the track point.
                        If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                            ' X,Z are on the surface
                        Else
                            p1.X = XTrack(i)
                            p1.Y = ZTrack(i)
                        End If
                        If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                            ' X,Z are on the surface
                        Else
                            p2.X = XTrack(i)
                            p2.Y = ZTrack(i)
                        End If
                        ' Same pressure split as the wall path: mean q1 = Qr over the width, with
                        ' each end scaled by (Z − Zm)/(Z − end Y).
                        Dim q1 = Qr / (p2.X - p1.X)
                        Dim Zm = 0.5 * (p2.Y + p1.Y)
                        Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                        Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)

                        ' X1 and X2 are shared by all stages, so the surcharge keeps the ends
                        ' written for the last stage. Z1, Z2 and the pressures are kept per stage.
                        SurcQ(i).X1 = p1.X
                        SurcQ(i).X2 = p2.X
                        SurcQ(i).Name = "Train load distributed from x=" & Math.Round(SurcQ(i).x(0), 3) & " to x=" & Math.Round(SurcQ(i).x(1), 3)

                        ' End elevations are stored per stage as Z1 and Z2, which the wall paths
                        ' leave unset.
                        SurcQ(i).Q(kk).Z1 = p1.Y
                        SurcQ(i).Q(kk).Z2 = p2.Y
                        SurcQ(i).Q(kk).qZ1 = ql
                        SurcQ(i).Q(kk).qZ2 = qr2
                        ' AdjustSurfaceSurcharge runs on each stage once that stage's values are
                        ' in.
                        AdjustSurfaceSurcharge(SurcQ(i), DS)
                    Next
                End If
            Next kk

            ' allSCF holds each soil code's F_LV. When the global multiplier applies, F_DriveEarth
            ' is divided out of it. Example: F_LV 1.5 with F_DriveEarth 1.25 gives 1.2.
            Dim allSCF As New List(Of Double)
            ' Only S(0) of each soil code is read, and index k of allSCF pairs with stage k below.
            For k = 0 To tempUserCode.Count - 1

                Dim multfem As Double = 1.0
                ' multfem stays 1.0 unless the code asks for a global multiplier, in which case
                ' F_DriveEarth is divided out.
                If tempUserCode(k).S(0).UseGlobalMultiplierInParatie Or tempUserCode(k).S(0).FEM_GlobalMultiplierMode > 0 Then multfem = tempUserCode(k).S(0).F_DriveEarth

                allSCF.Add(tempUserCode(k).S(0).F_LV / multfem)
            Next k

            ' The choice between strips and line loads uses T's flags directly, which match the
            ' stage loop's bEmbankmentLoad test.
            If T.HasEmbankment And T.EmbankTrain_DistributeToBase Then
                For i = 0 To SurcQ.GetUpperBound(0)
                    ' tempUserCode holds one code per stage, so each stage takes its own F_LV,
                    ' once.
                    For k = 0 To tempUserCode.Count - 1
                        ' MultiplyLoads is called with allSCF(k) and stage index k, so each stage
                        ' of the strip is scaled by its own factor before wrapping.
                        SurcQ(i).MultiplyLoads(allSCF(k), k)
                    Next
                    Loads.Add(New DistributedLoadSoil(SurcQ(i)))
                Next
            Else
                ' Line loads take each stage's F_LV as well.
                For i = 0 To LineL.GetUpperBound(0)
                    ' Line loads are wrapped unscaled, with the whole allSCF list passed alongside
                    ' each one.
                    Loads.Add(New PointLoadSoil(LineL(i), allSCF))
                Next
            End If


        End Sub

        ''' <summary>
        ''' Sums the horizontal stress at point (x, y, z) from every track load in T at stage MyN.
        ''' An empty list gives 0, and each track load adds its train part and its embankment part.
        ''' </summary>
        Public Shared Function CalculateTrainTrackLoadsAtPoint(ByRef T As List(Of TrainTrackLoad), ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean,
                                                         ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef IgnoreSide As Integer) As Double


            If T.Count = 0 Then Return 0

            Dim q As Double
            For i = 0 To T.Count - 1
                q += CalculateTrainTrackLoadAtPoint(T(i), MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, OptRecordXML, MyXML, MyB, MySoils, MyWinst, MyWsec, MyScratch, P3, x, y, z, v, IgnoreSide)

            Next

            Return q
        End Function


        ''' <summary>
        ''' Horizontal stress at one point from one track load: the train part plus the embankment
        ''' part. Both are skipped, giving 0, when the clamped stage is inactive or T.x is not over
        ''' wall Windex.
        ''' </summary>
        Public Shared Function CalculateTrainTrackLoadAtPoint(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef IgnoreSide As Integer) As Double

            Dim nn = Math.Min(MyN, T.IsActive.Count - 1)
            If Not T.IsActive(nn) Then Return 0

            'get the track position at x
            Dim TrackWalls = DS.ListOfWallsAtX(T.x, 0)
            ' Unlike CalculateTrainTrackLoad, presence is tested only at T.x, not at each rail
            ' position, and failing it also drops the embankment part.
            If Not TrackWalls.Contains(Windex) Then Return 0


            Dim opt2 As Integer
            Dim q1, q3 As Double
            Dim LFsc As Double = 1.0
            opt2 = 0
            ' Same train factors as the wall path: E80 2.0, AREMA 2 × LoadFactorArema, others 1.0.
            ' USATC forces option 2, and unlisted types use the LEM option.
            Select Case T.TrainLoadType
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                    LFsc = 2.0
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                    LFsc = 1.0
                Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                    opt2 = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                    LFsc = 2 * T.LoadFactorArema
                Case Else
                    opt2 = DS.OptUseDistributionSurchargeApproachLEM
            End Select

            ' Calculate loads from ballast if they exist
            q1 = CalculateTrainTrackStageLoadsAtPoint(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, MyWsec, LFsc, MyScratch, P3, x, y, z, v, IgnoreSide)

            ' Calculate loads from embankments if they exist

            q3 = 0.0
            Dim LFsb As Double = 1.0
            opt2 = 0
            ' Embankment factors as in the wall path: AREMA a fixed 2.0, E80 option 2, E70 option
            ' 3.
            Select Case T.EmbankmentLoadType
                Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                    LFsb = 2.0
                Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                    opt2 = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                    opt2 = 3
                Case Else
                    opt2 = DS.OptUseDistributionSurchargeApproachLEM
            End Select

            ' The embankment function returns 0 by itself without an embankment or base points at
            ' MyN, so no guard is needed here.
            q3 = CalculateTrainEmbankmentLoadAtPoint(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, LFsb, MyScratch, P3, x, y, z, v, IgnoreSide)


            Return q1 + q3

        End Function

        ''' <summary>
        ''' Horizontal stress at the point from one track load's trains at stage MyN. Positions are
        ''' built exactly as in CalculateTrainTrackStageLoads. The resulting line loads or
        ''' distributed strips are gathered into one list and evaluated together instead of being
        ''' applied one at a time.
        ''' </summary>
        Public Shared Function CalculateTrainTrackStageLoadsAtPoint(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef IgnoreSide As Integer) As Double

            ' Calculate loads from ballast if they exist
            ' DistributeToBase is now the default and only option
            ' it transfers all train loads to the embankment eg. cooper at the base and computes base pressure using load
            Dim ZL As Double
            Dim XTrack As New List(Of Double)
            Dim ZTrack As New List(Of Double)
            Dim QTrack As New List(Of Double)
            Dim bEmbankmentLoad As Boolean = False
            ' Same rule as the wall path: every rail sits at T.EL when an embankment exists, and
            ' base distribution also needs EmbankTrain_DistributeToBase.
            If T.HasEmbankment Then
                If T.EmbankTrain_DistributeToBase Then
                    bEmbankmentLoad = True
                End If
                ZL = T.EL
                ' Two entries per train here, so the lists align only for two positions per train.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    ZTrack.Add(T.EL)
                    ZTrack.Add(T.EL)
                    QTrack.Add(T.Trains(q).F)
                    QTrack.Add(T.Trains(q).F)
                Next q

            Else
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    For r = 0 To Xs.Count - 1
                        ZL = Y_SurfaceGeneral(MyN, Xs(r), DS, P3)
                        ZTrack.Add(ZL)
                        QTrack.Add(T.Trains(q).F)
                    Next
                Next q
            End If
            'create list of line loads with this info to add to the wall
            Dim qTotal As Double
            ' qTotal starts at 0, and exactly one of the two branches sets it.
            If Not bEmbankmentLoad Then
                Dim SLLL As New List(Of LineLoad)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, MyN)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' CutOffAboveElevation is set on each line load before it goes into the list.
                    LineL.CutOffAboveElevation = True
                    SLLL.Add(LineL)
                Next
                ' The whole list goes in at once, with the first soil-code entry TempUserCode.S(0)
                ' and with LF_ADDITIONAL passed as well.
                qTotal = Calculate_SH_LineLoads_AtPoint(MyN, SLLL, x, y, z, v, MyST, MyWinst, DS, IgnoreSide, TempUserCode.S(0), LF_ADDITIONAL, P3)

            Else
                Dim GroundX() As Double
                Dim GroundY() As Double

                ' Ground profile for stage MyN, read once for all positions.
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)
                Dim SSL As New List(Of Surcharge)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, DS.GetNumberOfStages)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' values just off of track
                    Dim p1, p2 As Dpoint
                    Dim idx1, idx2 As Integer


                    ' Same ground search and fallback as the wall path; the strip's end points
                    ' come from p1 and p2.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' Same pressure split as the wall path. Example: Pz 40 over a width of 4 with
                    ' level ends gives 10 at each end.
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    SurcQ.Type = 1
                    SurcQ.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)
                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)

                    ' Strips are collected rather than applied, so the point routine sees them all
                    ' together.
                    SSL.Add(SurcQ)


                Next

                ' qTotal is still 0 here, so the result is the strip total alone. The trailing 0
                ' is passed as the routine's last argument.
                qTotal = qTotal + Calculate_SH_StripLoads_AtPoint(MyN, SSL, x, y, z, v, MyST, MyWinst, DS, UseRigidityEquationsB, TempUserCode.S(0), P3, 0)

            End If
            Return qTotal


        End Function
        ''' <summary>
        ''' Horizontal stress from one track load's embankment strips at stage MyN. The strips are
        ''' built as in CalculateTrainEmbankmentLoad and evaluated together at the point. It returns
        ''' 0 without an embankment, without base points, or with none at MyN.
        ''' </summary>
        Public Shared Function CalculateTrainEmbankmentLoadAtPoint(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double, ByRef IgnoreSide As Integer) As Double

            If Not T.HasEmbankment Then Return 0
            If T.EmbankBasePT Is Nothing Then Return 0

            If T.EmbankBasePT(MyN).PT.Count = 0 Then Return 0

            ' Add a load from the embankment material
            Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
            ' Unit weight is ballast weight times ConvG, as in the other embankment builders.
            Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG
            Dim embSurcList As New List(Of Surcharge)
            Dim qTotal As Double
            ' N base points give N-1 strips; with one point the list stays empty and the routine
            ' below gets an empty list.
            For kk = 0 To T.EmbankBasePT(MyN).PT.Count - 2

                Dim embSurc As New Surcharge
                embSurc.Type = 0
                embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                embSurc.X1 = T.EmbankBasePT(MyN).PT(kk).X
                embSurc.X2 = T.EmbankBasePT(MyN).PT(kk + 1).X
                embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                ' End pressure is height above the base point × unit weight × LF_ADDITIONAL,
                ' floored at 0.
                EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                embSurc.Q(MyN).qZ1 = EmbL
                embSurc.Q(MyN).qZ2 = EmbR
                embSurc.SetActive(MyN, True)
                embSurc.WallIndex = Windex
                embSurc.WallIndexList = New List(Of Integer)
                embSurc.WallIndexList.Add(Windex)
                AdjustSurfaceSurcharge(embSurc, DS)
                embSurcList.Add(embSurc)


            Next kk
            ' The strips are evaluated together, and UseRigidityEquationsB comes from the caller,
            ' which passes False.
            qTotal = Calculate_SH_StripLoads_AtPoint(MyN, embSurcList, x, y, z, v, MyST, MyWinst, DS, UseRigidityEquationsB, TempUserCode.S(0), P3, 0)
            Return qTotal
        End Function
        ''' <summary>
        ''' Builds the embankment strips for stage MyN as in CalculateTrainEmbankmentLoad and places
        ''' them on the given RT_Line in one call. UnfavorableIsDown, SoilCase1 and the
        ''' standard-factor options are handed to RT_Line_PlaceQy_Surcharges.
        ''' </summary>
        Public Shared Sub PlaceTrainEmbankmentLoadOnRTline(ByRef T As TrainTrackLoad, ByRef rline As RT_Line, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef UnfavorableIsDown As Boolean)


            If Not T.HasEmbankment Then Exit Sub

            If T.EmbankBasePT Is Nothing Then Exit Sub
            ' MyN indexes EmbankBasePT directly, so the array needs an entry for this stage.
            If T.EmbankBasePT(MyN).PT.Count = 0 Then Exit Sub

            ' Add a load from the embankment material
            Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
            Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG
            Dim embSurcList As New List(Of Surcharge)
            ' One strip per consecutive pair of base points, so N points give N-1 strips.
            For kk = 0 To T.EmbankBasePT(MyN).PT.Count - 2

                Dim embSurc As New Surcharge
                embSurc.Type = 0
                embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                embSurc.X1 = T.EmbankBasePT(MyN).PT(kk).X
                embSurc.X2 = T.EmbankBasePT(MyN).PT(kk + 1).X
                embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                ' Same floored end-pressure rule; a top below the base gives 0 at that end.
                EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                embSurc.Q(MyN).qZ1 = EmbL
                embSurc.Q(MyN).qZ2 = EmbR
                embSurc.SetActive(MyN, True)
                embSurc.WallIndex = Windex
                embSurc.WallIndexList = New List(Of Integer)
                embSurc.WallIndexList.Add(Windex)
                AdjustSurfaceSurcharge(embSurc, DS)
                embSurcList.Add(embSurc)
            Next kk

            ' All strips are placed in one call after the loop, so an empty list means no
            ' placement work.
            RT_Line_PlaceQy_Surcharges(rline, embSurcList, MyN, MyST, MyWinst, P3, TempUserCode, SoilCase1, DS, UnfavorableIsDown, UseStandardFactorB, StandardFactor, True)


        End Sub
        ''' <summary>
        ''' Places one track load's train loads at stage MyN on an RT_Line. Line loads go one at a
        ''' time with a soil-case factor picked by direction. Distributed strips go as a list,
        ''' together with the direction flag, to the surcharge placement routine.
        ''' </summary>
        Public Shared Sub PlaceTrainTrackStageLoadsOnRTLine(ByRef T As TrainTrackLoad, ByRef rline As RT_Line, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef unfavorableIsDown As Boolean)

            ' Calculate loads from ballast if they exist
            ' DistributeToBase is now the default and only option
            ' it transfers all train loads to the embankment eg. cooper at the base and computes base pressure using load
            Dim ZL As Double
            Dim XTrack As New List(Of Double)
            Dim ZTrack As New List(Of Double)
            Dim QTrack As New List(Of Double)
            Dim bEmbankmentLoad As Boolean = False
            ' Positions are built as in the other train paths, and base distribution needs both
            ' embankment flags.
            If T.HasEmbankment Then
                If T.EmbankTrain_DistributeToBase Then
                    bEmbankmentLoad = True
                End If
                ZL = T.EL
                ' Two entries per train here, so the lists align only for two positions per train.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    ZTrack.Add(T.EL)
                    ZTrack.Add(T.EL)
                    QTrack.Add(T.Trains(q).F)
                    QTrack.Add(T.Trains(q).F)
                Next q

            Else
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    For r = 0 To Xs.Count - 1
                        ZL = Y_SurfaceGeneral(MyN, Xs(r), DS, P3)
                        ZTrack.Add(ZL)
                        QTrack.Add(T.Trains(q).F)
                    Next
                Next q
            End If
            'create list of line loads with this info to add to the wall

            Dim LFdown, LFup As Double
            ' Without base distribution each position becomes its own line load placed at once.
            If Not bEmbankmentLoad Then
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, MyN)
                    ' SetSoilCaseLoadFactors fills LFdown and LFup from the line load's Type and
                    ' the first soil-code entry. It runs before any field is set, so Type is
                    ' whatever a new LineLoad starts with.
                    SetSoilCaseLoadFactors(LineL.Type, TempUserCode.S(0), LFdown, LFup, False, False)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    LineL.CutOffAboveElevation = True
                    ' Qr is a factor, not a force: LFdown when downward action is unfavourable,
                    ' otherwise LFup. Pz separately carries LF_ADDITIONAL.
                    Dim Qr = LFup
                    If unfavorableIsDown Then Qr = LFdown

                    Calc_RT_Line_QyLineLoad(rline, MyN, LineL, Qr)

                Next
            Else
                Dim GroundX() As Double
                Dim GroundY() As Double

                ' Ground profile for stage MyN, shared by all intersection searches below.
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)
                Dim SSL As New List(Of Surcharge)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, DS.GetNumberOfStages)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' values just off of track
                    Dim p1, p2 As Dpoint
                    Dim idx1, idx2 As Integer


                    ' Same two-way ground search; a failed search puts that end at the track
                    ' point.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' Same pressure split as the wall path: mean pressure over the width, with
                    ' ends scaled by elevation.
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    SurcQ.Type = 1
                    SurcQ.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)
                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)

                    SSL.Add(SurcQ)
                Next

                ' The strips are passed without a soil-case factor chosen here, and the direction
                ' flag and standard-factor options go to the callee.
                RT_Line_PlaceQy_Surcharges(rline, SSL, MyN, MyST, MyWinst, P3, TempUserCode, SoilCase1, DS, unfavorableIsDown, UseStandardFactorB, StandardFactor, True)
            End If

        End Sub
        ''' <summary>
        ''' Same embankment strips as the RT_Line version, but they are placed on a
        ''' soil-reinforcement stage result through Support.SoilReinf_PlaceQy_Surcharges.
        ''' </summary>
        Public Shared Sub PlaceTrainEmbankmentLoadOnSoilReinf(ByRef T As TrainTrackLoad, ByRef rline As SoilReinforcementStageResult, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef UnfavorableIsDown As Boolean)

            If Not T.HasEmbankment Then Exit Sub

            If T.EmbankBasePT Is Nothing Then Exit Sub
            ' MyN indexes EmbankBasePT directly, so the array needs an entry for this stage.
            If T.EmbankBasePT(MyN).PT.Count = 0 Then Exit Sub

            ' Add a load from the embankment material
            Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
            Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG
            Dim embSurcList As New List(Of Surcharge)
            ' N base points give N-1 strips.
            For kk = 0 To T.EmbankBasePT(MyN).PT.Count - 2

                Dim embSurc As New Surcharge
                embSurc.Type = 0
                embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                embSurc.X1 = T.EmbankBasePT(MyN).PT(kk).X
                embSurc.X2 = T.EmbankBasePT(MyN).PT(kk + 1).X
                embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                ' Same floored end-pressure rule as the other embankment builders.
                EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                embSurc.Q(MyN).qZ1 = EmbL
                embSurc.Q(MyN).qZ2 = EmbR
                embSurc.SetActive(MyN, True)
                embSurc.WallIndex = Windex
                embSurc.WallIndexList = New List(Of Integer)
                embSurc.WallIndexList.Add(Windex)
                AdjustSurfaceSurcharge(embSurc, DS)
                embSurcList.Add(embSurc)
            Next kk

            ' The strips are placed together once the loop ends.
            Support.SoilReinf_PlaceQy_Surcharges(rline, embSurcList, MyN, MyST, MyWinst, P3, TempUserCode, SoilCase1, DS, UnfavorableIsDown, UseStandardFactorB, StandardFactor, True)


        End Sub
        ''' <summary>
        ''' Soil-reinforcement counterpart of PlaceTrainTrackStageLoadsOnRTLine. It uses the same
        ''' position lists, direction-based factor and strip distribution, with placement through
        ''' the Support module.
        ''' </summary>
        Public Shared Sub PlaceTrainTrackStageLoadsOnSoilReinfLine(ByRef T As TrainTrackLoad, ByRef rline As SoilReinforcementStageResult, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef unfavorableIsDown As Boolean)

            ' Calculate loads from ballast if they exist
            ' DistributeToBase is now the default and only option
            ' it transfers all train loads to the embankment eg. cooper at the base and computes base pressure using load
            Dim ZL As Double
            Dim XTrack As New List(Of Double)
            Dim ZTrack As New List(Of Double)
            Dim QTrack As New List(Of Double)
            Dim bEmbankmentLoad As Boolean = False
            If T.HasEmbankment Then
                If T.EmbankTrain_DistributeToBase Then
                    bEmbankmentLoad = True
                End If
                ZL = T.EL
                ' Two entries per train here, so the lists align only for two positions per train.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    ZTrack.Add(T.EL)
                    ZTrack.Add(T.EL)
                    QTrack.Add(T.Trains(q).F)
                    QTrack.Add(T.Trains(q).F)
                Next q

            Else
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    For r = 0 To Xs.Count - 1
                        ZL = Y_SurfaceGeneral(MyN, Xs(r), DS, P3)
                        ZTrack.Add(ZL)
                        QTrack.Add(T.Trains(q).F)
                    Next
                Next q
            End If
            'create list of line loads with this info to add to the wall

            Dim LFdown, LFup As Double
            If Not bEmbankmentLoad Then
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, MyN)
                    ' LFdown and LFup come from the new line load's Type and the first soil-code
                    ' entry, before the load's fields are set.
                    SetSoilCaseLoadFactors(LineL.Type, TempUserCode.S(0), LFdown, LFup, False, False)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    LineL.CutOffAboveElevation = True
                    ' Picks LFdown when downward action is unfavourable, otherwise LFup, and
                    ' passes it with the line load.
                    Dim Qr = LFup
                    If unfavorableIsDown Then Qr = LFdown

                    Support.SoilReinf_Line_QyLineLoad(rline, MyN, LineL, Qr)

                Next
            Else
                Dim DSSL As New SlidingSurface
                Dim GroundX() As Double
                Dim GroundY() As Double

                ' Ground profile for stage MyN, read once for all positions.
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)
                Dim SSL As New List(Of Surcharge)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, DS.GetNumberOfStages)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' values just off of track
                    Dim p1, p2 As Dpoint
                    Dim idx1, idx2 As Integer


                    ' Same two-way ground search and track-point fallback as the other distributed
                    ' paths.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' Same pressure split: mean pressure Pz over the width, with each end scaled
                    ' by (Z − Zm)/(Z − end Y).
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    SurcQ.Type = 1
                    SurcQ.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)
                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)

                    SSL.Add(SurcQ)
                Next

                ' All strips are placed together with the direction flag and standard-factor
                ' options.
                Support.SoilReinf_PlaceQy_Surcharges(rline, SSL, MyN, MyST, MyWinst, P3, TempUserCode, SoilCase1, DS, unfavorableIsDown, UseStandardFactorB, StandardFactor, True)
            End If

        End Sub

        ''' <summary>
        ''' Collects the embankment strips of every track load in L at stage MyN into one list
        ''' without calculating anything. Track loads without an embankment or without base points
        ''' at MyN are skipped. T.IsActive is not read, so stage selection is left to the caller.
        ''' </summary>
        Public Shared Function ReturnSurchargeLoadsEmbankments(ByRef L As List(Of TrainTrackLoad), ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef LF_ADDITIONAL As Double) As List(Of Surcharge)
            ' pass in the list of all of the place loads/tracks
            'this surface will be downward from the embankment top
            'set since we are doing the rotational calc this is the side closest to the top section mod so +
            Dim SL As New List(Of Surcharge)

            For Each t In L
                If t.HasEmbankment = False Then Continue For

                If t.EmbankBasePT Is Nothing Then Continue For
                If t.EmbankBasePT(MyN).PT.Count = 0 Then Continue For

                ' Add a load from the embankment material
                Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
                ' Unit weight is taken per track load, so different track loads can carry
                ' different ballast weights.
                Dim gammaWater As Double = t.gammaBallast * DS.ProjectInfo.ConvG


                ' N base points of a track load give N-1 strips, all appended to the same list.
                For kk = 0 To t.EmbankBasePT(MyN).PT.Count - 2

                    Dim embSurc As New Surcharge
                    embSurc.Type = 0
                    embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                    embSurc.X1 = t.EmbankBasePT(MyN).PT(kk).X
                    embSurc.X2 = t.EmbankBasePT(MyN).PT(kk + 1).X
                    embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                    embankmentElevationLeft = t.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                    embankmentElevationRight = t.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                    ' Same floored end-pressure rule: height × unit weight × LF_ADDITIONAL, 0
                    ' where the top lies below the base.
                    EmbL = Math.Max(gammaWater * (embankmentElevationLeft - t.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                    EmbR = Math.Max(gammaWater * (embankmentElevationRight - t.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                    embSurc.Q(MyN).qZ1 = EmbL
                    embSurc.Q(MyN).qZ2 = EmbR
                    embSurc.SetActive(MyN, True)
                    embSurc.WallIndex = Windex
                    embSurc.WallIndexList = New List(Of Integer)
                    embSurc.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(embSurc, DS)
                    SL.Add(embSurc)
                Next kk

            Next t

            Return (SL)
        End Function

        ''' <summary>
        ''' Returns one surface line load per rail position for every track load in L at stage MyN,
        ''' with Type 1 and Pz = F × LF_ADDITIONAL. Every position becomes a line load here,
        ''' including those of embankments that distribute to their base. Activity flags and wall
        ''' membership are not checked.
        ''' </summary>
        Public Shared Function ReturnLineLoadsForTracks(ByRef L As List(Of TrainTrackLoad), ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef LF_ADDITIONAL As Double, ByRef P3 As Project3D_Deep) As List(Of LineLoad)
            Dim LL As New List(Of LineLoad)
            For Each t In L
                'get the z of the surface for each location

                Dim zL As Double
                Dim i As Integer
                Dim XTrack As New List(Of Double)
                Dim ZTrack As New List(Of Double)
                Dim QTrack As New List(Of Double)

                Dim bEmbankment As Boolean
                If t.HasEmbankment Then
                    ' As elsewhere, an embankment puts every rail at T.EL.
                    If t.EmbankTrain_DistributeToBase Then bEmbankment = True
                    zL = t.EL
                    ' Two entries per train here, so the lists align only for two positions per
                    ' train.
                    For q = 0 To t.Trains.Count - 1
                        Dim xs = t.Trains(q).GetListOfTrackPositions(t.x)
                        XTrack.AddRange(xs)
                        ZTrack.Add(t.EL)
                        ZTrack.Add(t.EL)
                        QTrack.Add(t.Trains(q).F)
                        QTrack.Add(t.Trains(q).F)
                    Next q
                Else
                    For q = 0 To t.Trains.Count - 1
                        Dim xs = t.Trains(q).GetListOfTrackPositions(t.x)
                        XTrack.AddRange(xs)
                        For r = 0 To xs.Count - 1
                            zL = Y_SurfaceGeneral(MyN, xs(r), DS, P3)
                            ZTrack.Add(zL)
                            QTrack.Add(t.Trains(q).F)
                        Next
                    Next q
                End If
                'create list of line loads with this info to add to the wall

                For i = 0 To XTrack.Count - 1
                    ' The lists are rebuilt for each track load, so names restart at "Track from
                    ' left 1" for every t.
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, MyN)
                    ' Type 1 is set explicitly here, whereas the wall-path line loads keep the
                    ' Type a new LineLoad starts with.
                    LineL.Type = 1
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    LineL.CutOffAboveElevation = True
                    LL.Add(LineL)
                Next i
            Next t
            Return (LL)
        End Function

        ''' <summary>
        ''' Returns one distributed strip per rail position for every track load in L at stage MyN,
        ''' using one ground profile read at the start. Every position is distributed, with or
        ''' without an embankment. A strip whose two ground intersections coincide is widened to
        ''' deltaX.
        ''' </summary>
        Public Shared Function returnSurchargeLoadsForTrainsOnly(ByRef L As List(Of TrainTrackLoad), ByRef MyN As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef LF_ADDITIONAL As Double, ByRef P3 As Project3D_Deep) As List(Of Surcharge)
            'we are not working with the greater algorithms for the ground surface and with points and such and we assume all the trains are on the ground and we will call
            'this after adding the train load

            Dim DSSL As New SlidingSurface
            Dim GroundX() As Double
            Dim GroundY() As Double

            SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)

            ' define the surcharges
            Dim SSL As New List(Of Surcharge)
            ' deltaX is 1.0, or 0.5 when UnitSystem is above 1, and it is used only to widen
            ' strips of zero width.
            Dim deltaX As Double = 1.0
            If DS.ProjectInfo.UnitSystem > 1 Then deltaX = 0.5 'feet vs meters

            Dim SSL1 As New List(Of Surcharge)
            Dim bEmbankment As Boolean
            For Each t In L

                Dim XTrack As New List(Of Double)
                Dim ZTrack As New List(Of Double)
                Dim QTrack As New List(Of Double)

                Dim zL As Double

                If t.HasEmbankment Then
                    If t.EmbankTrain_DistributeToBase Then bEmbankment = True
                    zL = t.EL
                    ' Two entries per train here, so the lists align only for two positions per
                    ' train.
                    For q = 0 To t.Trains.Count - 1
                        Dim xs = t.Trains(q).GetListOfTrackPositions(t.x)
                        XTrack.AddRange(xs)
                        ZTrack.Add(t.EL)
                        ZTrack.Add(t.EL)
                        QTrack.Add(t.Trains(q).F)
                        QTrack.Add(t.Trains(q).F)
                    Next q
                Else
                    For q = 0 To t.Trains.Count - 1
                        Dim xs = t.Trains(q).GetListOfTrackPositions(t.x)
                        XTrack.AddRange(xs)
                        For r = 0 To xs.Count - 1
                            zL = Y_SurfaceGeneral(MyN, xs(r), DS, P3)
                            ZTrack.Add(zL)
                            QTrack.Add(t.Trains(q).F)
                        Next
                    Next q
                End If
                'create list of line loads with this info to add to the wall

                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, DS.GetNumberOfStages)

                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL

                    Dim p1, p2 As Dpoint
                    Dim idx1, idx2 As Integer
                    ' Same two-way ground search; a failed search leaves that end at the track
                    ' point.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' Ends that match to three decimals are each moved deltaX/2 outward while
                    ' keeping their elevations. Example: both at 10.0 with deltaX 1.0 become 9.5
                    ' and 10.5, so Pz 60 gives q1 60.
                    If Math.Round(p2.X, 3) = Math.Round(p1.X, 3) Then
                        p2.X += deltaX / 2.0
                        p1.X -= deltaX / 2
                    End If
                    ' Same pressure split as the other distributed paths, using the possibly
                    ' widened width.
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    SurcQ.Type = 1
                    SurcQ.IsSurface = True
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)

                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)
                    ' Strips from all track loads go into one list, in track-load order and then
                    ' position order.
                    SSL.Add(SurcQ)

                Next i
            Next t


            Return (SSL)
        End Function
        ' functions to calculate the Qz load instead of Qx
        ' Qz for train loads is additive not by the stage factors on the Qy train loads
        Public Shared Function CalculateTrainTrackLoadsAtPoint_Qz(ByRef T As List(Of TrainTrackLoad), ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean,
                                                         ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double) As Double


            ' Adds the vertical result of each track load; an empty list gives 0, and this path
            ' carries no IgnoreSide argument.
            If T.Count = 0 Then Return 0

            Dim q As Double
            For i = 0 To T.Count - 1
                q += CalculateTrainTrackLoadAtPoint_Qz(T(i), MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, OptRecordXML, MyXML, MyB, MySoils, MyWinst, MyWsec, MyScratch, P3, x, y, z, v)

            Next

            Return q
        End Function


        ''' <summary>
        ''' Vertical counterpart of CalculateTrainTrackLoadAtPoint, with the same stage clamp and
        ''' T.x wall check. Every load-type factor is 1, so train forces and embankment weights
        ''' enter unfactored and only the distribution option varies by type.
        ''' </summary>
        Public Shared Function CalculateTrainTrackLoadAtPoint_Qz(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double) As Double

            Dim nn = Math.Min(MyN, T.IsActive.Count - 1)
            If Not T.IsActive(nn) Then Return 0

            'get the track position at x
            Dim TrackWalls = DS.ListOfWallsAtX(T.x, 0)
            If Not TrackWalls.Contains(Windex) Then Return 0

            Dim opt2 As Integer
            Dim q1, q3 As Double
            Dim LFsc As Double = 1
            opt2 = 0
            ' Every case leaves LFsc at 1; the cases differ only in opt2, with USATC forcing 2 and
            ' unlisted types taking the LEM option.
            Select Case T.TrainLoadType
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                    LFsc = 1
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                    LFsc = 1
                Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                    opt2 = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                    LFsc = 1
                Case Else
                    opt2 = DS.OptUseDistributionSurchargeApproachLEM
            End Select

            ' Calculate loads from ballast if they exist
            q1 = CalculateTrainTrackStageLoadsAtPoint_Qz(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, MyWsec, LFsc, MyScratch, P3, x, y, z, v)

            ' Calculate loads from embankments if they exist

            q3 = 0.0
            Dim LFsb As Double = 1.0
            opt2 = 0
            ' LFsb stays 1 for every type, while opt2 follows the same mapping as the horizontal
            ' path.
            Select Case T.EmbankmentLoadType
                Case TrainTrackLoad.TrainLoadTypeEnum.AREMA
                    LFsb = 1
                Case TrainTrackLoad.TrainLoadTypeEnum.USATC
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE80
                    opt2 = 2
                Case TrainTrackLoad.TrainLoadTypeEnum.CooperE70
                    opt2 = 3
                Case Else
                    opt2 = DS.OptUseDistributionSurchargeApproachLEM
            End Select

            ' The embankment part returns 0 by itself without an embankment or base points at MyN.
            q3 = CalculateTrainEmbankmentLoadAtPoint_Qz(T, MyN, MyW, MyST, Windex, DS, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, OptRecordXML, MyXML, opt2, MyB, MySoils, MyWinst, LFsb, MyScratch, P3, x, y, z, v)


            Return q1 + q3

        End Function

        ''' <summary>
        ''' Vertical stress at the point from one track load's trains, with the same positions and
        ''' distribution as the horizontal version. Line loads get Type 1 and are summed by
        ''' Calculate_SZ_LineLoads_AtPoint. Distributed strips are summed by
        ''' Calculate_SZ_StripLoads_AtPoint.
        ''' </summary>
        Public Shared Function CalculateTrainTrackStageLoadsAtPoint_Qz(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef MyWsec As Wall, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double) As Double

            ' Calculate loads from ballast if they exist
            ' DistributeToBase is now the default and only option
            ' it transfers all train loads to the embankment eg. cooper at the base and computes base pressure using load
            Dim ZL As Double
            Dim XTrack As New List(Of Double)
            Dim ZTrack As New List(Of Double)
            Dim QTrack As New List(Of Double)
            Dim bEmbankmentLoad As Boolean = False
            If T.HasEmbankment Then
                If T.EmbankTrain_DistributeToBase Then
                    bEmbankmentLoad = True
                End If
                ZL = T.EL
                ' Two entries per train here, so the lists align only for two positions per train.
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    ZTrack.Add(T.EL)
                    ZTrack.Add(T.EL)
                    QTrack.Add(T.Trains(q).F)
                    QTrack.Add(T.Trains(q).F)
                Next q

            Else
                For q = 0 To T.Trains.Count - 1
                    Dim Xs = T.Trains(q).GetListOfTrackPositions(T.x)
                    XTrack.AddRange(Xs)
                    For r = 0 To Xs.Count - 1
                        ZL = Y_SurfaceGeneral(MyN, Xs(r), DS, P3)
                        ZTrack.Add(ZL)
                        QTrack.Add(T.Trains(q).F)
                    Next
                Next q
            End If
            'create list of line loads with this info to add to the wall
            Dim qTotal As Double
            If Not bEmbankmentLoad Then
                ' qAux is passed by reference to the vertical routine, and nothing here reads it
                ' afterwards.
                Dim qAux As Double
                Dim SLL As New List(Of LineLoad)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, MyN)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.Type = 1
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    LineL.CutOffAboveElevation = True
                    SLL.Add(LineL)
                Next
                ' Only the routine's return value becomes qTotal; the line loads are evaluated
                ' together with the first soil-code entry.
                qTotal = Calculate_SZ_LineLoads_AtPoint(MyN, SLL, x, y, z, v, MyST, DS, qAux, TempUserCode.S(0))

            Else
                Dim qAux As Double
                Dim GroundX() As Double
                Dim GroundY() As Double

                ' Ground profile for stage MyN, read once for all positions.
                SlidingSurface.SetGroundSurfaceArray(MyN, DS, GroundX, GroundY, True)
                Dim SSL As New List(Of Surcharge)
                For i = 0 To XTrack.Count - 1
                    Dim LineL As New LineLoad
                    RedimLineLoad(LineL, DS.GetNumberOfStages)
                    LineL.X = XTrack(i)
                    LineL.Z(MyN) = ZTrack(i)
                    LineL.IsSurface = True
                    LineL.IsActive(MyN) = True
                    LineL.WallIndex = Windex
                    LineL.Pz(MyN) = QTrack(i) * LF_ADDITIONAL
                    LineL.Type = 1
                    LineL.name = "Track from left " & i + 1 & ", Load= " & Math.Round(LineL.Pz(MyN), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitWL
                    ' values just off of track
                    Dim p1, p2 As Dpoint
                    Dim idx1, idx2 As Integer


                    ' Same two-way ground search and track-point fallback as the horizontal
                    ' version.
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), 1.0, p1.X, p1.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p1.X = XTrack(i)
                        p1.Y = ZTrack(i)
                    End If
                    If Find_Line_SurfaceIntersectionFromPoint(XTrack(i), ZTrack(i), -1.0, p2.X, p2.Y, GroundX, GroundY, True, idx1, idx2) Then
                        ' X,Z are on the surface
                    Else
                        p2.X = XTrack(i)
                        p2.Y = ZTrack(i)
                    End If
                    ' Same pressure split: mean pressure over the width, with ends scaled by (Z −
                    ' Zm)/(Z − end Y).
                    Dim q1 = LineL.Pz(MyN) / (p2.X - p1.X)
                    Dim Zm = 0.5 * (p2.Y + p1.Y)
                    Dim ql = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p1.Y)
                    Dim qr2 = q1 * (ZTrack(i) - Zm) / (ZTrack(i) - p2.Y)
                    Dim SurcQ As New Surcharge

                    SurcQ.Type = 1
                    SurcQ.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                    Redim_SurchargeNstages(SurcQ, DS.GetNumberOfStages)
                    SurcQ.X1 = p1.X
                    SurcQ.X2 = p2.X
                    SurcQ.Name = "Train load distributed from x=" & Math.Round(SurcQ.x(0), 3) & " to x=" & Math.Round(SurcQ.x(1), 3)

                    SurcQ.Q(MyN).qZ1 = ql
                    SurcQ.Q(MyN).qZ2 = qr2
                    SurcQ.SetActive(MyN, True)
                    SurcQ.WallIndex = Windex
                    SurcQ.WallIndexList = New List(Of Integer)
                    SurcQ.WallIndexList.Add(Windex)
                    AdjustSurfaceSurcharge(SurcQ, DS)

                    SSL.Add(SurcQ)


                Next
                ' qTotal is still 0 here, and the strip routine receives False for its flag
                ' argument rather than UseRigidityEquationsB.
                qTotal = qTotal + Calculate_SZ_StripLoads_AtPoint(MyN, SSL, x, y, z, v, MyST, MyWinst, DS, qAux, False, TempUserCode.S(0), P3)

            End If
            Return qTotal


        End Function
        ''' <summary>
        ''' Vertical stress from one track load's embankment strips at stage MyN. The strips are
        ''' built as in the horizontal version and summed by Calculate_SZ_StripLoads_AtPoint.
        ''' Without an embankment or base points at MyN it returns 0.
        ''' </summary>
        Public Shared Function CalculateTrainEmbankmentLoadAtPoint_Qz(ByRef T As TrainTrackLoad, ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyST As Stage, ByVal Windex As Integer, ByRef DS As DesignSection, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef UseRigidityEquationsB As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef OptUseDistributionApproach As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyWinst As WallInstance, ByRef LF_ADDITIONAL As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double) As Double

            Dim qAux As Double
            If Not T.HasEmbankment Then Return 0
            If T.EmbankBasePT Is Nothing Then Return 0

            If T.EmbankBasePT(MyN).PT.Count = 0 Then Return 0

            ' Add a load from the embankment material
            Dim embankmentElevationLeft, embankmentElevationRight, EmbL, EmbR As Double
            ' Unit weight is ballast weight times ConvG; LF_ADDITIONAL comes from the caller,
            ' which passes 1.
            Dim gammaWater As Double = T.gammaBallast * DS.ProjectInfo.ConvG
            Dim embSurcList As New List(Of Surcharge)
            Dim qTotal As Double

            ' N base points give N-1 strips, collected before one evaluation.
            For kk = 0 To T.EmbankBasePT(MyN).PT.Count - 2

                Dim embSurc As New Surcharge
                embSurc.Type = 0
                embSurc.IsSurface = True ' originally stripsurcharges, now do not know prob was embankment surcharge like train load
                Redim_SurchargeNstages(embSurc, DS.GetNumberOfStages)
                embSurc.X1 = T.EmbankBasePT(MyN).PT(kk).X
                embSurc.X2 = T.EmbankBasePT(MyN).PT(kk + 1).X
                embSurc.Name = "Embankment load from x=" & Math.Round(embSurc.x(0), 3) & " to x=" & Math.Round(embSurc.x(1), 3)

                embankmentElevationLeft = T.TopEmbankmentElevAtX(embSurc.x(0), MyN)
                embankmentElevationRight = T.TopEmbankmentElevAtX(embSurc.x(1), MyN)

                ' Same floored end-pressure rule as the horizontal version.
                EmbL = Math.Max(gammaWater * (embankmentElevationLeft - T.EmbankBasePT(MyN).PT(kk).Y) * LF_ADDITIONAL, 0.0)
                EmbR = Math.Max(gammaWater * (embankmentElevationRight - T.EmbankBasePT(MyN).PT(kk + 1).Y) * LF_ADDITIONAL, 0.0)
                embSurc.Q(MyN).qZ1 = EmbL
                embSurc.Q(MyN).qZ2 = EmbR
                embSurc.SetActive(MyN, True)
                embSurc.WallIndex = Windex
                embSurc.WallIndexList = New List(Of Integer)
                embSurc.WallIndexList.Add(Windex)
                AdjustSurfaceSurcharge(embSurc, DS)
                embSurcList.Add(embSurc)

            Next kk

            ' qAux is passed by reference, and only the returned sum is used.
            qTotal = Calculate_SZ_StripLoads_AtPoint(MyN, embSurcList, x, y, z, v, MyST, MyWinst, DS, qAux, False, TempUserCode.S(0), P3)

            Return qTotal

        End Function

    End Class


End Module
End Namespace
