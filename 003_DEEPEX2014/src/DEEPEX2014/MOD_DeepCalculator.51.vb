' Analyses one wall in one stage as a continuous beam on several supports. Active supports on the
' wall are mapped to wall nodes, merged where they share a node and sorted top to bottom. A lower
' fixity point is then added, either at the excavation level or at a virtual base found below it.
' Support moments come from moment distribution with 1/L span stiffnesses, and reactions from
' simple-span shares plus end-moment couples. Shears, moments, wall stiffness, deflections and toe
' safety factors follow in that order, and results go to the wall arrays for stage MyN, to MyST
' and to each support.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Results for stage MyN go into MyW (pressures, shears, moments, deflections), into MyST (toe
    ''' safety factors, ReqToe, HasFailed) and onto supports through Place_SupportReaction.
    ''' FixAtBaseWMATAapproach places the fixity at the node at excavation level instead of a
    ''' virtual base below it.
    ''' </summary>
    Public Sub FEM_Solution_Fixed(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef MySP As List(Of MOD_Supports.Support), ByRef MyGWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByVal DR_Side As Integer, ByVal RS_Side As Integer, ByRef MyU As Integer, ByVal Windex As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef TempUserCode As MOD_SoilCodes.General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByVal FSeffectActions As Double, ByRef MySoils As List(Of MODsoils.Soil), ByRef Winst As MOD_WallTemplate.WallInstance, Optional FixAtBaseWMATAapproach As Boolean = False)
        Dim NUSED As Integer
        Dim ToeIndexes() As Integer
        Dim SupportIndexes() As Integer
        Dim J As Integer
        Dim KK As Integer
        Dim ToeIndex As Integer
        Dim MyUndrained_ As Boolean = False
        ' iPeel holds the highest used index, so -1 means no supports yet. ToeIndexes and
        ' SupportIndexes grow one slot at a time up to iPeel.
        Dim iPeel As Integer = -1
        Dim I As Integer, Ii2 As Integer
        Dim DUMMY1 As Integer, DUMMY2 As Integer
        Dim EchoSupports As String = ""
        Dim NETLOGICMODE As Boolean
        Dim REINDEX() As Integer
        Dim iNEW() As Integer
        Dim DELSUPPORTS(,) As Double
        Dim NSAME As Integer
        Dim NREINDEX As Integer
        Dim MYT As Double
        Dim TOPEL As Double
        Dim NC As Integer
        Dim NBILIN As Integer
        Dim DL() As Double
        Dim EL() As Double
        Dim VI() As Double
        Dim VJ() As Double
        Dim MJ() As Double
        Dim DxCant() As Double
        Dim QL() As Double
        Dim MJC() As Double
        Dim m2s() As Double, m1s() As Double, M1t() As Double, m2t() As Double
        Dim K2() As Double, BILIN() As Double, SupportEL() As Double
        Dim VJ1t() As Double, VJ1s() As Double, VJ2s() As Double
        Dim FACTOR1() As Double
        Dim L1() As Double
        Dim VJCtopDR() As Double, VJCsDR() As Double, VJCs() As Double, VJCtopRES() As Double
        Dim DSLOPE() As Double
        Dim DDX() As Double
        Dim SumM As Double
        Dim MyM As Double
        Dim ToeBaseResistance As Double = 0.0
        Dim Fwateractionfactor As Double = 1.0
        Dim WaterActionfactor As Double, WaterResistanceFactor As Double
        Dim FloodWallResistanceFactor As Double
        Dim IGNOREPOINT As Integer
        Dim MyFEMU As Boolean
        Dim NEWFIXITY As Boolean
        ' NETLOGICMODE is worked out once here and passed unchanged to the pressure routine and to
        ' every toe check.
        NETLOGICMODE = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then MyUndrained_ = True
        ' The toe factors start at 1000, so a check that is switched off or never reached leaves a
        ' value far above the failure limit of 1.0.
        MyST.ToeFSpas = 1000.0
        MyST.ToeFSrot = 1000.0
        MyST.ToeFSembed = 1000.0
        MyST.ToeFS = 1000.0
        If OptRecordXML Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Perform beam analysis with multiple supports for stage: " & MyST.Name)
            If FixAtBaseWMATAapproach = True Then
                MyXML.Add_SimpleText("Analysis performed according to WMATA, where fixity at excavation is established.")
            Else
                MyXML.Add_SimpleText("Analysis performed according to method by Blum, where virtual fixity point below excavation is established.")
            End If
        End If
        'count active supports.
        For KK = 0 To MySP.Count - 1

            ' Supports whose Angle lies between 80 and 100 inclusive take no part in the beam
            ' solution and are skipped.
            If MySP(KK).Angle >= 80.0 And MySP(KK).Angle <= 100.0 Then
                ' do nothing
            Else

                If MySP(KK).IsActive(MyN) Then
                    ' A support counts for this wall when either of its ends is on wall Windex.
                    ' ToeIndexes gets the wall node that Find_iAtEL returns for its elevation Z,
                    ' and SupportIndexes gets its position in MySP.
                    If MySP(KK).WallIndex = Windex Or MySP(KK).WallIndexEnd = Windex Then
                        iPeel = iPeel + 1
                        ReDim Preserve ToeIndexes(iPeel)
                        ReDim Preserve SupportIndexes(iPeel)
                        ToeIndexes(iPeel) = Find_iAtEL(MyW, MySP(KK).Z)
                        SumM = MyW.RES.EL(ToeIndexes(iPeel))
                        SupportIndexes(iPeel) = KK
                        EchoSupports = EchoSupports & (KK) & " ," & ToeIndexes(iPeel) & vbCrLf
                    End If
                End If
            End If

        Next KK
        ' ToeFS_CALC_TYPE gets the number of supports found before any grouping.
        MyST.ToeFS_CALC_TYPE = iPeel + 1
        ReDim REINDEX(iPeel)
        For KK = 0 To iPeel
            REINDEX(KK) = ToeIndexes(KK)
        Next KK
        'SEE IF ANY TOE SUBGROUPINGS ARE THE SAME..(that is, where multiple supports are at the same elevation)
