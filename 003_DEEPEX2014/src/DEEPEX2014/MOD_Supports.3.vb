' Resizes the per-stage arrays held on Support objects so that each has one slot per stage, from
' index 0 to the given upper bound. Redim_Support_Nstages rebuilds every input and result array of
' one support from scratch. REDIM_Support_Results resizes only the result arrays, optionally
' keeping old values, and then rebuilds the XML, base slab and soil reinforcement results. The
' list overloads apply the same work to every support in turn. SupportGetFirstActiveStage reads
' the IsActive flags that these routines size.
Imports System.Xml.Serialization
Imports DevExpress.DXperience.Demos
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_Supports

    ''' <summary>
    ''' Returns the first stage index whose IsActive flag is True, so {False, False, True} gives 2.
    ''' If no flag is True the loop ends without a Return and the Function yields the Integer
    ''' default 0, the same value as when stage 0 is active.
    ''' </summary>
    Public Function SupportGetFirstActiveStage(ByRef SP As Support) As Integer
        For i As Integer = 0 To SP.IsActive.GetUpperBound(0)
            If SP.IsActive(i) Then Return i
        Next
    End Function

    ''' <summary>
    ''' nST is an upper bound, not a count, so every array ends up with nST + 1 entries. Plain ReDim
    ''' discards old contents, so all stage data comes back as zero, False or Nothing. S is ByRef,
    ''' so a support created here reaches the caller.
    ''' </summary>
    Public Sub Redim_Support_Nstages(ByRef S As Support, ByVal nST As Integer, ByVal Windex As Integer)

        Dim N As Integer = nST

        If S Is Nothing Then S = New Support
        S.Type = 0
        S.Index = 0
        S.WallIndex = Windex

        ReDim S.MxALL(N)
        ReDim S.MxULT(N)
        ReDim S.MyALL(N)
        ReDim S.MyULT(N)
        ReDim S.IsFixedatWall(N)
        ReDim S.IsFixedatEnd(N)
        ReDim S.IsActive(N)
        ReDim S.Fx(N)
        ReDim S.FxBasic(N)
        ReDim S.RmaxDYNAMIC(N)
        ReDim S.RminDYNAMIC(N)
        ReDim S.FxEND(N)
        ReDim S.FxST(N)
        ReDim S.M(N)
        ReDim S.StressCheck(N)
        ReDim S.StressCheckGEO(N)
        ReDim S.StressCheckSTR(N)
        ReDim S.Flat(N)
        ReDim S.FS_ULT(N)
        ReDim S.FS_GEO(N)
        ReDim S.ThermalE(N)
        ReDim S.Temperature(N)
        ReDim S.PaccidentH(N)
        ReDim S.PaccidentY(N)
        ReDim S.TreatSlabAsPlug(N)
        ReDim S.uBottom(N)

        ReDim S.IsPrestressed(N)
        ReDim S.Prestress(N)
        ReDim S.AutoLength(N)
        ReDim S.Pall(N)
        ReDim S.Pthermal(N) '<20160215>
        ReDim S.Pult(N)
        ReDim S.PallSTR(N)
        ReDim S.PallGEO(N)
        ReDim S.PultSTR(N)
        ReDim S.PultGEO(N)
        ReDim S.ResultsExist(N)

        '<20140224>
        ReDim S.wL(N)
        ReDim S.ML(N)
        ReDim S.MR(N)
        ReDim S.MCFactored(N)
        ReDim S.MLfactored(N)
        ReDim S.MRfactored(N)
        ReDim S.MxULTtop(N)
        ReDim S.VL(N)
        ReDim S.VR(N)
        ReDim S.VLfactored(N)
        ReDim S.VRfactored(N)
        ReDim S.VultL(N)
        ReDim S.VultR(N)

        ReDim S.CapSTRcalc(N)
        ReDim S.CapGEOcalc(N)

        ReDim S.Rnormal(N)
        ReDim S.MyXML(N)

        ' ReDim leaves object slots as Nothing, so each stage gets its own new XML result object.
        For j As Integer = 0 To N
            S.MyXML(j) = New MOD_XmlResults.MyXML_Result
        Next

        Dim Nres As Integer
        S.SoilReinfResults.Clear()
        ' Nres is the last index of the stage parameter list, and the list is grown or trimmed to
        ' exactly N + 1 entries while existing entries keep their values. For example, Count 3
        ' (Nres 2) with N = 5 adds entries 3, 4 and 5, and Count 8 with N = 5 removes entries 7
        ' and 6.
        Nres = S.SoilReinfStageParam.Count - 1
        If Nres < N Then
            For i As Integer = Nres + 1 To N
                S.SoilReinfStageParam.Add(New MOD_SoilReinforcement.SoilReinforcementStageParameters)
            Next
        ElseIf Nres > N Then
            ' Removing from the highest index downward keeps the lower indices from shifting while
            ' the loop runs.
            For i As Integer = Nres To N + 1 Step -1
                S.SoilReinfStageParam.RemoveAt(i)
            Next
        End If

        If S.Type = TpSupport.e_SoilReinforcement_Strap Or S.Type = TpSupport.e_SoilReinforcement_Anchor Or S.Type = TpSupport.e_MSE_Wall Then
            ' The division count and length of stage 0 drive the elements of all stages; entry 0
            ' exists here whenever N is 0 or more, because the list was just resized.
            Dim nDIV As Integer = CInt(S.SoilReinfStageParam(0).nDIV)
            Dim DL As Double = S.SoilReinfStageParam(0).DL
            S.SetSoilReinfElementsAllStages(nDIV, DL, N, True)
        End If

        ReDim S.MSE_DirectFSsliding(N)
        ReDim S.MSE_Eccentricity(N)
        ' Sliding results start at -1 rather than the default 0, while eccentricity stays at 0.
        Mod_Math.ArraySetVal(S.MSE_DirectFSsliding, -1)

    End Sub

    ''' <summary>
    ''' Applies the single-support overload with the same N, preserve flag, slabs and project info
    ''' to each support in list order.
    ''' </summary>
    Public Sub REDIM_Support_Results(ByVal N As Integer,
                                     ByRef MySP As List(Of Support), ByVal OptPreserve As Boolean,
                                     ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation)

        If MySP.Count = 0 Then Exit Sub

        For j As Integer = 0 To MySP.Count - 1
            REDIM_Support_Results(N, MySP(j), OptPreserve, Slabs, MyI)
        Next
    End Sub


    ''' <summary>
    ''' With OptPreserve, ReDim Preserve keeps values up to the smaller of the old and new bounds
    ''' and zero-fills new stages; without it, every result array is cleared.
    ''' </summary>
    Public Sub REDIM_Support_Results(ByVal N As Integer, ByRef MySP As Support, ByVal OptPreserve As Boolean,
                                     ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef MyI As MODprojectInfo.ProjectInformation)
        If OptPreserve Then
            '-----------------------------------------------
            ReDim Preserve MySP.Fx(N)
            ReDim Preserve MySP.FxBasic(N)
            ReDim Preserve MySP.FxST(N)
            ReDim Preserve MySP.FxEND(N)
            ReDim Preserve MySP.Pall(N)
            ReDim Preserve MySP.Pthermal(N)
            ReDim Preserve MySP.PallGEO(N)
            ReDim Preserve MySP.PallSTR(N)
            ReDim Preserve MySP.Pult(N)
            ReDim Preserve MySP.PultGEO(N)
            ReDim Preserve MySP.PultSTR(N)
            ReDim Preserve MySP.ResultsExist(N)

            ReDim Preserve MySP.StressCheck(N)
            ReDim Preserve MySP.StressCheckGEO(N)
            ReDim Preserve MySP.StressCheckSTR(N)
            ReDim Preserve MySP.M(N)
            ReDim Preserve MySP.Flat(N)
            ReDim Preserve MySP.MxALL(N)
            ReDim Preserve MySP.MxULT(N)
            ReDim Preserve MySP.MyALL(N)
            ReDim Preserve MySP.MyULT(N)
            ReDim Preserve MySP.FS_ULT(N)
            ReDim Preserve MySP.FS_GEO(N)
            ReDim Preserve MySP.ML(N)
            ReDim Preserve MySP.MR(N)
            ReDim Preserve MySP.MCFactored(N)
            ReDim Preserve MySP.MLfactored(N)
            ReDim Preserve MySP.MRfactored(N)
            ReDim Preserve MySP.MxULTtop(N)
            ReDim Preserve MySP.VL(N)
            ReDim Preserve MySP.VR(N)
            ReDim Preserve MySP.VLfactored(N)
            ReDim Preserve MySP.VRfactored(N)
            ReDim Preserve MySP.VultL(N)
            ReDim Preserve MySP.VultR(N)

            ReDim Preserve MySP.uBottom(N)
            ReDim Preserve MySP.CapGEOcalc(N)
            ReDim Preserve MySP.CapSTRcalc(N)

            ReDim Preserve MySP.Rnormal(N)
            ' Preserving MyXML has no lasting effect, because the loop below replaces every entry.
            ReDim Preserve MySP.MyXML(N)

            ReDim Preserve MySP.MSE_DirectFSsliding(N)
            ReDim Preserve MySP.MSE_Eccentricity(N)
        Else

            ReDim MySP.Fx(N)
            ReDim MySP.FxBasic(N)
            ReDim MySP.FxST(N)
            ReDim MySP.FxEND(N)
            ReDim MySP.Pall(N)
            ReDim MySP.Pthermal(N)
            ReDim MySP.PallGEO(N)
            ReDim MySP.PallSTR(N)
            ReDim MySP.Pult(N)
            ReDim MySP.PultGEO(N)
            ReDim MySP.PultSTR(N)
            ReDim MySP.ResultsExist(N)
            ReDim MySP.StressCheck(N)
            ReDim MySP.StressCheckGEO(N)
            ReDim MySP.StressCheckSTR(N)
            ReDim MySP.M(N)
            ReDim MySP.Flat(N)
            ReDim MySP.MxALL(N)
            ReDim MySP.MxULT(N)
            ReDim MySP.MyALL(N)
            ReDim MySP.MyULT(N)
            ReDim MySP.FS_ULT(N)
            ReDim MySP.FS_GEO(N)
            ReDim MySP.ML(N)
            ReDim MySP.MR(N)
            ReDim MySP.MCFactored(N)
            ReDim MySP.MLfactored(N)
            ReDim MySP.MRfactored(N)
            ReDim MySP.MxULTtop(N)
            ReDim MySP.VL(N)
            ReDim MySP.VR(N)
            ReDim MySP.VLfactored(N)
            ReDim MySP.VRfactored(N)
            ReDim MySP.VultL(N)
            ReDim MySP.VultR(N)
            ReDim MySP.uBottom(N)
            ReDim MySP.CapGEOcalc(N)
            ReDim MySP.CapSTRcalc(N)

            ReDim MySP.Rnormal(N)
            ReDim MySP.MyXML(N)

            ReDim MySP.MSE_DirectFSsliding(N)
            ReDim MySP.MSE_Eccentricity(N)

        End If

        Dim OptPlug As Boolean = False
        ' TreatSlabAsPlug is an input flag rather than a result, so it is kept when its bound
        ' already matches. Otherwise it is resized with its values preserved, or created all False
        ' if it is missing.
        If MySP.TreatSlabAsPlug Is Nothing Then
            ReDim MySP.TreatSlabAsPlug(N)
        Else
            If (Not (MySP.TreatSlabAsPlug.GetUpperBound(0) = N)) Then
                ReDim Preserve MySP.TreatSlabAsPlug(N)
            End If
        End If

        For j As Integer = 0 To N
            MySP.MyXML(j) = New MOD_XmlResults.MyXML_Result
            ' OptPlug becomes True if any single stage treats the slab as a plug.
            If MySP.TreatSlabAsPlug(j) Then OptPlug = True
        Next
        ' REdim BAse Slab Results
        MySP.BaseSlabResults = New MOD_BaseSlabResults.BaseSlabResults
        If MySP.Type = TpSupport.e_Slab And OptPlug Then
            Dim Xmin As Double = MySP.X
            Dim Xmax As Double = MySP.X + MySP.Lfree
            ' Ymax is the slab level Z minus half the slab thickness H of the slab at
            ' Slabs(Index), scaled by ConvDX.
            Dim Ymax As Double = MySP.Z - Slabs(MySP.Index).H * MyI.ConvDX / 2
            Dim dx As Double = 2.0
            ' N1 is Lfree divided by the spacing, rounded by CInt, and at least 4. For example,
            ' Lfree 30 with dx 2 gives 15, while Lfree 5 gives CInt(2.5) = 2 under banker's
            ' rounding, which is then raised to 4.
            If MyI.UnitSystem > 1 Then dx = 0.5
            Dim N1 As Integer
            N1 = CInt(MySP.Lfree / dx)
            N1 = Math.Max(N1, 4)

            MySP.BaseSlabResults.ResetResults(Xmin, Xmax, Ymax, N1, N)
        End If

        Dim nDIV As Integer
        Dim DL As Double
        MySP.SoilReinfResults.Clear()
        If MySP.Type = TpSupport.e_SoilReinforcement_Strap Or MySP.Type = TpSupport.e_SoilReinforcement_Anchor Or MySP.Type = TpSupport.e_MSE_Wall Then
            ' If reading stage 0 parameters throws, for example on an empty list, fixed defaults
            ' of 20 divisions and a length of 0.5 (0.25 when UnitSystem > 1) are used instead.
            ' Unlike Redim_Support_Nstages, this routine does not resize the stage parameter list.
            Try
                nDIV = CInt(MySP.SoilReinfStageParam(0).nDIV)
                DL = MySP.SoilReinfStageParam(0).DL
            Catch ex As Exception
                nDIV = 20
                DL = 0.5
                If MyI.UnitSystem > 1 Then DL = 0.25
            End Try

            MySP.SetSoilReinfElementsAllStages(nDIV, DL, N, True)

        End If
    End Sub

    ''' <summary>
    ''' Calls REDIM_Support_Parameters with the same N for each support in list order; an empty list
    ''' returns at once.
    ''' </summary>
    Public Sub REDIM_Support_Parameters(ByVal N As Integer, ByRef MySP As List(Of Support))

        If MySP.Count = 0 Then Exit Sub
        For j As Integer = 0 To MySP.Count - 1
            REDIM_Support_Parameters(N, MySP(j))
        Next
    End Sub

End Module
End Namespace
