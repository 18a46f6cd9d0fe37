' Sizes every output array to the boring's layer count and the stage count. It then walks stages
' in the outer loop and boring layers in the inner loop, handing each (layer, stage) slot to
' PARATIE_SetLayerKpKaForStage to fill. A stage's temporary soil code is fetched once from the
' design section and shared by all of that stage's layer calls. Clay and undrained flags come back
' through locals and are copied into IsCL and IsUND, while slope warnings are gathered into one
' text block that is written out only after both loops finish.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Fills, for one wall, every per-layer (1..Nlayers) and per-stage array that the change
    ''' commands read, by calling PARATIE_SetLayerKpKaForStage for each stage and boring layer
    ''' with the stage's soil code. Suffix B arrays hold the base value per layer, U the uphill
    ''' (driving) and D the downhill (resisting) side, indexed (layer, stage). The Su and c
    ''' descriptions (sSu, sC) are indexed (stage, layer), as the 10.a section reads them.
    ''' Comments receives the title and the slope warnings, each line prefixed by MySpaceS.
    ''' </summary>
    Public Sub PARATIE_SetKpKaFrCSuForAllStages(ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef ST As List(Of MOD_StageClass.Stage),
                                                ByRef MyWres As MOD_WallResults.WallResults, ByVal SoilCodeIndex1 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation,
                                                ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef GWT As MODwater.GroundWater,
                                                ByRef IsCL() As Boolean, ByRef IsUND(,) As Boolean, ByRef MyFRB() As Double, ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double,
                                                ByRef MyCB() As Double, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, ByRef MySUB() As Double, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double,
                                                ByRef MyKPU(,) As Double, ByRef MyKPD(,) As Double, ByRef MyKAU(,) As Double, ByRef MyKAD(,) As Double, ByRef MyKPB() As Double, ByRef MyKAB() As Double,
                                                ByRef sKpU(,) As String, ByRef sKpD(,) As String, ByRef sKaU(,) As String, ByRef sKaD(,) As String, ByRef sSu(,) As String, ByRef sC(,) As String, ByRef sCode(,) As String,
                                                ByRef MyDFRD(,) As Double, ByRef MyDFRU(,) As Double,
                                                ByRef UseActualEquationsB As Boolean, ByRef RunInConventionalModeB As Boolean, ByVal Title As String,
                                                ByRef WarnUp(,) As Boolean, ByRef WarnDown(,) As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseCustomCommandMode As Boolean, ByVal Windex As Integer,
                                                ByRef MyKPcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKAcvU(,) As Double, ByRef MyKAcvD(,) As Double, ByRef MyKPcvB() As Double, ByRef MyKAcvB() As Double,
                                                ByRef MyKpPKU(,) As Double, ByRef MyKpPKD(,) As Double, ByRef MyKaPKU(,) As Double, ByRef MyKaPKD(,) As Double, ByRef MyKpPKB() As Double, ByRef MyKaPKB() As Double,
                                                ByRef Comments As String, ByVal MySpaceS As String,
                                                ByRef MyFRcvB() As Double, ByRef MyFRcvU(,) As Double, ByRef MyFRcvD(,) As Double, ByRef MyFRpkB() As Double, ByRef MyFRpkU(,) As Double, ByRef MyFRpkD(,) As Double,
                                                ByRef DrivingSide() As Integer, ByRef MyXML() As MOD_XmlResults.MyXML_Result, ByRef DS_index As Integer,
                                                ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' Layers are numbered from 1, so each array gets NL+1 slots and the loop never writes slot
        ' 0.
        Dim NL As Integer = MyB.Nlayers()
        ' nS is the last stage index. With an empty stage list it is -1, the stage dimension gets
        ' no slots, the loop body never runs and Comments receives only the title line.
        Dim nS As Integer = ST.Count - 1
        ' ReDim without Preserve replaces whatever arrays the caller passed in, so every slot
        ' starts at 0, False or Nothing before the calls fill it.
        ReDim IsCL(NL), MyFRB(NL), MyCB(NL), MySUB(NL), MyKPB(NL), MyKAB(NL), MyKPcvB(NL), MyKAcvB(NL), MyKpPKB(NL), MyKaPKB(NL), MyFRcvB(NL), MyFRpkB(NL)
        ReDim IsUND(NL, nS), WarnUp(NL, nS), WarnDown(NL, nS)
        ReDim MyFRU(NL, nS), MyFRD(NL, nS), MyCU(NL, nS), MyCD(NL, nS), MySUU(NL, nS), MySUD(NL, nS)
        ReDim MyKPU(NL, nS), MyKPD(NL, nS), MyKAU(NL, nS), MyKAD(NL, nS), MyDFRD(NL, nS), MyDFRU(NL, nS)
        ReDim MyKPcvU(NL, nS), MyKPcvD(NL, nS), MyKAcvU(NL, nS), MyKAcvD(NL, nS), MyKpPKU(NL, nS), MyKpPKD(NL, nS), MyKaPKU(NL, nS), MyKaPKD(NL, nS)
        ReDim MyFRcvU(NL, nS), MyFRcvD(NL, nS), MyFRpkU(NL, nS), MyFRpkD(NL, nS)
        ReDim sKpU(NL, nS), sKpD(NL, nS), sKaU(NL, nS), sKaD(NL, nS), sCode(NL, nS), sSu(nS, NL), sC(nS, NL)

        Dim S As String = MySpaceS & "* " & Title & vbCrLf
        For MyN As Integer = 0 To nS
            ' A new code object is made for each stage and filled by the design section for stage
            ' MyN and code SoilCodeIndex1, so one stage does not start from the previous stage's
            ' object.
            Dim tempUserCode As New MOD_SoilCodes.General_SoilCode(0)
            DS.Return_TempUserCode(MyN, SoilCodeIndex1, tempUserCode)
            ' Only the first entry S(0) decides UseStd, and that single flag is passed to every
            ' layer of the stage.
            Dim UseStd As Boolean = tempUserCode.S(0).UseGlobalMultiplierInParatie
            For L As Integer = 1 To NL
                Dim IsClay As Boolean = False
                Dim IsUndrained As Boolean = False
                ' With NL = 3 and three stages (nS = 2) this call runs nine times, handling stage
                ' 0 layers 1 to 3 first, then stage 1, then stage 2.
                PARATIE_SetLayerKpKaForStage(MyN, MyB, L, MySoils, ST(MyN), MyW, SoilCodeIndex1, MyI, tempUserCode, DS, GWT, IsClay, IsUndrained,
                                             MyFRB(L), MyFRU(L, MyN), MyFRD(L, MyN), MyCB(L), MyCU(L, MyN), MyCD(L, MyN), MySUB(L), MySUU(L, MyN), MySUD(L, MyN),
                                             MyKPU(L, MyN), MyKPD(L, MyN), MyKAU(L, MyN), MyKAD(L, MyN), MyKPB(L), MyKAB(L),
                                             sKpU(L, MyN), sKpD(L, MyN), sKaU(L, MyN), sKaD(L, MyN), sSu(MyN, L), sC(MyN, L), sCode(L, MyN), UseStd, MyDFRD(L, MyN), MyDFRU(L, MyN),
                                             UseActualEquationsB, RunInConventionalModeB, WarnUp(L, MyN), WarnDown(L, MyN), UseCustomLineMode,
                                             MyKPcvU(L, MyN), MyKPcvD(L, MyN), MyKAcvU(L, MyN), MyKAcvD(L, MyN), MyKPcvB(L), MyKAcvB(L),
                                             MyKpPKU(L, MyN), MyKpPKD(L, MyN), MyKaPKU(L, MyN), MyKaPKD(L, MyN), MyKpPKB(L), MyKaPKB(L),
                                             MyFRcvB(L), MyFRcvU(L, MyN), MyFRcvD(L, MyN), MyFRpkB(L), MyFRpkU(L, MyN), MyFRpkD(L, MyN),
                                             MySpaceS, ST(MyN), Windex, MyWres, P3)
                ' IsCL has no stage index, so each stage overwrites it and it ends with the last
                ' stage's value; IsUND keeps one value per stage.
                IsCL(L) = IsClay
                IsUND(L, MyN) = IsUndrained
                ' The stage number printed is the 0-based index MyN, giving lines such as "* Stage
                ' 0, layer 2: ...". Both the uphill and downhill warnings may be added for the
                ' same slot.
                If WarnUp(L, MyN) Then S &= MySpaceS & "* Stage " & MyN & ", layer " & L & ": uphill surface angle exceeds soil friction (WARNING: EQUATION MAY BE UNCONSERVATIVE)" & vbCrLf
                If WarnDown(L, MyN) Then S &= MySpaceS & "* Stage " & MyN & ", layer " & L & ": downhill surface angle exceeds soil friction (WARNING: EQUATION MAY BE UNCONSERVATIVE)" & vbCrLf
            Next
        Next
        ' &= keeps any text the caller already placed in Comments; the whole block is added once,
        ' after every stage and layer.
        Comments &= S
        ' The scratch writer is optional; when it is Nothing the text goes only to Comments.
        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(S)
    End Sub
End Module
End Namespace
