' Extends every kind of per-stage data when a new construction stage is appended at index MyN,
' using stage MyN - 1 as the template. The stage list gets a new Stage whose left and right
' surfaces, methods and water data are copied from the previous stage, with fresh dates. Supports,
' strip surcharges and line loads keep parallel arrays indexed by stage; those arrays are grown to
' upper bound MyN and seeded from the previous slot. The integer constants are option codes for
' basal factor of safety equations, tieback strength modes and limit-equilibrium wall analysis
' methods.
Namespace DEEPEX2014
Partial Public Module MOD_Stages
    Public Const BASALFS_Equation_Standard As Integer = 0
    Public Const BASALFS_Equation_Prandtl_GB = 1
    Public Const BASALFS_Equation_Circular As Integer = 2
    Public Const BASALFS_Equation_Prandtl As Integer = 3

    Public Const TIEBACK_STRMODE_DEFAULT As Integer = 0
    Public Const TIEBACK_STRMODE_USER As Integer = 1
    Public Const TIEBACK_STRMODE_CODE As Integer = 2

    Public Const WallAnalysis_LEM_Blum As Integer = 0
    Public Const WallAnalysis_LEM_FHWA_SimpleSpan As Integer = 1
    Public Const WallAnalysis_LEM_SimpleSpan_WithNegativeMoments As Integer = 2
    Public Const WallAnalysis_LEM_CT_Shoring_WithNegativeMoments As Integer = 3
    Public Const WallAnalysis_LEM_WMATA As Integer = 4

    ''' <summary>
    ''' ST.Add appends at index ST.Count, but the rest of the routine addresses the new stage as
    ''' ST(MyN), so MyN must equal the count before the call. For example, with stages 0 to 2
    ''' present, MyN = 3 and stage 2 is the template.
    ''' </summary>
    Public Sub AddStage_ForStage(ByRef ST As List(Of MOD_StageClass.Stage), ByVal MyN As Integer, ByVal CopyCustomSlopes As Boolean)
        Dim i As Integer, b As Integer
        Dim MyPrevStage As Integer = MyN - 1
        ST.Add(New MOD_StageClass.Stage)
        'first increase dimension of .Surface for stage nST
        b = ST(MyPrevStage).SurfaceL.GetUpperBound(0)
        ReDim Preserve ST(MyN).SurfaceL(b)
        For i = 0 To b
            ST(MyN).SurfaceL(i) = ST(MyPrevStage).SurfaceL(i)
        Next i
        ST(MyN).BaseWallIsActive = ST(MyPrevStage).BaseWallIsActive
        b = (ST(MyPrevStage).SurfaceR.GetUpperBound(0))
        ReDim Preserve ST(MyN).SurfaceR(b)
        For i = 0 To b
            ST(MyN).SurfaceR(i).Y = ST(MyPrevStage).SurfaceR(i).Y
            ST(MyN).SurfaceR(i).X = ST(MyPrevStage).SurfaceR(i).X
            ST(MyN).SurfaceR(i) = ST(MyPrevStage).SurfaceR(i)
        Next i
        ' The new stage's flow net is marked as not calculated, so it is not treated as carried
        ' over from the template stage.
        ST(MyN).FlowNetIsCalculated = False

        ' CopyCustomSlopes is the only Copy_Methods flag the caller controls; the other flags are
        ' fixed here.
        ST(MyPrevStage).Copy_Methods(ST(MyN), True, True, CopyCustomSlopes, False, True)

        ST(MyPrevStage).CopyStage_WaterData(ST(MyPrevStage).Water, ST(MyN).Water)
        Try
            ' The new stage starts where the previous one ends and runs 30 days with no overlap;
            ' an end day of D gives a start of D and an end of D + 30.
            ST(MyN).Stage_StartDate = ST(MyPrevStage).Stage_EndDate
            ST(MyN).Stage_EndDate = DateAndTime.DateAdd(DateInterval.Day, 30, ST(MyN).Stage_StartDate)
            ST(MyN).Stage_Overlap = 0
            ST(MyN).Stage_Duration = 30
        Catch ex As Exception
            ST(MyN).Stage_StartDate = DateTime.Today
            ST(MyN).Stage_EndDate = DateAndTime.DateAdd(DateInterval.Day, 30, ST(MyN).Stage_StartDate)
            ST(MyN).Stage_Overlap = 0
            ST(MyN).Stage_Duration = 30
        End Try
    End Sub

    ''' <summary>
    ''' An empty support list returns at once. Otherwise each per-stage array of every support is
    ''' grown so index MyN exists.
    ''' </summary>
    Public Sub AddStageForSupports(ByRef MySP As List(Of MOD_Supports.Support), ByVal MyN As Integer)
        Dim i As Integer, b As Integer
        If MySP.Count = 0 Then Exit Sub
        Dim MyPrevStage As Integer = MyN - 1
        Dim Z As Integer = MySP.Count - 1
        For i = 0 To Z
            ReDim Preserve MySP(i).IsActive(MyN)
            ReDim Preserve MySP(i).Fx(MyN)
            ReDim Preserve MySP(i).RmaxDYNAMIC(MyN)
            ReDim Preserve MySP(i).RminDYNAMIC(MyN)

            ReDim Preserve MySP(i).FxBasic(MyN)
            ReDim Preserve MySP(i).IsPrestressed(MyN)
            ReDim Preserve MySP(i).Prestress(MyN)
            ReDim Preserve MySP(i).IsActive(MyN)
            ReDim Preserve MySP(i).IsFixedatEnd(MyN)
            ReDim Preserve MySP(i).IsFixedatWall(MyN)
            ReDim Preserve MySP(i).AutoLength(MyN)
            ReDim Preserve MySP(i).Pall(MyN)
            ReDim Preserve MySP(i).Pthermal(MyN)
            ReDim Preserve MySP(i).PallGEO(MyN)
            ReDim Preserve MySP(i).Pult(MyN)
            ReDim Preserve MySP(i).PallSTR(MyN)
            ReDim Preserve MySP(i).PultGEO(MyN)
            ReDim Preserve MySP(i).PultSTR(MyN)
            ReDim Preserve MySP(i).ResultsExist(MyN)
            ReDim Preserve MySP(i).StressCheck(MyN)
            ReDim Preserve MySP(i).WL(MyN)
            ReDim Preserve MySP(i).ThermalE(MyN)
            ReDim Preserve MySP(i).Temperature(MyN)
            ReDim Preserve MySP(i).PaccidentH(MyN)
            ReDim Preserve MySP(i).PaccidentY(MyN)
            ReDim Preserve MySP(i).UBottom(MyN)

            ReDim Preserve MySP(i).ML(MyN)
            ReDim Preserve MySP(i).MR(MyN)
            ReDim Preserve MySP(i).MLfactored(MyN)
            ReDim Preserve MySP(i).MRfactored(MyN)
            ReDim Preserve MySP(i).MxULTtop(MyN)

            ReDim Preserve MySP(i).VL(MyN)
            ReDim Preserve MySP(i).VR(MyN)
            ReDim Preserve MySP(i).VLfactored(MyN)
            ReDim Preserve MySP(i).VRfactored(MyN)
            ReDim Preserve MySP(i).VultL(MyN)
            ReDim Preserve MySP(i).VultR(MyN)

            ReDim Preserve MySP(i).TreatSlabAsPlug(MyN)
            ReDim Preserve MySP(i).CapGEOcalc(MyN)
            ReDim Preserve MySP(i).CapSTRcalc(MyN)

            ' Arrays that get no assignment below, such as the capacities, moments and shears,
            ' keep the default value ReDim Preserve gives the new slot. Results and stress check
            ' are cleared explicitly.
            MySP(i).ResultsExist(MyN) = False
            MySP(i).StressCheck(MyN) = 0
            MySP(i).IsActive(MyN) = MySP(i).IsActive(MyPrevStage)
            MySP(i).Fx(MyN) = MySP(i).Fx(MyPrevStage)
            ' Prestress is not inherited: the new stage starts unprestressed with zero prestress,
            ' while activity, fixity, length mode, temperature and accidental loads are copied
            ' from stage MyN - 1.
            MySP(i).IsPrestressed(MyN) = False
            MySP(i).Prestress(MyN) = 0
            MySP(i).IsActive(MyN) = MySP(i).IsActive(MyPrevStage)
            MySP(i).IsFixedatEnd(MyN) = MySP(i).IsFixedatEnd(MyPrevStage)
            MySP(i).IsFixedatWall(MyN) = MySP(i).IsFixedatWall(MyPrevStage)
            MySP(i).AutoLength(MyN) = MySP(i).AutoLength(MyPrevStage)
            MySP(i).WL(MyN) = MySP(i).WL(MyPrevStage)

            MySP(i).ThermalE(MyN) = MySP(i).ThermalE(MyPrevStage)
            MySP(i).Temperature(MyN) = MySP(i).Temperature(MyPrevStage)
            MySP(i).TreatSlabAsPlug(MyN) = MySP(i).TreatSlabAsPlug(MyPrevStage)
            MySP(i).PaccidentH(MyN) = MySP(i).PaccidentH(MyPrevStage)
            MySP(i).PaccidentY(MyN) = MySP(i).PaccidentY(MyPrevStage)

        Next i
    End Sub

    ''' <summary>
    ''' Each surcharge manages its own stage arrays; an empty list returns without work.
    ''' </summary>
    Public Sub AddStageForSurcharges(ByRef MySU As List(Of MOD_StripSurcharges.Surcharge), ByVal MyN As Integer)
        Dim SU As Integer, b As Integer
        If MySU.Count = 0 Then Exit Sub
        Dim MyPrevStage As Integer = MyN - 1
        Dim Z As Integer = MySU.Count - 1
        For SU = 0 To Z
            ' The arrays are grown before CopyStage runs, so that slot MyN exists when data is
            ' copied into it from MyN - 1.
            MySU(SU).RedimPreserveStages(MyN)
            MySU(SU).CopyStage(MyN - 1, MyN)
        Next SU
    End Sub

    ''' <summary>
    ''' Only a Nothing list is guarded; an empty list simply runs no iterations.
    ''' </summary>
    Public Sub AddStageForLineLoads(ByRef MyL As List(Of MOD_LineLoads.LineLoad), ByVal MyN As Integer)
        If MyL Is Nothing Then Exit Sub
        Dim i As Integer, b As Integer
        Dim MyPrevStage As Integer = MyN - 1
        Dim Z As Integer = MyL.Count - 1
        For Each L As MOD_LineLoads.LineLoad In MyL
            ' Each load's four stage arrays grow to MyN, and the new slot copies activity,
            ' elevation and both load components from the previous stage.
            ReDim Preserve L.IsActive(MyN)
            ReDim Preserve L.Z(MyN)
            ReDim Preserve L.Px(MyN)
            ReDim Preserve L.Pz(MyN)

            L.IsActive(MyN) = L.IsActive(MyPrevStage)
            L.Z(MyN) = L.Z(MyPrevStage)
            L.Px(MyN) = L.Px(MyPrevStage)
            L.Pz(MyN) = L.Pz(MyPrevStage)
        Next L
    End Sub


    ''' <summary>
    ''' Only the base wall activity flag is carried from stage nST - 1 to stage nST; nST itself is
    ''' not changed despite being passed ByRef.
    ''' </summary>
    Public Sub AddStageWall(ByRef S As MOD_StageHolders.StageHolder, ByRef nST As Integer)
        S.S(nST).BaseWallIsActive = S.S(nST - 1).BaseWallIsActive
    End Sub

End Module
End Namespace
