Imports System.IO
Imports DEEPEX2014
Imports DEEPEX2014.MOD_InclinoViewer
Imports DEEPEX2014.MOD_TiltMeter

''' <summary>
''' Report builders of the monitoring and pile reports: the section is built from the site or pile
''' it is given, and a raw reading file is let go once it has been printed.
''' </summary>
Public Class MonitoringReportTests

    Public Sub New()
        If MySite Is Nothing Then MySite = New Saite()
    End Sub

    ''' <summary>The exported document's text.</summary>
    Private Shared Function Export(report As DevExpress.XtraReports.UI.XtraReport) As String
        Assert.NotNull(report)
        Dim file = Path.Combine(Path.GetTempPath(), "MonitoringReport" & Guid.NewGuid.ToString("N") & ".rtf")
        report.ExportToRtf(file)
        Dim rtf = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        Return rtf
    End Function

    <Fact>
    Public Sub PressureCellTableListsThePassedSitesCells()
        ' the site passed in has one pressure cell; the current site has none (the table was
        ' taken from the current site, so the section came out empty)
        Dim site As New Saite()
        Dim pc As New SensorCollection(False) With {.GeneralType = 4, .Name = "PC7"}
        pc.Sensors.Add(New SensorChannel With {.TYPE = 7, .Name = "P1"})
        site.Sensors.Add(pc)
        Dim old = MySite.Sensors
        MySite.Sensors = New List(Of SensorCollection)
        Try
            Dim rtf = Export(Reports.SubReport.InsertPressureCellTables(False, site))
            Assert.Contains("PC7", rtf)
        Finally
            MySite.Sensors = old
        End Try
    End Sub

    <Fact>
    Public Sub LateralSoilTableIsTitledWithThePileNotADesignSection()
        ' pile 2 of the wall: the caption called the pile index a design section
        Dim sp As New MOD_PILE_DEEPFND.Helical_Pile With {.Name = "P-A", .IsActive = {True}}
        Dim RES As New MOD_HelicalPileResults.HelicalPileResults
        ReDim RES.StressPoints(0)
        Dim rtf = Export(Reports.SubReport.StressPointsAlongPileLateral(sp, 2, 0, RES))
        Assert.Contains("along pile 2: P-A, stage 0", rtf)
        Assert.DoesNotContain("Design section", rtf)
    End Sub

    <Fact>
    Public Sub RawReadingFileIsFreeAfterItsReport()
        Dim f = Path.Combine(Path.GetTempPath(), "raw" & Guid.NewGuid.ToString("N") & ".txt")
        IO.File.WriteAllLines(f, {"depth A B", "0.5 12 -3"})
        Try
            Dim I As New Inclino With {.Name = "I-1"}
            I.Readings = {New Reading With {.MyDataFile = f}}
            Assert.NotNull(Reports.SubReport.InsertInclRawFile(I, 0, False))
            ' the file can be edited again: no handle of the report is left on it
            Using fs As New FileStream(f, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
        Finally
            FileSystem.FileClose(103)
            IO.File.Delete(f)
        End Try
    End Sub
End Class
