Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Fills the summary page's Ka/Kp tables of wall Windex: one row per stage and boring layer.
    ''' S holds the resisting side (Kp, the lower side), SS the driving side (Ka, the upper side),
    ''' each as the grids read them: column 0 the row header, then Layer, Drained-Undrained, Method
    ''' Description, Used Wall Delta (deg), Used Soil Friction (deg), Used c', Used Su, Used KaH,
    ''' Used KpH and Notes. The values are PARATIE_SetLayerKpKaForStage's for the stage's soil code;
    ''' each row's code text also goes to the scratch writer SWK.
    ''' </summary>
    Public Sub GenerateStageAngleKaKpAssumptionsTable(ByRef S(,) As String, ByRef SS(,) As String, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                      ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyB As MOD_BoringClass.Boring, ByRef MyWres As MOD_WallResults.WallResults,
                                                      ByRef GWT As MODwater.GroundWater, ByVal UseCustomLineMode As Boolean, ByRef MySoils As List(Of MODsoils.Soil),
                                                      ByVal SoilCodeIndex1 As Integer, ByVal Windex As Integer, ByVal DS_Index As Integer,
                                                      ByRef SWK As ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim NL As Integer = MyB.Nlayers()
        Dim nRows As Integer = Math.Max(ST.Count * NL, 1)
        ReDim S(10, nRows - 1), SS(10, nRows - 1)
        Dim MyW As MOD_WallTemplate.WallInstance = DS.Staging(Windex).MyWall
        Dim MyI As MODprojectInfo.ProjectInformation = DS.ProjectInfo
        Dim r As Integer = 0
        For MyN As Integer = 0 To ST.Count - 1
            Dim tempUserCode As New MOD_SoilCodes.General_SoilCode(0)
            DS.Return_TempUserCode(MyN, SoilCodeIndex1, tempUserCode)
            For iLayer As Integer = 1 To NL
                Dim IsClay, IsUndrained, WarnUp, WarnDown As Boolean
                Dim FRB, FRU, FRD, CEB, CEU, CED, SUbase, SUU, SUD, KPU, KPD, KAU, KAD, KPB, KAB, DFRD, DFRU As Double
                Dim cv(5), pk(5), FRcv(2), FRpk(2) As Double
                Dim sKpU, sKpD, sKaU, sKaD, sSu, sC, CodeS As String
                Dim UseStd As Boolean = tempUserCode.S(0).UseGlobalMultiplierInParatie
                Dim UseActual As Boolean = DS.UseActualKpEquationsInParatie
                Dim Conventional As Boolean = Not DS.UseSprings
                PARATIE_SetLayerKpKaForStage(MyN, MyB, iLayer, MySoils, ST(MyN), MyW, SoilCodeIndex1, MyI, tempUserCode, DS, GWT, IsClay, IsUndrained,
                                             FRB, FRU, FRD, CEB, CEU, CED, SUbase, SUU, SUD, KPU, KPD, KAU, KAD, KPB, KAB,
                                             sKpU, sKpD, sKaU, sKaD, sSu, sC, CodeS, UseStd, DFRD, DFRU, UseActual, Conventional, WarnUp, WarnDown, UseCustomLineMode,
                                             cv(0), cv(1), cv(2), cv(3), cv(4), cv(5), pk(0), pk(1), pk(2), pk(3), pk(4), pk(5),
                                             FRcv(0), FRcv(1), FRcv(2), FRpk(0), FRpk(1), FRpk(2), "", ST(MyN), Windex, MyWres, P3)
                Dim LayerName As String = iLayer.ToString()
                Dim iSoil As Integer = MyB.MyLayers(iLayer).LayerIndx
                If iSoil >= 0 And iSoil < MySoils.Count Then LayerName = iLayer & ": " & MySoils(iSoil).Name
                Dim DrainS As String = If(IsClay And IsUndrained, "Undrained", "Drained")
                ' Resisting (lower) side: Kp governs; driving (upper) side: Ka governs.
                FillKaKpRow(S, r, MyN, LayerName, DrainS, sKpD, DFRD, FRD, CED, SUD, KAD, KPD, CodeS)
                FillKaKpRow(SS, r, MyN, LayerName, DrainS, sKaU, DFRU, FRU, CEU, SUU, KAU, KPU, CodeS)
                If SWK IsNot Nothing AndAlso CodeS <> "" Then SWK.WriteMSG("Stage " & MyN & ", layer " & LayerName & ": " & CodeS)
                r += 1
            Next
        Next
    End Sub

    Private Sub FillKaKpRow(ByRef T(,) As String, ByVal r As Integer, ByVal MyN As Integer, ByVal LayerName As String, ByVal DrainS As String, ByVal Method As String,
                            ByVal Delta As Double, ByVal FR As Double, ByVal c As Double, ByVal Su As Double, ByVal Ka As Double, ByVal Kp As Double, ByVal Notes As String)
        T(0, r) = "Stage " & MyN
        T(1, r) = LayerName
        T(2, r) = DrainS
        T(3, r) = Method
        T(4, r) = Math.Round(Delta, 2).ToString()
        T(5, r) = Math.Round(FR, 2).ToString()
        T(6, r) = Math.Round(c, 2).ToString()
        T(7, r) = Math.Round(Su, 2).ToString()
        T(8, r) = Math.Round(Ka, 3).ToString()
        T(9, r) = Math.Round(Kp, 3).ToString()
        T(10, r) = Notes
    End Sub
End Module
End Namespace
