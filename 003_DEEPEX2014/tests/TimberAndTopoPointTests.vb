Imports System.Globalization
Imports System.Threading
Imports DEEPEX2014
Imports DEEPEX2014.MOD_TimberDesign
Imports DEEPEX2014.MOD_TopoPointReportGen

''' <summary>
''' AASHTO timber checks of rectangular members (lateral buckling moment, tension with biaxial
''' bending, the moment resistances kept for an overstressed section, and the optimizer's use of
''' the member's effective lengths), and topographic monitoring: the direction of a point connector
''' read back under another culture, the date range over several measurement sets, the symbols
''' given to sets styled at random, and the movement plan passing over a set not yet read by its date.
''' </summary>
Public Class TimberAndTopoPointTests

    ' Inches and kips, moments in kip-ft: lengths in ft times ConvLD give inches, section sizes in
    ' inches times ConvDX give ft.
    Private Shared Function KipFt() As MODprojectInfo.ProjectInformation
        Return New MODprojectInfo.ProjectInformation With {.UnitSystem = 1, .ConvLD = 12, .ConvFY = 1, .ConvDX = 1 / 12,
                                                           .RoundM = 3, .RoundF = 3, .RoundDX = 3, .RoundSX = 3}
    End Function

    <Fact>
    Public Sub RectangularBeamBucklingMomentIsBendingStrengthTimesStabilityFactor()
        ' Le 20 ft, d 12, b 2: RB = (240 x 12 / 2^2)^0.5 = 26.833, FbE = 0.76 x 1600 / 720 = 1.6889,
        ' A = FbE / fb = 1.1259, CL = (1 + A)/1.9 - [(1 + A)^2/3.61 - A/0.95]^0.5 = 0.86051,
        ' Mn = fb S CL / 12 = 1.5 x 48 x 0.86051 / 12 = 5.1630 kip-ft
        Dim MyI = KipFt()
        Dim T As New TimberPileSTRdesign
        Dim M As Double = T.AASHTO_MnB_Rect(New MyXML_Result, "xx", 48.0, 1.5, 12.0, 2.0, 20.0, 1600.0, MyI, 0.76)
        Assert.Equal(5.16305, M, 4)
    End Sub

    <Fact>
    Public Sub TensionRelievesBendingOfARectangularMember()
        ' Pu -20 kips, d 12 in (1 ft), Mux 5 with Mrx 10, Muy 0, Pr 100:
        ' ratio 1 = 20/100 + 5/10 = 0.7; ratio 2 = 5/10 - 20 x 1 / (6 x 10) = 0.167; 0.7 governs
        Dim MyI = KipFt()
        Dim T As New TimberPileSTRdesign
        Dim McapX, McapY As Double
        Dim r As Double = T.AASHTO_STR_CHECK_TENSION_RECT(12.0, 4.0, -20.0, 5.0, 0.0, 100.0, 10.0, 10.0, 5.0, 5.0, MyI, McapX, McapY, New MyXML_Result)
        Assert.Equal(0.7, r, 6)
    End Sub

    <Fact>
    Public Sub OverstressedRectangularMemberReportsItsSectionMomentResistances()
        ' 6 x 12 sawn, construction timber Fb 4.70 (1.6 x 2.94), LRFD phi 0.85, Cf 1: fb = 3.995;
        ' Mrx = 144 x 3.995 / 12 = 47.94 and Mry = 72 x 3.995 / 12 = 23.97 kip-ft, as the report says
        Dim MyI = KipFt()
        Dim Timber() As MOD_Materials.StructuralMaterial = Nothing
        MOD_Materials.DefaultTimberMaterials(Timber, 1)
        Dim TC As New TimberDesignCode
        TC.SetAASHTO_LRFD9th()
        Dim L As New BeamLoad With {.P = 10.0, .Mx = 100.0}
        Dim BC As New MOD_SteelBeams.Beam_Check
        Dim T As New TimberPileSTRdesign
        T.Analyze(New MyXML_Result, 12.0, 72.0, 10.0, L, BC, MyI, Timber(0), TC, 6.0, TimberPileSTRdesign.SectionType_RectSawn, 10.0, True, False)
        Assert.True(BC.StressCheck > 1.0)
        Assert.Equal(47.94, BC.MaX, 6)
        Assert.Equal(23.97, BC.MaY, 6)
    End Sub

    <Fact>
    Public Sub OptimizerChecksCandidatesOverTheMembersEffectiveLengths()
        ' 6 kips on a strut 20 ft long: a 4 x 4 buckles (FcE = 0.52 x 1200 x (1/3)^2 / 400 = 0.17 ksi),
        ' so the 12 x 12 is the lightest that passes
        Dim MyI = KipFt()
        Dim Timber() As MOD_Materials.StructuralMaterial = Nothing
        MOD_Materials.DefaultTimberMaterials(Timber, 1)
        Dim TC As New TimberDesignCode
        TC.SetAASHTO_LRFD9th()
        Dim T1 As New List(Of MOD_TimberSections.TimberSection) From {New MOD_TimberSections.TimberSection(4, 4), New MOD_TimberSections.TimberSection(12, 12)}
        Dim L As New BeamLoad With {.P = 6.0}
        Dim BC As New MOD_SteelBeams.Beam_Check With {.Lx = 20.0, .Ly = 20.0}
        Dim T As New TimberPileSTRdesign
        Dim i As Integer = T.Optimize(T1, T1(0), L, BC, MyI, TC, 1.0, "", False, True, True, Timber)
        Assert.Equal(1, i)
    End Sub

    <Fact>
    Public Sub ConnectorDirectionSavedUnderCommaCultureReadsBackUnderDotCulture()
        Dim o As New MOD_TopoPointConnector.TopoPointConnectorDS With {.DirectionType = 1, .Direction = 22.5}
        Dim sb As New System.Text.StringBuilder
        Dim before As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Using w = System.Xml.XmlWriter.Create(sb)
                o.WriteToXML(w, "0")
            End Using
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Dim doc As New System.Xml.XmlDocument
            doc.LoadXml(sb.ToString)
            Dim r As New MOD_TopoPointConnector.TopoPointConnectorDS
            MOD_TopoPointConnector.TopoPointConnectorDS.ReadXML(doc.DocumentElement.ChildNodes, r)
            Assert.Equal(22.5, r.Direction)
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    Private Shared Function TopoSet(ParamArray stamps() As String) As DeepEx2.Monitoring.TopoMeasurementSet
        Dim m As New DeepEx2.Monitoring.TopoMeasurementSet
        For Each s As String In stamps
            m.Points.Add(New ValriLix.Entities.sTopoPoint With {.Name = "P" & m.Points.Count, .TimeStamp = s})
        Next
        Return m
    End Function

    <Fact>
    Public Sub DateRangeSpansTheReadingsOfAllSets()
        ' the first set is read earliest and latest (a morning reading), the second in between
        Dim L As New List(Of DeepEx2.Monitoring.TopoMeasurementSet) From {
            TopoSet("01/02/2020 08:00:00", "01/20/2020 09:30:00"),
            TopoSet("01/05/2020 14:00:00", "01/15/2020 08:00:00")}
        Dim d1, d2 As Date
        TopoPointReportGenerator.GetMinMaxDates(L, d1, d2)
        Assert.Equal(New Date(2020, 1, 2, 8, 0, 0), d1)
        Assert.Equal(New Date(2020, 1, 20, 9, 30, 0), d2)
    End Sub

    <Fact>
    Public Sub MovementPlanSkipsASetWithNoReadingBeforeTheDate()
        ' the only reading is of 5 Jan 2020, so on 1 Jan 2020 the set adds no point
        Dim site As New MOD_InclinoViewer.Saite With {.GeneralInfo = New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}}
        Dim grp As New DeepEx2.Monitoring.TopoMonitoring
        grp.Measurements.Add(TopoSet("01/05/2020 14:00:00"))
        site.TopoMonitoringGroups.Add(grp)
        Assert.Empty(MOD_MovementPlan.MoveDataPoint.GenerateListFromSiteTopoMaxVals(site, New Date(2020, 1, 1), 4))
    End Sub

    <Fact>
    Public Sub RandomStylesGiveSetsDifferentSymbols()
        Dim grp As New DeepEx2.Monitoring.TopoMonitoring
        For i As Integer = 1 To 30
            grp.Measurements.Add(New DeepEx2.Monitoring.TopoMeasurementSet)
        Next
        TopoPointReportGenerator.SetTopoStylesRandom(grp)
        Assert.All(grp.Measurements, Sub(m) Assert.InRange(m.MySymbol, 1, 9))
        Assert.True(grp.Measurements.Select(Function(m) m.MySymbol).Distinct.Count > 1)
    End Sub

End Class
