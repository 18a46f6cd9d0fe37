Imports DEEPEX2014
Imports DEEPEX2014.MOD_UtilityDamageClassification

''' <summary>
''' Tunnel sections and instances (flat-roofed horseshoe, circular section with an initial lining,
''' tunnel data saved and opened under different decimal separators, the stiffness stage that
''' applies), the project's undo and redo, unit converters between systems, the modified Van
''' Genuchten retention curve, utility damage and cost profiles, vertical profiles, and the tags of
''' new geotechnical sections.
''' </summary>
Public Class TunnelAndUtilityTests

    <Fact>
    Public Sub HorseshoeWithAFlatRoofGetsAFiniteOutline()
        ' 6 wide, 4 high, no dome rise: the roof is the straight line at H = 4
        Dim o As New TunnelSection(False) With {.SHAPE_TYPE = TunnelSection.SHAPE_HORSESHOE, .b = 6, .H = 4, .r = 0}
        MOD_Tunnels.updategenericsection(o)
        Dim outlines = {o.GenericSection.ControlableSegmentsEx(0).actualsegment.n, o.GenericSection.Areas(0).n}
        For Each outline In outlines
            For Each n In outline
                Assert.False(Double.IsNaN(n.x) Or Double.IsNaN(n.y) Or Double.IsInfinity(n.x) Or Double.IsInfinity(n.y))
                Assert.InRange(n.y, 0, 4)
            Next
        Next
    End Sub

    <Fact>
    Public Sub CircularSectionWithAnInitialLiningIsOneSegmentCarryingBothLinings()
        Dim o As New TunnelSection(False) With {.SHAPE_TYPE = TunnelSection.SHAPE_CIRCULAR, .r = 3, .HAS_INITIAL_PROP = True,
                                                 .LiningId_Initial = 0, .LiningId_final = 1}
        o.UpdateCircularAnalysisSection(o)
        Assert.Equal(1, o.GenericSection.ControlableSegmentsEx.Count)
        Assert.Equal(2, o.GenericSection.ControlableSegmentsEx(0).linings.Count)
    End Sub

    <Fact>
    Public Sub TunnelSavedWithDecimalCommasOpensWithDecimalPoints()
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Dim t As New TunnelInstance With {.x = 12.5, .z = -3.25, .Rinter = 0.75, .GasketRelaxationPercent = 37.5}
            Dim sb As New Text.StringBuilder
            Dim w = Xml.XmlWriter.Create(sb)
            t.WriteToXML(w, "0")
            w.Close()

            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(sb.ToString)
            Dim r As New TunnelInstance
            r.ReadXML(doc.DocumentElement.ChildNodes)
            Assert.Equal(12.5, r.x)
            Assert.Equal(-3.25, r.z)
            Assert.Equal(0.75, r.Rinter)
            Assert.Equal(37.5, r.GasketRelaxationPercent)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub LatestStiffnessStageAppliesWhateverTheListOrder()
        Dim t As New TunnelInstance
        t.StiffnessParam.Add(New TunnelInstanceStageProperties With {.MyN = 3})
        t.StiffnessParam.Add(New TunnelInstanceStageProperties With {.MyN = 1})
        Assert.Equal(3, t.ReturnApplicableStiffnessStageProp(5).MyN)
        Assert.Equal(1, t.ReturnApplicableStiffnessStageProp(2).MyN)
    End Sub

    Private Shared Sub SetSections(P3 As Project3D_Deep, n As Integer)
        P3.GeoSections.Clear()
        For i = 1 To n
            P3.GeoSections.Add(New MOD_CrossSectionPlan.CrossSectionPlan("") With {.Name = "S" & i})
        Next
    End Sub

    <Fact>
    Public Sub UndoAndRedoStepThroughEachSavedState()
        ' Cross sections 1, then 2, each saved before the next is added; 3 are shown
        Dim P3 As New Project3D_Deep
        Dim u As New MOD_UNDO.DeepEXUndoRedo
        SetSections(P3, 1)
        u.BackUpProject(P3, 8, Nothing)
        SetSections(P3, 2)
        u.BackUpProject(P3, 8, Nothing)
        SetSections(P3, 3)

        u.RestoreFromPreviousLevel(P3)
        Assert.Equal(2, P3.GeoSections.Count)
        u.RestoreFromNextLevel(P3)
        Assert.Equal(3, P3.GeoSections.Count)
        u.RestoreFromPreviousLevel(P3)
        Assert.Equal(2, P3.GeoSections.Count)
        u.RestoreFromPreviousLevel(P3)
        Assert.Equal(1, P3.GeoSections.Count)
        u.RestoreFromNextLevel(P3)
        Assert.Equal(2, P3.GeoSections.Count)
    End Sub

    <Fact>
    Public Sub ConverterBetweenSystemsScalesBarDiametersAndConcreteStrength()
        SetNewUnitConversions(UnitConvert)
        ' English to SI: an inch bar diameter is 25.4 mm
        Assert.Equal(25.4, DetermineUnitConvertor(1, 2).Dmm, 9)
        ' kilonewtons to kilopascals: strength converts like the modulus
        Dim k = DetermineUnitConvertor(4, 5)
        Assert.Equal(k.E, k.fc, 12)
    End Sub

    <Fact>
    Public Sub ModifiedVanGenuchtenSuctionFallsAsSaturationRises()
        ' transition at Se 0.85
        Dim u As New MOD_UnsaturatedParameters.UnsatParameters With {
            .SWCCModel = MOD_UnsaturatedParameters.UnsatParameters.SWCC_ModifiedVanGenuchten,
            .VG_Alpha = 2, .VG_n = 2, .VG_m = 0.5, .Sres = 0, .Ss = 1}
        Dim below = u.CalculateSuctionForSaturation(0.8)
        Dim atTransition = u.CalculateSuctionForSaturation(0.85)
        Dim above = u.CalculateSuctionForSaturation(0.95)
        Assert.True(below > atTransition)
        Assert.True(above < atTransition)
    End Sub

    <Fact>
    Public Sub SewerCostsInSiAreKeyedByProjectDiameterAndDepth()
        SetNewUnitConversions(UnitConvert)
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.UnitSystem = 2
        Dim c As New UtilityDamageCost(False)
        c.SetDefaultSewerLine(MyI)
        ' the 6 in size point sits at 15.24 cm, the 4 ft excavation point at 1.219 m
        Assert.Equal(15.24, c.SizeCosts(1).X, 3)
        Assert.Equal(1.219, c.ExcavationCost(1).X, 3)
    End Sub

    <Fact>
    Public Sub IncreasingADamageSetRaisesItsCompressiveLimit()
        Dim s As New UtilityDamageProfileSet
        s.CompressiveStrainLimits.ValMax = 0.002
        s.IncreasePercentOfOtherSet(New UtilityDamageProfileSet)
        Assert.Equal(0.003, s.CompressiveStrainLimits.ValMax, 12)
    End Sub

    <Fact>
    Public Sub VerticalProfileEndsMeetTheNextSegmentAndSpanTheLastStation()
        ' the first segment ends where the second starts: ground 12, depth 4, so elevation 8
        Dim a As New VerticalAlignmentLine With {.TYPE_Z = VerticalAlignmentLine.TYPE_ELEV,
                                                 .END_PT_DEFINITION = VerticalAlignmentLine.END_PT_USE_NEXT_PT}
        a.PT1.STATION = 0 : a.PT1.POS.Z = 10 : a.PT2.STATION = 50
        Dim b As New VerticalAlignmentLine With {.TYPE_Z = VerticalAlignmentLine.TYPE_DEPTH,
                                                 .END_PT_DEFINITION = VerticalAlignmentLine.END_PT_USE_POINT}
        b.PT1.STATION = 50 : b.PT1.GroundEL = 12 : b.PT1.Depth = 4
        b.PT2.STATION = 120 : b.PT2.GroundEL = 12 : b.PT2.Depth = 5
        Dim col As New VerticalAlignmentCollection
        col.Segment.AddRange({a, b})
        VerticalAlignmentLine.SetLineElevations(col.Segment)
        Assert.Equal(8, a.PT2.POS.Z, 9)
        Assert.Equal("ST: 0 to 120", col.GetNamePos)
    End Sub

    <Fact>
    Public Sub EachNewGeotechSectionGetsItsOwnTag()
        ' two sections made one after the other, as the tunnel wizard and the plan's cross section
        ' make them: each is found again by its own tag (both were tagged "0", so the second tag
        ' found the first section)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        For Each n In {"A", "B"}
            P3.GeoSections.Add(New MOD_CrossSectionPlan.CrossSectionPlan(P3.GetNextGeoSectionTag()) With {.Name = n})
        Next
        Assert.Equal("GEOS_0", P3.GeoSections(0).Tag)
        Assert.Equal("B", MOD_CrossSectionPlan.CrossSectionPlan.GetFromTag(P3.GeoSections(1).Tag, P3.GeoSections).Name)
    End Sub

End Class
