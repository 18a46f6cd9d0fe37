Imports DEEPEX2014

''' <summary>
''' Supports and their parts: stage resizing and deletion, reading a support, strip surcharges
''' saved as text and cloned, and the default steel strands of an English-unit project.
''' </summary>
Public Class SupportElementTests

    Private Shared Function Strip() As MOD_StripSurcharges.Surcharge
        ' Two stages; point 1 at X 5 with Z2 -2, qZ2 10, qX2 3 in both
        Dim S As New MOD_StripSurcharges.Surcharge With {.Name = "S1", .X1 = 0, .X2 = 5}
        S.RedimStages(1)
        For i As Integer = 0 To 1
            S.Q(i).IsActive = True
            S.Q(i).Z1 = -1 : S.Q(i).Z2 = -2 : S.Q(i).qZ1 = 20 : S.Q(i).qZ2 = 10 : S.Q(i).qX2 = 3
        Next
        Return S
    End Function

    <Fact>
    Public Sub SurchargeSavedAsTextKeepsItsSecondPoint()
        ' Saving writes the point count; with 0 only point 0 was written and X2, Z2, qZ2, qX2 were lost
        Dim e As String = ""
        Strip().SurchargeToString(e, ";", 9.0, 1)
        Dim R As New MOD_StripSurcharges.Surcharge
        Dim n As Integer = R.StringToSurcharge(e, 0, ";", 9.0)
        Assert.Equal(e.Length, n)
        Assert.Equal(5.0, R.X2, 9)
        Assert.Equal(-2.0, R.Q(1).Z2, 9)
        Assert.Equal(10.0, R.Q(1).qZ2, 9)
        Assert.Equal(3.0, R.Q(1).qX2, 9)
    End Sub

    <Fact>
    Public Sub SurchargeTextOfVersion8174ReadsTheCutOffFlag()
        ' Version 8.174 writes the cut-off flag (from 8.172); the reader must read it too, or the
        ' returned position stops short of the record's end
        Dim S As MOD_StripSurcharges.Surcharge = Strip()
        S.CutOffAboveElevation = True
        Dim e As String = ""
        S.SurchargeToString(e, ";", 8.174, 1)
        Dim R As New MOD_StripSurcharges.Surcharge
        Assert.Equal(e.Length, R.StringToSurcharge(e, 0, ";", 8.174))
        Assert.True(R.CutOffAboveElevation)
    End Sub

    <Fact>
    Public Sub ClonedSurchargeKeepsItsSideAndCutOffSettings()
        Dim S As MOD_StripSurcharges.Surcharge = Strip()
        S.IsElastic = True : S.IsAtLeft = True : S.KeepBehindWall = True : S.XkeepBack = 2.5 : S.CutOffAboveElevation = True
        Dim C As MOD_StripSurcharges.Surcharge = S.Clone()
        Assert.True(C.IsElastic)
        Assert.True(C.IsAtLeft)
        Assert.True(C.KeepBehindWall)
        Assert.Equal(2.5, C.XkeepBack, 9)
        Assert.True(C.CutOffAboveElevation)
    End Sub

    <Fact>
    Public Sub DefaultStrandsOfAnEnglishProjectAreInInches()
        ' Unit system 1 is English (inches): 0.6 in stays 0.6 in (0.217 in2), and the 15.24 mm
        ' strand is 0.6 in as well, not 1.524 (cm)
        SetNewUnitConversions(UnitConvert)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim Inch As New MOD_Strands.SteelStrand
        Inch.SetStrandInch(0.6, MyI, 0.76748)
        Dim MM As New MOD_Strands.SteelStrand
        MM.SetStrandMM(15.24, MyI, 0.76748)
        For Each S As MOD_Strands.SteelStrand In {Inch, MM}
            Assert.Equal(0.6, S.R.D, 6)
            Assert.Equal(0.217, S.R.Ast, 3)
        Next
    End Sub

    <Fact>
    Public Sub DeletedStageMovesTheMseResultsDown()
        ' Stages 0 to 2 with MSE results 1, 2, 3: deleting stage 0 leaves 2, 3
        Dim SE As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SE, 2, 0)
        For i As Integer = 0 To 2
            SE.MSE_DirectFSsliding(i) = i + 1 : SE.MSE_Eccentricity(i) = i + 1
        Next
        SE.DeleteStage(0, 2)
        Assert.Equal({2.0, 3.0}, SE.MSE_DirectFSsliding)
        Assert.Equal({2.0, 3.0}, SE.MSE_Eccentricity)
    End Sub

    <Fact>
    Public Sub SupportResizedToMoreStagesTakesTheLastStagesCapacityText()
        ' Two stages resized to four: the structural capacity text of stage 3 can be written
        Dim SP As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SP, 1, 0)
        MOD_Supports.REDIM_Support_Parameters(3, SP)
        Assert.Equal(3, SP.CapSTRcalc.GetUpperBound(0))
    End Sub

    <Fact>
    Public Sub ReadSupportHasOneSoilReinforcementEntryPerStage()
        ' Four stages and no stored soil-reinforcement entries: reading pads the list to 4, not 5
        Dim SP As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SP, 3, 0)
        SP.SoilReinfStageParam.Clear()
        Dim D As New Xml.XmlDocument
        D.LoadXml("<Support/>")
        SP.ReadXML(D.DocumentElement.ChildNodes)
        Assert.Equal(4, SP.SoilReinfStageParam.Count)
    End Sub

    Private Shared Function Item(type As Integer, Vbot As Double, Paxial As Double, DZ As Double) As MOD_SupportElement.SupportElement
        Dim SE As New MOD_SupportElement.SupportElement With {.Type = type}
        SE.StageInput.Add(New MOD_SupportElement.SupportElementStageParameters With {.IsActive = True})
        ReDim SE.MyRes.StressPoints(0)
        ReDim SE.MyRes.StressPoints(0).PYpileRES(0)
        SE.MyRes.StressPoints(0).PYpileRES(0).VBOT_XX = Vbot
        SE.MyRes.StressPoints(0).PYpileRES(0).Paxial = Paxial
        SE.MyRes.StressPoints(0).PYpileRES(0).DZ = DZ
        Return SE
    End Function

    <Fact>
    Public Sub PlanShearScaleIsTheLargestSinglePileValue()
        ' Two vertical piles, each with bottom shear 5 and axial 8: 5 + 0.25 x 8 = 7 each, so the
        ' scale is 7 (not 9, with the axial term summed over the piles)
        Dim G As New MOD_SupportElementGroup.SupportElementGroup
        G.Items.Add(Item(4, 5, 8, 0))
        G.Items.Add(Item(4, 5, 8, 0))
        Dim L As New List(Of MOD_SupportElementGroup.SupportElementGroup) From {G}
        Assert.Equal(7.0, MOD_SupportElementGroup.SupportElementGroup.ReturnPlanReactScaleGetVmax(0, L), 9)
    End Sub

    <Fact>
    Public Sub StagePileSettlementCountsOnlyPiles()
        ' A pile settling 1 and another item (type 1) settling 5: the stage's pile maximum is 1
        Dim G As New MOD_SupportElementGroup.SupportElementGroup
        G.Items.Add(Item(4, 0, 0, 1))
        G.Items.Add(Item(1, 0, 0, 5))
        Assert.Equal(1.0, G.GetMaxPileDZ(0), 9)
    End Sub

    <Fact>
    Public Sub SupportListWritesEachSupportWithItsOwnId()
        ' Two supports written as a list get IDs 0 and 1 (not -1 for both)
        Dim L As New List(Of MOD_Supports.Support)
        For i As Integer = 0 To 1
            Dim SP As New MOD_Supports.Support
            MOD_Supports.Redim_Support_Nstages(SP, 1, 0)
            L.Add(SP)
        Next
        Dim sb As New Text.StringBuilder
        Using w As Xml.XmlWriter = Xml.XmlWriter.Create(sb)
            MOD_Supports.Support.WriteXMLlist(w, L, "Supports")
        End Using
        Dim D As New Xml.XmlDocument
        D.LoadXml(sb.ToString())
        Dim ids As New List(Of String)
        For Each n As Xml.XmlNode In D.DocumentElement.ChildNodes
            ids.Add(n.Attributes("ID").Value)
        Next
        Assert.Equal({"0", "1"}, ids.ToArray())
    End Sub

    <Fact>
    Public Sub NegativeMomentOnASlabSupportTakesTheTopCapacities()
        ' File > New's project, its first slab as a support under a moment of -5 with an envelope
        ' factor of 1.5: the ultimate moment capacity is the top one and the allowable one is that
        ' over 1.5 (the ultimate one was the top one over 1.5, the allowable the bottom one)
        Dim DS = FEM2DAnalysisTests.NewProject("SlabSupport")
        Dim SP As MOD_Supports.Support = Nothing
        MOD_Supports.Redim_Support_Nstages(SP, 0, 0)
        SP.Type = 3 : SP.IsActive(0) = True : SP.M(0) = -5 : SP.FS_ULT(0) = 1
        Dim CC = MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex)
        ' the report's first use looks for its strings beside the test runner and says so
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            Call New MOD_Supports.Support_New().GenerateFiles_SlabSupportOneStage(DS, 0, Project3D.Concrete, Project3D.RebarSteel, CC, "", 0, "", 0, True, 1.5, New MOD_XmlResults.MyXML_Result, Project3D.Slabs, SP)
        Finally
            closer.Dispose()
        End Try
        Assert.True(SP.MxULTtop(0) < 0)
        Assert.Equal(SP.MxULTtop(0), SP.MxULT(0))
        Assert.Equal(SP.MxULTtop(0) / 1.5, SP.MxALL(0), 9)
    End Sub

End Class
