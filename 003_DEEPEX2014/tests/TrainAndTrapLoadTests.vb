Imports System.Drawing
Imports System.Reflection
Imports System.Xml
Imports DEEPEX2014

''' <summary>
''' Train track loads (the track layouts and their units, the stage factors of an embankment
''' track spread to its base in the FEM model), the factored combinations, unit change
''' and saved point of trapezoidal pile loads, the two-value pile result band kept for hit
''' testing, and the logarithmic triaxial envelope with a fixed cohesion.
''' </summary>
Public Class TrainAndTrapLoadTests

    <Fact>
    Public Sub SymmetricTrackLayoutKeepsTheEmbankmentWidthInProjectUnits()
        SetNewUnitConversions(UnitConvert)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        ' a 6 m wide crest, already in the project's units: laying out the tracks leaves it as it is
        Dim T As New MOD_TrainLoads.TrainTrackLoad With {.Embank_TopWidth = 6}
        T.SetTracksForNumberTracksSymmetrical(MyI, 2)
        Assert.Equal(6.0, T.Embank_TopWidth)
        Assert.Equal(2, T.Trains.Count)
    End Sub

    <Fact>
    Public Sub CtaDoubleTrackBuildsCtaTracksOnTheChosenEmbankment()
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim T As New MOD_TrainLoads.TrainTrackLoad
        T.SetCTADoubleTrackWithEmbankment(MyI, True)
        Assert.True(T.HasEmbankment)
        Assert.Equal({"CTA Crane", "CTA Normal"}, T.Trains.Select(Function(tr) tr.TrainDesignation).ToArray)
        Assert.Equal({2.86, 2.36}, T.Trains.Select(Function(tr) tr.F).ToArray)
    End Sub

    ''' <summary>File > New's project, as FEM2DAnalysisTests makes it, with a second stage.</summary>
    Private Shared Function NewProjectWithTwoStages() As MOD_DesignSectionClass.DesignSection
        Dim DS = FEM2DAnalysisTests.NewProject("Train")
        DS.AddStage(Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        Return DS
    End Function

    <Fact>
    Public Sub EmbankmentTrackLoadsTakeEachStagesLiveLoadFactorOnce()
        Dim DS = NewProjectWithTwoStages()
        ' one E80 track at x -30 on a 5 ft embankment, its load spread to the embankment's base
        Dim T As New MOD_TrainLoads.TrainTrackLoad
        T.SetDefaultSingleTrack(DS.ProjectInfo)
        T.x = -30
        T.EL = Y_SurfaceGeneral(0, T.x, DS, Project3D) + 5
        T.HasEmbankment = True
        T.EmbankTrain_DistributeToBase = True
        T.SetNumberOfStages(DS.GetNumberOfStages, False)
        T.ActivateFrom(0)
        ' one code per stage, with the live load factors given
        Dim strips = Function(FLV0 As Double, FLV1 As Double)
                         Dim codes As New List(Of MOD_SoilCodes.General_SoilCode)
                         For Each f In {FLV0, FLV1}
                             Dim c As New MOD_SoilCodes.General_SoilCode(0)
                             c.S(0).F_LV = f
                             c.S(0).F_LP = 3
                             codes.Add(c)
                         Next
                         Dim Loads As New List(Of Object)
                         MOD_TrainLoadCalculator.TrainLoadCalculator.CalculateTrainTrackStageLoadsFEM(Loads, T, DS, 1.0, Project3D, codes)
                         Return Loads
                     End Function
        Dim plain = strips(1, 1).Cast(Of DistributedLoadSoil).ToList, factored = strips(1.5, 2).Cast(Of DistributedLoadSoil).ToList
        Assert.Equal(2, factored.Count)
        ' stage 0 takes 1.5 and stage 1 takes 2.0, on both strips
        For k = 0 To 1
            For stg = 0 To 1
                Dim q As Double = plain(k).surc.Q(stg).qZ1
                Assert.True(q <> 0 AndAlso Not Double.IsNaN(q), "strip " & k & " stage " & stg & ": " & q)
                Assert.Equal(q * If(stg = 0, 1.5, 2.0), factored(k).surc.Q(stg).qZ1, 9)
            Next
        Next
        ' kept as line loads, the track's loads take the same factors
        T.EmbankTrain_DistributeToBase = False
        Dim plainL = strips(1, 1).Cast(Of PointLoadSoil).ToList, factoredL = strips(1.5, 2).Cast(Of PointLoadSoil).ToList
        Assert.NotEmpty(factoredL)
        For stg = 0 To 1
            Assert.True(plainL(0).load.Pz(stg) <> 0)
            Assert.Equal(plainL(0).load.Pz(stg) * If(stg = 0, 1.5, 2.0), factoredL(0).load.Pz(stg), 9)
        Next
    End Sub

    Private Shared Function TrapLoad(qxs As Double, qxf As Double, qzs As Double, qzf As Double) As MOD_TrapLoadGroup.BasicLoadTrap
        Dim L As New MOD_TrapLoadGroup.BasicLoadTrap(1)
        L.Type = MOD_SoilCodes.AASHTO_LOAD_DL
        L.Qxs(0) = qxs : L.Qxf(0) = qxf : L.Qzs(0) = qzs : L.Qzf(0) = qzf
        L.Li(0) = 0 : L.Lf(0) = 2
        L.IsActive(0) = True
        Return L
    End Function

    <Fact>
    Public Sub TrapezoidalLoadsKeepTheirSignAndTakeTheGoverningFactor()
        ' dead load factors 1.5 (unfavourable) and 1.0 (favourable)
        Dim S As New MOD_SoilCodes.SoilCodeCase
        S.UseExtendedAASHTOdefinitions = False
        S.F_LP = 1.5 : S.F_LPfavor = 1.0
        ' one load pushing in the negative x direction, 10 at both ends, and vertically a
        ' trapezoid from +10 to -10 whose resultant is zero
        Dim G As New MOD_TrapLoadGroup.TrapLoadGroup
        G.myLoads.Add(TrapLoad(-10, -10, 10, -10))
        G.Combinations.Add(G.myLoads(0).copyme)
        G.calculateLoadFactors(0, S, Nothing, Nothing)
        ' the negative load governs with 1.5 and still points the negative way
        Assert.Equal(-15.0, G.Combinations(0).Qxs(0), 6)
        Assert.Equal(-15.0, G.Combinations(0).Qxf(0), 6)
        ' the zero-resultant trapezoid keeps its intensities
        Assert.Equal(10.0, G.Combinations(0).Qzs(0), 6)
        Assert.Equal(-10.0, G.Combinations(0).Qzf(0), 6)
    End Sub

    <Fact>
    Public Sub TrapezoidalLoadIntensitiesConvertAsForcePerLength()
        Dim L As MOD_TrapLoadGroup.BasicLoadTrap = TrapLoad(10, 20, 30, 40)
        ' force times 4, length times 2: 10 force/length becomes 20
        L.ModifyUnits(New ModMain.UnitConversion With {.F = 4, .L = 2}, False)
        Assert.Equal({20.0, 40.0, 60.0, 80.0}, {L.Qxs(0), L.Qxf(0), L.Qzs(0), L.Qzf(0)})
        Assert.Equal(4.0, L.Lf(0))
    End Sub

    <Fact>
    Public Sub PointLoadYIsReadBack()
        Dim P As New MOD_TrapLoadGroup.BasicLoad With {.Name = "P1", .x = 1.25, .y = 3.5, .z = -2}
        Dim sb As New System.Text.StringBuilder
        Dim w As XmlWriter = XmlWriter.Create(sb)
        P.WriteToXML(w, "0")
        w.Close()
        Dim doc As New XmlDocument
        doc.LoadXml(sb.ToString)
        Dim R As New MOD_TrapLoadGroup.BasicLoad
        R.ReadFromXML(doc.DocumentElement)
        Assert.Equal({1.25, 3.5, -2.0}, {R.x, R.y, R.z})
    End Sub

    <Fact>
    Public Sub TwoValueRotatedGraphClosesItsBandAndTracksBothValues()
        ' a vertical pile with three points; top and bottom values at each point
        Dim MyG As New MODgraphs.GraphSetting
        MyG.ScaleX = 10 : MyG.ScaleY = 10 : MyG.Xmin = -5 : MyG.Ymax = 5
        Dim x1() As Double = {0, 0, 0}, z1() As Double = {0, -1, -2}
        Dim VALI() As Double = {1, 2, 3}, VALJ() As Double = {4, 5, 6}
        Dim TG As New MOD_TrackGraph.TrackGraph("Moment")
        Using grp As New Drawing2D.GraphicsPath
            TG.SetFromRotatedGraph(grp, x1, z1, MyG, 1, 0, 0, 0, 2, VALI, VALJ)
            ' the return side is drawn and the outline closed
            Dim types() As Byte = grp.PathTypes
            Assert.True((types(types.Length - 1) And CByte(Drawing2D.PathPointType.CloseSubpath)) <> 0)
        End Using
        ' every top and bottom value can be found under the mouse
        Assert.Equal({1.0, 4.0, 2.0, 5.0, 3.0, 6.0}, TG.TrackVal)
    End Sub

    <Fact>
    Public Sub LogEnvelopeWithFixedCohesionFromTheFirstTestAlone()
        Dim T As New List(Of MOD_Triaxial.TriaxialTest)
        T.Add(New MOD_Triaxial.TriaxialTest With {.pf = 100, .qf = 60, .Include_InStats = True})
        T.Add(New MOD_Triaxial.TriaxialTest With {.pf = 200, .qf = 110, .Include_InStats = False})
        Dim C_q, A_q As Double
        Dim ok = New MOD_TriaxialStrengthEstimation.TriaxialStrengthCalculator().EstimateFR_qp_Log(T, 10, C_q, A_q)
        Assert.True(ok)
        ' q = c + a ln(1 + p) through (p 0, q 10) and (p 100, q 60)
        Assert.Equal(50 / Math.Log(101), A_q, 9)
        Assert.Equal(10.0, C_q)
    End Sub

End Class
