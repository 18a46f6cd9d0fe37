Imports DEEPEX2014

''' <summary>
''' The text results file as the program writes and reads it back (open VB file numbers), the
''' report list kept in the project text, and the dates of an imported rain record.
''' </summary>
Public Class ResultsFileTests

    ' VB file numbers belong to the assembly that opens them: the file opened here is handed to
    ' the program's assembly, whose code then prints to or reads from the same number.
    Private Shared Sub WithFile(path As String, mode As OpenMode, work As Action(Of Integer))
        Dim BF = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static
        Dim PD = GetType(CompilerServices.ProjectData).GetMethod("GetProjectData", BF).Invoke(Nothing, Nothing)
        Dim GetData = PD.GetType.GetMethod("GetAssemblyData", BF)
        Dim Mine = GetData.Invoke(PD, {GetType(ResultsFileTests).Assembly})
        Dim Prog = GetData.Invoke(PD, {GetType(MOD_ResultsFile.ResultsFile).Assembly})
        Dim SetChannel = Mine.GetType.GetMethod("SetChannelObj", BF)
        Dim nf As Integer = FreeFile()
        FileOpen(nf, path, mode)
        SetChannel.Invoke(Prog, {nf, Mine.GetType.GetMethod("GetChannelObj", BF).Invoke(Mine, {nf})})
        Try
            work(nf)
        Finally
            SetChannel.Invoke(Prog, {nf, Nothing})
            FileClose(nf)
        End Try
    End Sub

    <Fact>
    Public Sub NailTensionOfASlidingSurfaceComesBackFromTheFile()
        ' One nail whose tension is 12.5, written and read back: the tension read is 12.5.
        Dim S As New MOD_SlopeStabl.SlidingSurface
        ReDim S.Slices(-1)
        S.SoilNailMassLine = New ModBorings.SurfaceLine
        S.NailForces = {3.0} : S.NailXint = {1.0} : S.NailZint = {2.0} : S.NailIint = {0.0}
        Dim TC(0, 0) As Double
        TC(0, 0) = 4.0
        S.NailTC = TC
        S.NailT = {12.5}
        Dim path As String = IO.Path.GetTempFileName()
        Dim RF As New MOD_ResultsFile.ResultsFile
        Dim F As New MOD_SlopeStabl.SlidingSurface
        Try
            WithFile(path, OpenMode.Output, Sub(nf) RF.WriteSlidingSurface(S, 30.0, vbTab, nf))
            WithFile(path, OpenMode.Input, Sub(nf) RF.ReadSlidingSurface(F, 0, "", 30.0, vbTab, nf))
        Finally
            IO.File.Delete(path)
        End Try
        Assert.Equal(12.5, F.NailT(0), 9)
    End Sub

    <Fact>
    Public Sub WallElementWithoutResultsStillWritesItsHeader()
        ' An element whose result arrays were never made: the reader expects the line "-1<tab>-1".
        Dim path As String = IO.Path.GetTempFileName()
        Dim RF As New MOD_ResultsFile.ResultsFile
        Try
            WithFile(path, OpenMode.Output, Sub(nf) RF.WriteWallElementResults(New MOD_WallElements.WallElement, "", 30.0, vbTab, Nothing, 0, nf, New MODprojectInfo.ProjectInformation))
            Assert.Equal({"-1" & vbTab & "-1"}, IO.File.ReadAllLines(path))
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub WallWithoutResultsStillWritesItsHeader()
        ' A wall whose result table was never made: the reader expects the line "-1<tab>-1".
        Dim path As String = IO.Path.GetTempFileName()
        Dim RF As New MOD_ResultsFile.ResultsFile
        Try
            WithFile(path, OpenMode.Output, Sub(nf) RF.WriteWallResults(New MOD_WallResults.WallResults, "", 30.0, vbTab, Nothing, 0, nf, 0, Nothing, Nothing))
            Assert.Equal({"-1" & vbTab & "-1"}, IO.File.ReadAllLines(path))
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub ProjectWithoutSlabSectionsWritesNoSlabEnvelope()
        ' No slab sections at all: the count line reads -1, so the reader takes none.
        Dim e As String = ""
        Call New MOD_ResultsFile.ResultsFile().WriteSlabSectionEnvelopes(Nothing, e, vbTab, 30.0)
        Assert.Equal("-1", e.Split({vbCrLf}, StringSplitOptions.None)(1))
    End Sub

    <Fact>
    Public Sub LastGraphOfAReportKeepsItsTitle()
        ' The default report has three graphs; the third is titled "Lateral Wall Deflections".
        Dim PR() As MOD_Reports.PrintReport = Nothing
        MOD_Reports.SetDefaultPrintReports(PR)
        Dim e As String = ""
        MOD_Reports.PrintReport_ToString(PR(0), e, ",")
        Dim P As New MOD_Reports.PrintReport
        MOD_Reports.String_ToPrintReport(P, 0, e, ",")
        Assert.Equal("Lateral Wall Deflections", P.graph(2).Line1)
    End Sub

    <Fact>
    Public Sub RainRecordWithAFourDigitYearKeepsTheYear()
        ' "3/15/2020" at 10:30 is 15 March 2020, 10:30.
        Dim ok As Boolean
        Dim d = New MOD_RainRecords.RainFallRecord().TextAndTimeToDate("3/15/2020", "10:30", ok)
        Assert.True(ok)
        Assert.Equal(New Date(2020, 3, 15, 10, 30, 0), d)
    End Sub
End Class
