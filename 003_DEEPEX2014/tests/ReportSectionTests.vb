Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' Input sections of the design-section report (vehicles, moment loads, slope stability assumptions,
''' footings) as Report Manager's exports build them, on File > New's project, read back from the
''' exported document.
''' </summary>
Public Class ReportSectionTests

    ''' <summary>The program's start, and what Report Manager loads: its strings and the chapters' text files.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
        ModMain.CurrentLanguage = New MOD_Localization.Lang.Language With {.id = 0, .name = "English"}
        ModMain.MyProjectFilename = ""
        Dim manager = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(FRM_Reports)), FRM_Reports)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            manager.populateStrings(IO.Path.Combine(ModMain.ParentDirectory.TrimEnd("\"c), "Language", "EnglishReport.xml"))
        Finally
            closer.Dispose()
        End Try
        Reports.ReportContent.fileDir = ModMain.ParentDirectory & "Report\"
    End Sub

    ''' <summary>The exported document's text.</summary>
    Private Shared Function Export(build As Func(Of DevExpress.XtraReports.UI.XtraReport)) As String
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "section" & Guid.NewGuid.ToString("N") & ".rtf")
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Dim report = build()
            Assert.NotNull(report)
            report.ExportToRtf(file)
        Finally
            closer.Dispose()
        End Try
        Dim rtf = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        Return rtf
    End Function

    ''' <summary>The cells of each table row of the exported document.</summary>
    Private Shared Function Rows(rtf As String) As List(Of String())
        Return rtf.Split(ControlChars.Lf).Select(Function(l) Regex.Matches(l, "\\intbl\{\\fs\d+ ([^}]*)\}\\cell").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray).Where(Function(r) r.Length > 0).ToList
    End Function

    <Fact>
    Public Sub VehicleAxleTableShowsEachAxlesOffset()
        ' three axles 12 apart (0, 12, 24) carrying 10, 20 and 30
        Dim V As New MOD_Surcharges.Vehicle(3, 0, "Truck", 0, 0)
        V.AxleLoad = {10, 20, 30}
        Project3D.Vehicles = {V}
        Dim rows = ReportSectionTests.Rows(Export(Function() Reports.SubReport.vehicles()))
        Dim h = rows.FindIndex(Function(r) r.Length = 4 AndAlso r(0) = "Is tandem")
        Assert.True(h >= 0)
        ' under the header and unit rows: load and offset of each axle
        For i = 0 To 2
            Assert.Equal({CStr(V.AxleLoad(i)), CStr(V.AxleOffset(i))}, {rows(h + 2 + i)(1), rows(h + 2 + i)(3)})
        Next
    End Sub

    <Fact>
    Public Sub MomentLoadTableShowsEachStagesMoment()
        Dim DS = Project3D.DesignSections(0)
        Dim M As New MOD_PARATIE.MomentLoad With {.name = "M1", .IsActive = {True, True, True}, .M = {5, 7, 9}, .IsFavorable = {False, False, False}}
        DS.MomentLoads.Clear()
        DS.MomentLoads.Add(M)
        Dim rows = ReportSectionTests.Rows(Export(Function() Reports.SubReport.MomentLoadsRep(0)))
        Dim h = rows.FindIndex(Function(r) r.Length = 4 AndAlso r(0) = "Stage No" AndAlso r(2) = "M")
        Assert.True(h >= 0)
        For n = 0 To 2
            Assert.Equal({CStr(n), CStr(M.M(n))}, {rows(h + 2 + n)(0), rows(h + 2 + n)(2)})
        Next
    End Sub

    <Fact>
    Public Sub SlopeAssumptionsPrintTheVerticalGridAndPassiveAngle()
        ' SlopeSearch is a structure: set the section's own copy
        With Project3D.DesignSections(0).SlopeSR(0)
            .nX = 10 : .nY = 7
            .IncludeAct = True : .A_act = 45
            .IncludePas = True : .A_pas = 30
        End With
        Dim rtf = Export(Function() Reports.SubReport.slopeAssumptions(0))
        Assert.Contains("Points in X: 10", rtf)
        Assert.Contains("Points in Y: 7", rtf)
        Assert.Contains("Active wedge included, angle a = 45 deg", rtf)
        Assert.Contains("Passive wedge included, angle a = 30 deg", rtf)
    End Sub

    <Fact>
    Public Sub FootingGeometryKeepsFractionalYAndBy()
        Dim F As New MOD_Footings.Footing(False) With {.Name = "F1", .x = 2.5, .y = 0.4, .Bx = 3, .By = 1.6, .T = 1, .L = 2,
            .IsActive = {True}, .z = {0}, .TreatAsPointLoad = {False}, .AverageLoad = {False}, .P = {10}}
        Project3D.Footings.Clear()
        Project3D.Footings.Add(F)
        Dim rtf = Export(Function() Reports.SubReport.footings())
        Assert.Contains("y = 0.4 ", rtf)
        Assert.Contains("By = 1.6 ", rtf)
    End Sub
End Class