reindex2:
        ' Removes repeated node indices from REINDEX. On each match the later entry is shifted
        ' out, the array shrinks by one and the scan restarts from the top. Nodes 12, 20, 12, 30
        ' become 12, 20, 30, keeping the order of first appearance; sorting comes later.
        I = REINDEX.GetUpperBound(0)
        For KK = 0 To I - 1
            For J = KK + 1 To I
                If REINDEX(KK) = REINDEX(J) Then

                    For Ii2 = J To I - 1
                        REINDEX(Ii2) = REINDEX(Ii2 + 1)
                    Next Ii2
                    ReDim Preserve REINDEX(I - 1)
                    GoTo reindex2
                End If
            Next J
        Next KK
        'remember that the reindex array is the NUMBER of toe-grouped supports..and NOT the toe-index.
        'thus, the topmost toe-grouping is number 0
        I = REINDEX.GetUpperBound(0) 'number of toe-groups, less one....
        ' iNEW starts at -1 for each group and rises once for each support at that node, so it
        ' ends as the group size less one; a group of three supports gives 2.
        ReDim iNEW(I)
        For KK = 0 To I
            iNEW(KK) = -1
        Next KK
        'redimension the deltasupports array
        'the questions is, are there fewer groups of supports  than there are supports?
        If I < iPeel Then
            'after getting # toe-groups, less one, ie, whether single supports or groups of them.
            'redimension the array of support maxima
            For KK = 0 To I
                For J = 0 To iPeel
                    If REINDEX(KK) = ToeIndexes(J) Then iNEW(KK) += 1 'get the maximum # supports (number less 1) in each toe-grouping
                Next J
            Next KK
            'now redimension the array of reindex support indexes to correspond to I
            NREINDEX = 0
            For KK = 0 To I
                If iNEW(KK) > NREINDEX Then NREINDEX = iNEW(KK)
            Next KK
            ReDim DELSUPPORTS(I, NREINDEX) ' we know NREINDEX is the max # supports in any singular toegrouping.....OR 1less. indicates only single supports
            For KK = 0 To I
                NSAME = 0
                For J = 0 To iPeel
                    If REINDEX(KK) = ToeIndexes(J) Then
                        DELSUPPORTS(KK, NSAME) = SupportIndexes(J)
                        NSAME += 1
                    End If
                Next J
            Next KK
            'now reset the main arrays
            ReDim ToeIndexes(I)
            ReDim SupportIndexes(I)
            For KK = 0 To I
                ToeIndexes(KK) = REINDEX(KK)
                SupportIndexes(KK) = DELSUPPORTS(KK, 0) ' rowerr
            Next KK
            iPeel = I  ' RowErr - used for all unit displacement computations now....in PLACE_UNITDISP_FIXED()
        End If
        'now sort by toelevation
        For J = 0 To iPeel
            For Ii2 = J To iPeel
                If ToeIndexes(J) > ToeIndexes(Ii2) Then
                    DUMMY1 = ToeIndexes(J)
                    DUMMY2 = SupportIndexes(J)
                    ToeIndexes(J) = ToeIndexes(Ii2)
                    SupportIndexes(J) = SupportIndexes(Ii2)
                    ToeIndexes(Ii2) = DUMMY1
                    SupportIndexes(Ii2) = DUMMY2
                End If
            Next Ii2
        Next J
        'set supports fence
        If OptRecordXML Then

            For J = 0 To iPeel
                ' Writes the elevation of each sorted, grouped support to the XML record, rounded
                ' to 3 decimals.
                MyXML.Add_SimpleEqual("Support elevation EL", "sp." & CStr(J + 1), Math.Round(MyW.RES.EL(ToeIndexes(J)), 3), P3.GeneralInfo.UnitL)
            Next J
        End If

        'set soil fence
        J = MyST.SurfaceL.GetUpperBound(0)
        ' TOPEL is the lower of the last left surface point and the first right surface point. It
        ' is lowered further to ELpass when the wall instance uses it, and acts as the excavation
        ' level for pressures, the fixity search and the support cut-off.
        TOPEL = Math.Min(MyST.SurfaceL(J).Y, MyST.SurfaceR(0).Y)
        'get wall top el for PAS toe solution
        If Winst.UseElPass Then
            TOPEL = Math.Min(TOPEL, Winst.ELpass)
        End If
        'dimension local and global arrays
 
        NC = 0
        ' Every node array runs from 0 to Nd, one slot per wall node.
        NUSED = MyW.Nd
        ReDim VI(NUSED)
        ReDim VJ(NUSED)
        ReDim DL(NUSED)
        ReDim EL(NUSED)
        ReDim QL(NUSED)
        ReDim MJC(NUSED)
        ReDim MJ(NUSED)
        ReDim DSLOPE(NUSED)
        ReDim DDX(NUSED)
        ReDim DxCant(NUSED)
        'place unit line loading
        NEWFIXITY = False
        ' QL receives the concentrated line load at each node and is copied into column MyN of
        ' MyW.QL.
        Place_LineLoadQ(MyN, QL, MyW, MyST, MyGWT, MyB, TOPEL, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
        Array_TransferSingleRowToDoubleArray(QL, MyW.QL, MyN)
        'set fixity flag and establish base stiffness matrix
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then MyFEMU = True

        WaterActionfactor = 1.0
        WaterResistanceFactor = 1.0
        Fwateractionfactor = TempUserCode.S(SoilCase1).ReturnWaveFactorUnfavorable(MyST.Water.WavesAreFloodLoads, MyST.FloodSettings.IsCoastal())
        FloodWallResistanceFactor = TempUserCode.S(SoilCase1).ReturnFloodWallFactor(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        ' WaterActionfactor is the wave factor capped at 1.0, while Fwateractionfactor keeps the
        ' uncapped value. Both go to Place_TotalPres together with the flood wall factors.
        WaterActionfactor = Math.Min(Fwateractionfactor, WaterActionfactor)
        WaterResistanceFactor = TempUserCode.S(SoilCase1).ReturnFloodWallFactorResisting(MyST.FloodSettings.IsCoastal(), MyST.Water.WaterFlowAreFloodLoads)
        'now establish the toe fixity flag
        IGNOREPOINT = ReturnIgnorePointForFHWAwater(MyST, MyW, MyN)
        ' DL and EL receive the per-node pressures for driving side DR_Side. IGNOREPOINT comes
        ' from ReturnIgnorePointForFHWAwater and is passed on unchanged.
        Place_TotalPres(MyN, MyW, DL, EL, TOPEL, DR_Side, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, NETLOGICMODE, MyFEMU, Fwateractionfactor, WaterActionfactor, FloodWallResistanceFactor, WaterResistanceFactor, IGNOREPOINT)

        'now rewrite the pressures to the pressure to the wall object
        Pass_WL_ToWall(MyW, MyN, DL, EL)
        'now set small pressures to zero
        For KK = 0 To MyW.Nd
            ' Rounding to 4 decimals clears tiny residual pressures before they feed the fixity
            ' search and the span load sums.
            DL(KK) = Math.Round(DL(KK), 4)
            EL(KK) = Math.Round(EL(KK), 4)
        Next KK
        'now establish the fixity point below excavation
        If FixAtBaseWMATAapproach Then
            'test to see if there is a base element
            ToeIndex = Find_iAtEL(MyW.RES.EL, TOPEL)

            If ToeIndex >= 0 Then
                NEWFIXITY = False
            Else
                NEWFIXITY = True
            End If

        Else
            ' Otherwise Find_VirtualBaseBelowExcavation returns the virtual base node and sets
            ' NEWFIXITY through its ByRef argument.
            ToeIndex = Find_VirtualBaseBelowExcavation(MyW, MyN, DR_Side, NUSED, DL, EL, MyXML, OptRecordXML, NEWFIXITY, DS.ProjectInfo)
        End If

        ' The list runs top to bottom, so the first support below the fixity node (or below TOPEL
        ' when there is no fixity node) cuts off that support and every later one. iPeel drops to
        ' the last support kept.
        For KK = 0 To iPeel
            If (ToeIndex >= 0 AndAlso ToeIndexes(KK) > ToeIndex) OrElse (ToeIndex < 0 AndAlso MyW.RES.EL(ToeIndexes(KK)) < TOPEL) Then
                iPeel = KK - 1
                ReDim Preserve ToeIndexes(iPeel)
                ReDim Preserve SupportIndexes(iPeel)
                If OptRecordXML Then
                    MyXML.Add_SimpleText("Supports below excavation level are not included in analysis.")
                End If
                Exit For
            End If
        Next KK
        ' With no support left above the fixity, the routine returns before any shears, moments or
        ' deflections are written for this stage.
        If iPeel < 0 Then
            Exit Sub
        End If
        'now, is the top support above the base?
        If ToeIndexes(iPeel) = ToeIndex Then
            If NEWFIXITY = False Then 'FixatBaseWMATAapproach=true and Fixity located at last node below excavation
                If ToeIndex < MyW.Nd Then
                    NBILIN = iPeel
                    NC = 1
                End If
            Else
                NBILIN = iPeel
            End If
        ElseIf ToeIndexes(iPeel) < ToeIndex And NEWFIXITY = False Then 'slightly different for FixAtBaseWMATAapproach true and false 
            NBILIN = iPeel + 1
            ReDim Preserve ToeIndexes(iPeel + 1)
            ReDim Preserve SupportIndexes(iPeel + 1)
            ToeIndexes(iPeel + 1) = ToeIndex
            SupportIndexes(iPeel + 1) = -1
        End If
        If NEWFIXITY = True Then
            NBILIN = iPeel
        End If
        'define bilinear arrays here
        ReDim L1(iPeel)
        ReDim BILIN(NBILIN)
        ReDim K2(NBILIN)
        ReDim m1s(NBILIN)
        ReDim m2s(NBILIN)
        ReDim SupportEL(NBILIN)
        ReDim VJ1t(NBILIN)
        ReDim M1t(NBILIN)
        ReDim m2t(NBILIN)
        ReDim FACTOR1(NBILIN)
        ReDim VJ1s(NBILIN)
        ReDim VJCtopDR(NBILIN)
        ReDim VJCtopRES(NBILIN)
        ReDim VJ2s(NBILIN)
        ReDim VJCsDR(NBILIN)
        ReDim VJCs(NBILIN)
        For KK = 0 To NBILIN
            SupportEL(KK) = MyW.RES.EL(ToeIndexes(KK))
        Next KK
        'set element length array
        For KK = 1 To NBILIN
            ' Span length is upper joint elevation minus lower joint elevation, so joints at 10.0
            ' and 7.5 give 2.5. For an inclined wall it is multiplied by
            ' 1/ReturnWallInclinedCosSine to give the length along the wall.
            L1(KK - 1) = SupportEL(KK - 1) - SupportEL(KK)
        Next KK
        Dim Slope As Double = 1.0
        If Winst.WallIsInclined Then
            Slope = 1.0 / ReturnWallInclinedCosSine(Winst)
            For KK = 1 To NBILIN
                L1(KK - 1) *= Slope
            Next
        End If
        'set springs bilinear factor1
        BILIN(0) = 0.0
        K2(0) = 1.0
        ' Distribution factors at an inner joint use stiffness 1/L for the spans above and below:
        ' BILIN goes to the span above, K2 to the span below. Spans of 2 and 4 give BILIN =
        ' 0.5/0.75 = 0.66667 and K2 = 0.33333. The top joint keeps BILIN 0 and K2 1, so the
        ' cantilever moment above it is never redistributed.
        For KK = 0 To iPeel
            If KK > 0 Then
                BILIN(KK) = (1.0 / L1(KK - 1)) / (1.0 / L1(KK - 1) + 1.0 / L1(KK))
                K2(KK) = (1.0 / L1(KK)) / (1.0 / (L1(KK - 1)) + 1 / L1(KK))
            End If
        Next KK
        'now scale the factors for convenience.
        For KK = 0 To iPeel
            BILIN(KK) = Math.Round(BILIN(KK), 5)
            K2(KK) = Math.Round(K2(KK), 5)
            ' After rounding to 5 places, K2 is recomputed so that the two factors sum to exactly
            ' 1.0.
            If K2(KK) + BILIN(KK) <> 1.0 Then K2(KK) = 1.0 - BILIN(KK)
        Next KK
        ' The bottom joint gets BILIN 1 and K2 0, so all balancing at that joint goes into the
        ' span above it.
        If NEWFIXITY Then ' Including setting of the fixed point a the toe if FixatBaseWMATApproach =False
            BILIN(iPeel) = 1.0
            K2(iPeel) = 0.0
        Else
            BILIN(NBILIN) = 1.0
            K2(NBILIN) = 0.0
        End If
        'now get M about I=0 due to unit pressure load
        Try
            ' m1s(0) is the moment of the loads from node 0 down to the top support, from
            ' Mtop_about_i. If that call throws, it is taken as 0.
            m1s(0) = Mtop_about_i(ToeIndexes(0), 0, MyW, QL, DL, EL, 0.0, DR_Side, Winst)
        Catch ex As Exception
            m1s(0) = 0
        End Try
        ' m2s(KK) is the fixed-end moment at the upper end of span KK from FX_M1, and m1s(KK+1),
        ' set below from FX_M2, is the one at its lower end. If the loop runs past the span
        ' arrays, the exception path repeats it one span shorter.
        If Not NEWFIXITY Then
            Try
                For KK = 0 To iPeel - NC
                    m2s(KK) = FX_M1N(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW)
                    m2s(KK) = FX_M1(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW, Winst)
                Next KK
            Catch ex As Exception
                For KK = 0 To iPeel - 1
                    m2s(KK) = FX_M1N(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW)
                    m2s(KK) = FX_M1(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW, Winst)
                Next KK
            End Try
        Else  'when fixity is placed, as opposed to virtual base at Mo=0
            For KK = 0 To iPeel - 1
                m2s(KK) = FX_M1N(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW)
                m2s(KK) = FX_M1(MyN, DL, EL, QL, ToeIndexes(KK), ToeIndexes(KK + 1), MyW, Winst)
            Next KK
        End If
        ' 06/17/2019 new way to calculate
        Dim FxM2 As Double
        ' Without NEWFIXITY nothing acts below the bottom joint, so its lower-side moment is zero.
        ' With NEWFIXITY it is the cantilever moment from the last support down to node Nd, from
        ' Mbot_about_i; a throw leaves it at 0.
        If Not NEWFIXITY Then
            m2s(NBILIN) = 0.0
        Else
            Try
                m2s(NBILIN) = Mbot_about_i(ToeIndexes(NBILIN), MyW.Nd, MyW, QL, DL, EL, 0.0, DR_Side, Winst)
                FxM2 = Mbot_about_i(ToeIndexes(NBILIN), MyW.Nd, MyW, QL, DL, EL, 0.0, DR_Side, Winst)
            Catch ex As Exception
            End Try
        End If
        'Calculate M2 deflections 
        For KK = 1 To NBILIN
            m1s(KK) = FX_M2N(MyN, DL, EL, QL, ToeIndexes(KK - 1), ToeIndexes(KK), MyW)
            m1s(KK) = FX_M2(MyN, DL, EL, QL, ToeIndexes(KK - 1), ToeIndexes(KK), MyW)
        Next KK
        KK = KK
        'set updated m values for relaxation of unit displacements
        For KK = 0 To NBILIN
            MYT = m1s(KK) + m2s(KK)
            M1t(KK) = -BILIN(KK) * MYT
            m2t(KK) = -K2(KK) * MYT
            m1s(KK) += M1t(KK)
            m2s(KK) += m2t(KK)
        Next KK
       
        'now relax each m1 in each span  of the unit displacement
        If Not NEWFIXITY Then
            For J = 1 To 150
                For KK = 0 To iPeel - NC
                    FACTOR1(KK + 1) = m2t(KK) / 2.0
                    VJ1s(KK) = M1t(KK + 1) / 2.0
                    m1s(KK + 1) += FACTOR1(KK + 1)
                    m2s(KK) += VJ1s(KK)
                Next KK
                For KK = 0 To NBILIN
                    MYT = FACTOR1(KK) + VJ1s(KK)
                    M1t(KK) = -BILIN(KK) * MYT
                    m2t(KK) = -K2(KK) * MYT
                    m1s(KK) += M1t(KK)
                    m2s(KK) += m2t(KK)
                Next KK
            Next J
        End If
        If NEWFIXITY Then
            For J = 1 To 50
                For KK = 0 To iPeel - 1
                    FACTOR1(KK + 1) = m2t(KK) / 2.0
                    VJ1s(KK) = M1t(KK + 1) / 2.0
                    m1s(KK + 1) += FACTOR1(KK + 1)
                    m2s(KK) += VJ1s(KK)
                Next KK
                For KK = 0 To iPeel
                    MYT = FACTOR1(KK) + VJ1s(KK)
                    M1t(KK) = -BILIN(KK) * MYT
                    m2t(KK) = -K2(KK) * MYT
                    m1s(KK) += M1t(KK)
                    m2s(KK) += m2t(KK)
                Next KK
            Next J
        End If
        'sum benign loading and m2s to get m values for initial unit displacement convergence
        'sum quick estimate of benign loading
        'benign load is due to cantilever defl from line loading (or mtop-fixed embedded cantilever, if enabled).
        Try
            ' VJCtopDR(0) sums the load above the top support. Each segment adds the mean of EL at
            ' its upper node and DL at its lower node, times its length scaled by Slope, plus the
            ' node line load; the support node's line load is added last. EL 10 and DL 14 on a 0.5
            ' segment add 6.
            For KK = 0 To ToeIndexes(0) - 1
                VJCtopDR(0) = VJCtopDR(0) + (EL(KK) + DL(KK + 1)) * Slope * (MyW.RES.EL(KK) - MyW.RES.EL(KK + 1)) / 2.0 + QL(KK)
            Next
            VJCtopDR(0) += QL(ToeIndexes(0))
        Catch ex As Exception
            VJCtopDR(0) = 0
        End Try
        ' With NEWFIXITY the same kind of sum is formed from the last support down to the wall
        ' bottom.
        If NEWFIXITY Then
            Try
                For KK = ToeIndexes(iPeel) To MyW.Nd - 1
                    VJCtopRES(iPeel) = VJCtopRES(iPeel) + (EL(KK) + DL(KK + 1)) * Slope * (MyW.RES.EL(KK) - MyW.RES.EL(KK + 1)) / 2.0 + QL(KK)
                Next
                VJCtopRES(0) += QL(ToeIndexes(iPeel))
            Catch ex As Exception
            End Try
        End If
        ' NUSED is reused here as the span counter. SumM is the span's total load, and the
        ' Mtop_about_i moment divided by the span length gives the simply supported share at the
        ' upper joint, with the rest at the lower joint. A load of 60 with moment 90 on a span of
        ' 3 gives 30 at each joint.
        For NUSED = 1 To NBILIN
            MYT = 0.0
            SumM = 0.0
            For KK = ToeIndexes(NUSED - 1) To ToeIndexes(NUSED) - 1
                SumM = SumM + (EL(KK) + DL(KK + 1)) * Slope * (MyW.RES.EL(KK) - MyW.RES.EL(KK + 1)) / 2.0 + QL(KK)
            Next KK
            MYT = Mtop_about_i(ToeIndexes(NUSED), ToeIndexes(NUSED - 1), MyW, QL, DL, EL, 0.0, DR_Side, Winst)
            VJCtopRES(NUSED - 1) = MYT / L1(NUSED - 1)
            VJCtopDR(NUSED) = SumM - VJCtopRES(NUSED - 1)
        Next NUSED
        ' End-moment couple: the sum of the two end moments of each span, divided by its length,
        ' is taken off the upper joint and added to the lower joint. The exception path handles
        ' the last span index running past the arrays, as it does for m2s above.
        If Not NEWFIXITY Then
            Try
                For KK = 0 To iPeel
                    MYT = m2s(KK) + m1s(KK + 1)
                    VJCsDR(KK) = -MYT / L1(KK)
                    VJ2s(KK + 1) = MYT / L1(KK)
                Next KK
            Catch ex As Exception
                For KK = 0 To iPeel - 1
                    MYT = m2s(KK) + m1s(KK + 1)
                    VJCsDR(KK) = -MYT / L1(KK)
                    VJ2s(KK + 1) = MYT / L1(KK)
                Next KK
            End Try
        Else
            For KK = 0 To iPeel - 1
                MYT = m2s(KK) + m1s(KK + 1)
                VJCsDR(KK) = -MYT / L1(KK)
                VJ2s(KK + 1) = MYT / L1(KK)
            Next KK
        End If
        ' Each joint's reaction VJCs is the sum of its simple-span shares and the couples from the
        ' spans above and below it.
        For KK = 0 To NBILIN
            VJCs(KK) = VJCtopDR(KK) + VJCtopRES(KK) + VJCsDR(KK) + VJ2s(KK)
        Next KK
        'get final reactions and perform superscripting (reduction set)
        For KK = 0 To NBILIN
            ' MJC holds minus each joint reaction at its node, as the concentrated force given to
            ' Place_Shear.
            MJC(ToeIndexes(KK)) = -VJCs(KK)
        Next KK
        RedistributeSharedReactions(SupportIndexes, MySP, VJCs)
        ' Reactions go only to real supports 0 to iPeel. An appended fixity joint (SupportIndexes
        ' -1) is not placed on any support; its reaction stays in VJCs(NBILIN) for the passive toe
        ' check.
        For KK = 0 To iPeel
            Place_SupportReaction(MyN, MySP(SupportIndexes(KK)), MyW.S, VJCs(KK), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, Winst, DS.ProjectInfo)
        Next KK
        'get shears and moments
        Place_Shear(MyN, MyW, VI, VJ, DL, EL, QL, MJC, Winst)
        For KK = 0 To NBILIN
            FxM2 = m1s(KK)
            MyM = m2s(KK)
        Next KK
        ' Moments come from shears and loads, then Recorrect_Fixed_FEM_M receives the top and
        ' bottom end moments m2s(0) and m1s(NBILIN). SetUpWallEI is passed MJ before slopes and
        ' deflections are computed.
        Place_Moment(MyN, MyW, MJ, VI, VJ, DL, EL, QL, Winst)
        Recorrect_Fixed_FEM_M(MJ, MyW, ToeIndexes(0), ToeIndexes(NBILIN), m2s(0), m1s(NBILIN))
        SetUpWallEI(MyW, MyN, MJ, MyU, DS, DS.GetWallSection(Windex, P3), DS.UseRT_Wall(Windex), Windex, P3)
        If ToeIndex >= 0 Then MyM = MJ(ToeIndex)
        If ToeIndex < MyW.Nd Then MyM = MJ(ToeIndex + 1)
        ' Outside NEWFIXITY, all load, shear and moment past the fixity node are zeroed, so the
        ' slope and deflection integration treats the wall as ending there. This step is skipped
        ' when the fixity is within one node of the bottom.
        If Not NEWFIXITY Then 'Unchanged 
            'now, supress moments one node past the fixity point and recalculagte shear displacements
            If ToeIndex + 1 < MyW.Nd Then
                EL(ToeIndex) = 0.0
                VJ(ToeIndex) = 0.0
                For KK = ToeIndex + 1 To MyW.Nd
                    DL(KK) = 0.0
                    EL(KK) = 0.0
                    VI(KK) = 0.0
                    VJ(KK) = 0.0
                    QL(KK) = 0.0
                    MJ(KK) = 0.0
                Next KK
            End If
            Place_CantSlope(MyN, MyW, DSLOPE, MJ, VI, VJ, DL, EL, QL, DS.ProjectInfo, Winst)
            Place_CantDeflections(MyN, MyW, DDX, DxCant, DSLOPE, MJ, VI, VJ, DL, EL, QL, DS.ProjectInfo, Winst)
            ' Reallign_DX is applied between the fixity and the top support, between the fixity
            ' and the last support, and then to each pair of consecutive supports from the bottom
            ' upward, so the upper pairs are handled last.
            Reallign_DX(MyN, MyW, ToeIndex, ToeIndexes(0), DDX, 0.0, 0.0, False, True, False)
            Reallign_DX(MyN, MyW, ToeIndex, ToeIndexes(iPeel), DDX, 0.0, 0.0, False, True, False)

            For KK = iPeel To 1 Step -1
                Reallign_DX(MyN, MyW, ToeIndexes(KK), ToeIndexes(KK - 1), DDX, 0.0, 0.0, False, True, False)
            Next
        Else
            ' With NEWFIXITY the last support and the one above it are realigned with a final True
            ' flag, then consecutive supports upward. A throw there only shows a message box, and
            ' the loop goes on.
            Place_CantSlope(MyN, MyW, DSLOPE, MJ, VI, VJ, DL, EL, QL, DS.ProjectInfo, Winst)
            Place_CantDeflections(MyN, MyW, DDX, DxCant, DSLOPE, MJ, VI, VJ, DL, EL, QL, DS.ProjectInfo, Winst)
            If iPeel > 0 Then Reallign_DX(MyN, MyW, ToeIndexes(NBILIN), ToeIndexes(iPeel - 1), DDX, 0.0, 0.0, False, True, True)
            If iPeel - 1 >= 1 Then
                For KK = iPeel - 1 To 1 Step -1
                    Try
                        Reallign_DX(MyN, MyW, ToeIndexes(KK), ToeIndexes(KK - 1), DDX, 0.0, 0.0, False, True, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString())

                    End Try
                Next
            End If
        End If
        ' Base resistance is computed only when the stage asks for it, and is then passed into the
        ' passive toe checks.
        If MyST.UseBaseResistanceInToeFS Then
            Dim baseres As New MOD_ToeBaseResistance.ToeBaseResistanceCalculator
            ToeBaseResistance = baseres.BaseResistance(MyN, MyST, MyW, DS, MyB, Windex, MySoils, TempUserCode, MyXML, True, Winst, P3)
        End If
        Try
            If MyST.Use_FS_ROT Then MyST.ToeFSrot = FS_Toe_MULTI(MyN, MyW, MyST, DR_Side, ToeIndexes(iPeel), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), SumM, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, NETLOGICMODE, MyST.ToeFSrot_Mdr, MyST.ToeFSrot_Mres, 0.0, EchoString, MySpaceS, OptRecordXML, MyXML, MyFEMU, Winst, DS.ProjectInfo, 0.0)
            'now  get the BPI if the wall tip was inside of the design section.
            If Not NEWFIXITY Then
                ' Outside NEWFIXITY, the passive check uses the bottom joint reaction VJCs(NBILIN)
                ' and is skipped when that reaction is exactly zero.
                If MyST.Use_FS_PAS And Not VJCs(NBILIN) = 0 Then
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS(MyN, MyW, MyST, DR_Side, ToeIndexes(iPeel), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), VJCs(NBILIN), ToeIndexes(NBILIN), MYT, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, NETLOGICMODE, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, MyFEMU, ToeBaseResistance, Winst, DS.ProjectInfo, 0.0)
                    If MyST.ToeFSpas < 0 Then MYT = MYT
                End If
            Else
                If MyST.Use_FS_PAS Then
                    ' KK is the node midway between the last support and the excavation node. The
                    ' integer sum is halved with /2.0, and CInt rounds halves to even, so 13 and
                    ' 20 give 16 while 15 and 20 give 18.
                    KK = CInt(Int(ToeIndexes(iPeel) + MyW.RES.iExc(MyN)) / 2.0)
                    MyST.ToeFSpas = FS_Toe_MULTI_PAS_TOTAL(MyN, MyW, MyST, DR_Side, ToeIndexes(iPeel), QL, MyW.RES.EL(MyW.RES.iExc(MyN)), KK, MYT, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES, NETLOGICMODE, MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, MyFEMU, ToeBaseResistance, Winst, DS.ProjectInfo)
                    If MyST.ToeFSpas < 0 Then MYT = MYT
                End If
            End If
            ' ToeFS is the smaller of the enabled checks, and ReqToe takes MYT and/or SumM as they
            ' stand after those calls. With neither check enabled ToeFS keeps 1000. Any exception
            ' in this block sets ToeFS to 1.0 and marks the stage failed.
            If MyST.Use_FS_PAS And MyST.Use_FS_ROT Then
                MyST.ToeFS = Math.Min(MyST.ToeFSpas, MyST.ToeFSrot)
                MyST.ReqToe = Math.Max(MYT, SumM)
            End If
            If MyST.Use_FS_PAS And Not MyST.Use_FS_ROT Then
                MyST.ToeFS = MyST.ToeFSpas
                MyST.ReqToe = MYT
            End If
            If Not MyST.Use_FS_PAS And MyST.Use_FS_ROT Then
                MyST.ToeFS = MyST.ToeFSrot
                MyST.ReqToe = SumM
            End If
            If MyST.ToeFS < 1.0 Then
                MyST.HasFailed = True
            Else
                MyST.HasFailed = False
            End If
        Catch ex As Exception
            MyST.ToeFS = 1.0
            MyST.HasFailed = True
        End Try
        'blank out moments,vj and vi for underside of a cantilevered directfixity below last support
        'this is done for presentation purposes.
        If Not NEWFIXITY Then
            ' Outside NEWFIXITY, moments and shears from the bottom joint to node Nd are cleared
            ' for display, and VI from the next node on.
            Set_Value(0.0, ToeIndexes(NBILIN), MyW.Nd, MJ)  'set moments zero
            Set_Value(0.0, ToeIndexes(NBILIN), MyW.Nd, VJ)  'set shears
            Try
                Set_Value(0.0, ToeIndexes(NBILIN) + 1, MyW.Nd, VI)
            Catch ex As Exception
            End Try
        End If
        'record data
        For KK = 0 To MyW.Nd
            ' Results are copied into column MyN of the wall result arrays, one row per node.
            MyW.RES.VI(KK, MyN) = VI(KK)
            MyW.RES.VJ(KK, MyN) = VJ(KK)
            MyW.RES.M(KK, MyN) = MJ(KK)
            MyW.dx(KK, MyN) = DDX(KK)
        Next KK
        ' reassign the support reactions
        I = REINDEX.GetUpperBound(0)
        ' Merged supports get their reactions again when the count of active supports in MySP
        ' exceeds the group count. This count skips the angle and wall filters used at the top.
        ' Each group still in ToeIndexes splits its reaction equally among its iNEW+1 supports, so
        ' 90 on three supports gives 30 each.
        iPeel = -1
        For KK = 0 To MySP.Count - 1
            If MySP(KK).IsActive(MyN) Then iPeel = iPeel + 1
        Next KK
        If iPeel > I Then
            'find what the original reactions were.....and apportion the reactions
            For KK = 0 To I
                NSAME = Array.IndexOf(ToeIndexes, REINDEX(KK))
                ' Groups removed by the excavation cut-off are not found in ToeIndexes and get no
                ' reaction here.
                If NSAME < 0 Then Continue For
                SumM = MyW.RES.EL(ToeIndexes(NSAME))
                For J = 0 To iNEW(KK)
                    MYT = VJCs(NSAME) / (iNEW(KK) + 1)
                    Place_SupportReaction(MyN, MySP(DELSUPPORTS(KK, J)), MyW.S, MYT, DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, Winst, DS.ProjectInfo)
                Next J
            Next KK
        End If
    End Sub
End Module
End Namespace
