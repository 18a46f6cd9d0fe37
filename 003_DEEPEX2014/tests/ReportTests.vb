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
End Class
