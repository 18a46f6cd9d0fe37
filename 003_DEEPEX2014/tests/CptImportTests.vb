Imports DEEPEX2014

''' <summary>
''' CPT logs read from their text files as the CPT form reads them (an open VB file number), and
''' a CPT point's values copied into a soil layer.
''' </summary>
Public Class CptImportTests

    Private Shared Function Import(text As String, read As Action(Of MOD_ImportCPT.CPTlog, Integer, MODprojectInfo.ProjectInformation)) As MOD_ImportCPT.CPTlog
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, text.Replace("|", vbCrLf) & vbCrLf)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.UnitSystem = 2
        Dim cpt As New MOD_ImportCPT.CPTlog(2)
        Dim nf As Integer = FreeFile()
        FileOpen(nf, path, OpenMode.Input)
        ' VB file numbers belong to the assembly that opens them: the program's code reads the
        ' channel that the form opened, so the open file is handed over to the program's assembly
        Dim BF = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static
        Dim PD = GetType(CompilerServices.ProjectData).GetMethod("GetProjectData", BF).Invoke(Nothing, Nothing)
        Dim GetData = PD.GetType.GetMethod("GetAssemblyData", BF)
        Dim Mine = GetData.Invoke(PD, {GetType(CptImportTests).Assembly})
        Dim Prog = GetData.Invoke(PD, {GetType(MOD_ImportCPT.CPTlog).Assembly})
        Dim SetChannel = Mine.GetType.GetMethod("SetChannelObj", BF)
        SetChannel.Invoke(Prog, {nf, Mine.GetType.GetMethod("GetChannelObj", BF).Invoke(Mine, {nf})})
        Try
            read(cpt, nf, MyI)
        Finally
            SetChannel.Invoke(Prog, {nf, Nothing})
            FileClose(nf)
            IO.File.Delete(path)
        End Try
        Return cpt
    End Function

    <Fact>
    Public Sub GregRecordSampleStartsWhereThePreviousOneEnds()
        Dim cpt = Import("Drili_tcd|GregR 2.3|1.0,10,0.1,5|2.0,20,0.2,6|3.0,30,0.3,7",
                         Sub(c, nf, MyI) c.ImportGregDrillingRecord(nf, MyI))
        Assert.Equal({1.0, 2.0}, {cpt.Samples(1).StartDepth, cpt.Samples(2).StartDepth})
    End Sub

    <Fact>
    Public Sub TabFileColumnOfUnknownNameLeavesDepthsAlone()
        Dim cpt = Import("Depth" & vbTab & "qc" & vbTab & "Temp|m" & vbTab & "kPa" & vbTab & "C|1" & vbTab & "100" & vbTab & "20|2" & vbTab & "200" & vbTab & "21",
                         Sub(c, nf, MyI) c.ImportGeneralTab(nf, MyI))
        Assert.Equal({1.0, 2.0}, {cpt.Samples(0).EndDepth, cpt.Samples(1).EndDepth})
    End Sub

    <Fact>
    Public Sub GefFileWhoseLastShallowRowIsDroppedStillGetsItsQt()
        ' the last row, shallow with a negative qc, is dropped; the two rows before it stay
        Dim cpt = Import("#COLUMNINFO= 1, m, penetration length, 1|#COLUMNINFO= 2, kPa, qc, 2|#COLUMNINFO= 3, kPa, fs, 3|#COLUMNINFO= 4, kPa, u2, 4|0.1 200 5 1|0.2 300 6 2|0.3 -1 0 3",
                         Sub(c, nf, MyI) c.ImportGEFDrillingRecord(nf, MyI))
        Assert.Equal(1, cpt.Samples.GetUpperBound(0))
        Assert.Equal(0.2, cpt.Test_Depth, 9)
        Assert.Equal(306.0, cpt.Samples(1).MyData.qt, 9)
    End Sub

    <Fact>
    Public Sub AscFileWithAShortGroundwaterLineIsRead()
        ' "GW During Test" with a two-digit depth at the line's end; fixed columns set by the
        ' line under the units line
        Dim cpt = Import("GW During Test: 12| Depth  qc|m MPa x x x x kPa x|aaaa bbbb cccc dddd eeee ffff gggg hhhh|" &
                         "0.50  5.00 0.00 0.00 0.00 0.00 10.0 2.00|1.00  6.00 0.00 0.00 0.00 0.00 11.0 2.00",
                         Sub(c, nf, MyI) c.ImportAcsDrillingRecord(nf, MyI))
        Assert.Equal(12.0, cpt.WaterDepth)
        Assert.Equal(1.0, cpt.Samples(1).EndDepth)
    End Sub

    <Fact>
    Public Sub SoilLayerFromACptPointGetsItsPeakFrictionAngle()
        Dim P As New MOD_ImportCPT.CPTlogPoint
        P.MeanPhi = 33
        P.SBTn = 6
        Dim SL As New MODsoils.Soil
        SL.FRpeak = 20
        P.AdjustSoilProp(SL, New MODprojectInfo.ProjectInformation)
        Assert.Equal(33.0, SL.FRpeak)
    End Sub
End Class
