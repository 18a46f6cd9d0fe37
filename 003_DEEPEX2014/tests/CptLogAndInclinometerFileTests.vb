Imports DEEPEX2014

''' <summary>
''' A CPT log deleted from the middle of a list, load combination permutations of a section without
''' strip surcharges, an inclinometer moment fit saved and read back, and a Tecnopenta inclinometer
''' file imported, each run on the program's own code.
''' </summary>
Public Class CptLogAndInclinometerFileTests

    <Fact>
    Public Sub DeletingTheFirstCptLogShiftsTheNextLogsOwnConeFactor()
        ' three logs with nKT 10, 20 and 30, the first deleted: the shifted logs keep 20 and 30
        ' (they kept the slot's old 10 and 20)
        Dim C(2) As MOD_ImportCPT.CPTlog
        For i = 0 To 2
            C(i) = New MOD_ImportCPT.CPTlog(1) With {.Name = "CPT" & i, .nKT = 10 * (i + 1)}
        Next
        C(0).DeleteCPTlog(0, C)
        Assert.Equal({"CPT1", "CPT2"}, {C(0).Name, C(1).Name})
        Assert.Equal({20.0, 30.0}, {C(0).nKT, C(1).nKT})
    End Sub

    <Fact>
    Public Sub PermutationsOfTwoLineLoadsWithoutSurchargesAreFour()
        ' one section with two line loads and no strip surcharge: 2^2 permutations after the
        ' default LC(0) (a phantom surcharge made them 2^3)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.LineLoads.Add(New MOD_LineLoads.LineLoad)
        DS.LineLoads.Add(New MOD_LineLoads.LineLoad)
        MOD_3D_Project.Project3D.DesignSections = {DS}
        Dim LC() As MOD_LoadCombinations.LoadCombination = Nothing
        MOD_LoadCombinations.Generate_LoadCombinationPermutations(MOD_3D_Project.Project3D.DesignSections, 0, LC, 10, False)
        Assert.Equal(4, LC.GetUpperBound(0))
    End Sub

    <Fact>
    Public Sub MomentFitOnTheBAxisIsReadBackOnTheBAxis()
        ' a fit on cumulative B (101) with the square equation and 7 fitting points, written and
        ' read back: the same choices (they came back as 100, cubic and 5)
        Dim Fit As New MOD_InclinometerMomentConnector.InclinometerMomentResult With {.TYPE_INPUT_GRAPH = 101, .EquationFit = 1, .FittingPoints = 7}
        Dim sb As New Text.StringBuilder
        Using w = Xml.XmlWriter.Create(sb)
            Fit.WriteToXML(w, "0")
        End Using
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(sb.ToString)
        Dim Back As New MOD_InclinometerMomentConnector.InclinometerMomentResult
        Back.ReadXML(doc.DocumentElement.ChildNodes)
        Assert.Equal({101, 1, 7}, {Back.TYPE_INPUT_GRAPH, Back.EquationFit, Back.FittingPoints})
    End Sub

    <Fact>
    Public Sub TecnopentaReadingStartsAtTheFileFirstDepth()
        ' a Tecnopenta file (guide A-C) with rows at 50 and 100 cm: the reading holds 0.5 and 1 m
        ' (an all-zero depth point came first, then the two rows)
        Dim T As String = vbTab
        Dim path As String = TiltMeterTests.TempCsv("", "", "", "", "Depth" & T & "100", "Step" & T & "50", "Guide" & T & "Guida A-C",
                                     "Date" & T & "12" & T & "30" & T & "15" & T & "06" & T & "2020", "", "Depth",
                                     "50" & T & "0" & T & "120" & T & "40" & T & "-100" & T & "-30",
                                     "100" & T & "0" & T & "110" & T & "35" & T & "-90" & T & "-25")
        If MOD_InclinoViewer.MySite Is Nothing Then MOD_InclinoViewer.MySite = New MOD_InclinoViewer.Saite()
        Dim I As New MOD_InclinoViewer.Inclino With {.Brand = "Tecnopenta"}
        Dim R(0) As MOD_InclinoViewer.Reading
        Try
            I.ReadDataFromFile(R, {path}, "", False, I, False, Nothing, Nothing)
        Finally
            IO.File.Delete(path)
        End Try
        Assert.Equal({0.5, 1.0}, R(0).Z)
    End Sub

End Class
