Imports System.Threading.Tasks
Imports DEEPEX2014

''' <summary>
''' Slope stability stage settings and custom slip surfaces as they are kept with the stages, and
''' the slab bookkeeping around them: the stages at which a 3D slab is active, the slabs used by
''' the design sections, and the preferred slab reinforcement as it is saved and read back.
''' </summary>
Public Class SlopeStabilityTests

    <Fact>
    Public Sub DeletingAStageKeepsTheSettingsOfTheNextStage()
        ' Settings for stages 1, 2 and 3; stage 1 is deleted: its entry goes, stages 2 and 3
        ' become 1 and 2.
        Dim L As New List(Of MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions)
        For n = 1 To 3
            L.Add(New MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions With {.StageNumber = n})
        Next
        MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.DeleteStage(1, L)
        Assert.Equal({1, 2}, L.Select(Function(M) M.StageNumber).ToArray())
    End Sub

    <Fact>
    Public Sub ReadingCustomSurfacesReplacesThoseAStageAlreadyHolds()
        ' Stage 1 holds one surface (0,0)-(5,-3)-(10,0); the block written from it is read back
        ' into the same section: stage 1 holds that one surface again, not two.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        Dim SL As New ModBorings.SurfaceLine("Slip 1")
        SL.PT = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 5, .Y = -3}, New Dpoint With {.X = 10, .Y = 0}}
        SL.ResetPropertyNamesIndexST(0)
        DS.Staging(0).S(1).CustomSlopeSurface.Add(SL)
        Dim DIVS As String = vbTab, MyVER As Double = 12.5
        Dim e As String = MOD_SlopeStabl.CustomSlopeSurfacesToString(DS, DIVS, MyVER)
        Dim n As Integer = 0
        MOD_SlopeStabl.StringToCustumSlopeSurfaces(e, n, DS, DIVS, MyVER)
        Assert.Equal(1, DS.Staging(0).S(1).CustomSlopeSurface.Count)
        Assert.Equal(-3.0, DS.Staging(0).S(1).CustomSlopeSurface(0).PT(1).Y, 9)
    End Sub

    <Fact>
    Public Sub FirstActiveStageOfASlabNeverActiveIsMinusOneBeyondItsStoredStages()
        ' Active at neither of its two stored stages, asked up to stage 5: no active stage, -1,
        ' and the search ends.
        Dim S As New MOD_Slabs3D.Slab3D
        S.IsActive = {False, False}
        Dim search = Task.Run(Function() S.GetFirstActiveStage(5))
        Assert.True(search.Wait(10000), "the search does not end")
        Assert.Equal(-1, search.Result)
    End Sub

    <Fact>
    Public Sub UsedSlabsLeaveOutASupportWithNoSlab()
        ' Two slab supports (type 3), one on slab 2 and one with no slab (-1): only slab 2 is used.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Supports.Add(New MOD_Supports.Support With {.Type = 3, .Index = 2})
        DS.Supports.Add(New MOD_Supports.Support With {.Type = 3, .Index = -1})
        Dim Iused() As Integer = Nothing
        Assert.True(MOD_Slabs.UsedSlabsInAllDesignSections({DS}, Iused))
        Assert.Equal({2}, Iused)
    End Sub

    <Fact>
    Public Sub PreferredSlabReinforcementKeepsItsPileCapSettingsThroughSaveAndOpen()
        ' Written with UseSameOnAll False, pile cap strip mode 2 and user width 1.5, then read into
        ' fresh settings: the same three values come back.
        Dim P As New MOD_SlabStrip.SlabPreferredReinforcementSets
        P.UseSameOnAll = False : P.PileCapStripMode = 2 : P.PileCapWidthUser = 1.5
        Dim sb As New System.Text.StringBuilder
        Using w = System.Xml.XmlWriter.Create(sb)
            P.WriteToXML(w, "0")
        End Using
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(sb.ToString())
        Dim Q As New MOD_SlabStrip.SlabPreferredReinforcementSets
        Q.UseSameOnAll = True
        Q.ReadXML(doc.DocumentElement.ChildNodes)
        Assert.False(Q.UseSameOnAll)
        Assert.Equal(2, Q.PileCapStripMode)
        Assert.Equal(1.5, Q.PileCapWidthUser, 9)
    End Sub
End Class
