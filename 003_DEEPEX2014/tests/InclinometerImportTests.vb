Imports DEEPEX2014

''' <summary>
''' Inclinometer surveys read from a DUX raw file, one survey a file, as the inclinometer
''' database reads them.
''' </summary>
Public Class InclinometerImportTests

    Public Sub New()
        ' as opening SiteMaster does (a project read before may have left none)
        If MOD_InclinoViewer.MySite Is Nothing Then MOD_InclinoViewer.MySite = New MOD_InclinoViewer.Saite()
    End Sub

    ''' <summary>Reads the lines, joined by "|", into MyI, a survey a file.</summary>
    Private Shared Sub ReadDux(text As String, MyI As MOD_InclinoViewer.Inclino)
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, text.Replace("|", vbCrLf) & vbCrLf)
        MyI.DUX_FORMAT = 1
        Try
            MOD_ImportDUX.ImportDUX.ReadRawFile(path, MyI, False, False, True, -1)
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

    ' probe constant 20000, depth step 0.5, in metres
    Private Const Installation As String = "Installation, I1, 0.5, 100.0, 20.0, 0.500, 20.0, 0.5, 8000, 101, 50, 8099, 20000, Meters,"

    <Fact>
    Public Sub MetricDuxFileIsScaledInMetres()
        Dim MyI As New MOD_InclinoViewer.Inclino
        ReadDux(Installation & "|Survey,1,2013/10/17 10:20:11, 1,0,4,250|0.5, 1025, 993, 1340, 1307", MyI)
        ' (1025 - 993) / (20000 / 1000) / 2 x 0.5
        Assert.Equal(0.4, MyI.Readings(0).A0(0), 9)
    End Sub

    <Fact>
    Public Sub DuxSurveyKeepsItsDateWithSingleDigitMonthAndDay()
        Dim MyI As New MOD_InclinoViewer.Inclino
        ReadDux(Installation & "|Survey,3,2014/8/8 11:39:22, 1,0,4,250|0.5, 1025, 993, 1340, 1307", MyI)
        Assert.Equal(New Date(2014, 8, 8, 11, 39, 22), MyI.Readings(0).MyDate)
    End Sub

    <Fact>
    Public Sub DuxReadingWithoutBiasIsNotCorrectedByTheOneBefore()
        ' two readings already in the database; the first one carries a bias correction
        Dim MyI As New MOD_InclinoViewer.Inclino
        MyI.Readings = {New MOD_InclinoViewer.Reading, New MOD_InclinoViewer.Reading}
        MyI.Readings(0).UseBiasShiftCorrection = True
        MyI.Readings(0).BIAS_Acor = 40
        ReadDux(Installation & "|Survey,1,2013/10/17 10:20:11, 1,0,4,250|0.5, 1025, 993, 1340, 1307" &
                "|Survey,2,2013/10/18 10:20:11, 1,0,4,250|0.5, 1025, 993, 1340, 1307", MyI)
        Assert.Equal(0.9, MyI.Readings(0).A0(0), 9)
        Assert.Equal(0.4, MyI.Readings(1).A0(0), 9)
    End Sub

    <Fact>
    Public Sub SisgeoSurveyWithoutProbeConstantsTakesTheDefaultOne()
        ' neither the instrument nor the reading has a probe constant: 20000 is taken
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, "<inclinometric><test date=""2020-01-02T10:00:00"">" &
                             "<run type=""A1A3""><step depth=""0.5"" A=""100"" B=""-60""/></run>" &
                             "<run type=""A2A4""><step depth=""0.5"" A=""50"" B=""-30""/></run></test></inclinometric>")
        Dim MyI As New MOD_InclinoViewer.Inclino
        MyI.ProbeConstant = 0
        MyI.DepthStp = 0.5
        Dim R As New MOD_InclinoViewer.Reading
        Try
            MOD_ImportSISGEO.ImportSisgeoXML.ImportFromDatabase(MyI, path, False, R, False)
        Finally
            IO.File.Delete(path)
        End Try
        ' direction -1 x (100 + 60) / (20000 / 1000) / 2 x 0.5
        Assert.Equal(-2.0, R.A0(0), 9)
    End Sub
End Class
