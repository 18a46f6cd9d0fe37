Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The design-section report as Report Manager's Preview and exports build it
''' (Reports.createReportFromTemplateSelDS with the default template), from File > New's project
''' after Calc All.
''' </summary>
Public Class ReportTests

    <Fact>
    Public Sub SoilTypesChapterReachesTheExportedDocument()
        Dim start As New FormHandlersTests()
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        ' the language a first start takes (its name picks the chapters' text files, *_ENG.txt)
        ModMain.CurrentLanguage = New MOD_Localization.Lang.Language With {.id = 0, .name = "English"}
        ModMain.MyProjectFilename = ""
        ' the project's soils: phi 33, total unit weight 125
        For Each soil In Project3D.Soils
            soil.FR = 33
            soil.gt = 125
        Next
        Dim DS = Project3D.DesignSections(0)
        DS.UseConventional = True
        DS.Staging(0).S(0).BaseWallIsActive = True
        ' Report Manager's Select All checks the design section
        DS.IncludeInReport = True
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "report" & Guid.NewGuid.ToString("N") & ".rtf")
        ' the report module's first use opens Report Manager, which looks for its strings beside the test runner
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(Project3D, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
            ' what Report Manager loads from the program's folder: its strings and the chapters' text files
            Dim manager = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(FRM_Reports)), FRM_Reports)
            manager.populateStrings(IO.Path.Combine(ModMain.ParentDirectory.TrimEnd("\"c), "Language", "EnglishReport.xml"))
            Reports.ReportContent.fileDir = ModMain.ParentDirectory & "Report\"

            Dim report = Reports.createReportFromTemplateSelDS(New ReportTemplate, False)
            report.ExportToRtf(file)
        Finally
            closer.Dispose()
        End Try
        Dim rtf = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        ' the soil types chapter (template code 6) with its caption, and the soil's row: name, unit weight, phi
        Assert.Contains("Soil types used in the project", rtf)
        Dim rows = rtf.Split(ControlChars.Lf).Select(Function(l) Regex.Matches(l, "\\intbl\{\\fs\d+ ([^}]*)\}\\cell").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray)
        Assert.Contains(rows, Function(r) r.Length > 4 AndAlso r(0) = Project3D.Soils(0).Name AndAlso r(1) = "125" AndAlso r(3) = "33")
    End Sub

    <Fact>
    Public Sub EmbedmentTableLabelsEachRowWithItsOwnStage()
        Dim start As New FormHandlersTests()
        ModMain.Enable_RT_Wall = True
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        ModMain.CurrentLanguage = New MOD_Localization.Lang.Language With {.id = 0, .name = "English"}
        ' the start's default project (a caisson quay wall: Initial, Operating, Low wave, Seismic)
        Dim a, b As Boolean, t1 As String = "", t2 As String = "", v As Double
        Assert.True(MOD_XML_Save.XML_DeepEX_Save.GetFromXMLfile(ModMain.ParentDirectory & "TXTdata\Default.QUAY", a, t1, t2, v, Project3D, b))
        Project3D.InitializeFromProject()
        ModMain.MyProjectFilename = ""
        Dim DS = Project3D.DesignSections(0)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "summary" & Guid.NewGuid.ToString("N") & ".rtf")
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(Project3D, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
            Dim manager = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(FRM_Reports)), FRM_Reports)
            manager.populateStrings(IO.Path.Combine(ModMain.ParentDirectory.TrimEnd("\"c), "Language", "EnglishReport.xml"))
            Reports.ReportContent.fileDir = ModMain.ParentDirectory & "Report\"
            ' the design section's summary chapter, as Report Manager's export builds it
            Reports.SubReport.summaryPage(New ReportTemplate, 0, False, True, False).ExportToRtf(file)
        Finally
            closer.Dispose()
        End Try
        Dim rtf = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        Dim rows = rtf.Split(ControlChars.Lf).Select(Function(l) Regex.Matches(l, "\\intbl\{\\fs\d+ ([^}]*)\}\\cell").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray).Where(Function(r) r.Length > 0).ToList
        ' the embedment table: a row per stage under its header, each labelled by its own stage over
        ' that stage's minimum toe FS
        Dim h = rows.FindIndex(Function(r) r.Length > 1 AndAlso r(1) = "Min. toe FS")
        For i = 0 To DS.GetNumberOfStages
            Dim ST = DS.Staging(0).S(i)
            Assert.Equal({i & ":" & ST.Name, CStr(Math.Round(ST.ToeFS, 3))}, rows(h + 1 + i).Take(2).ToArray)
        Next
    End Sub
End Class
