Imports DEEPEX2014

''' <summary>
''' A tunnel section placed with a vertical scale, a cut's template staging flags, a section's
''' lining centre line turned with it, and an anchor's end waler index pushed up when a waler is
''' inserted, each run on plain input through the program's own routines.
''' </summary>
Public Class TunnelSectionAndAnchorWalerTests

    <Fact>
    Public Sub PositionedSectionTakesTheVerticalScaleAndIndexesATopAtTheFirstPoint()
        ' outline (0,4), (-1,0), (1,0) placed at the origin with SCLX 1 and SCLY 2: the top goes to
        ' Z 8 and is point 0 (it stayed at Z 4 and iYMAX stayed -1)
        Dim P As New MOD_Tunnels.PerimeterLine
        P.pt.Add(New ModMain.Dpoint With {.X = 0, .Y = 4})
        P.pt.Add(New ModMain.Dpoint With {.X = -1, .Y = 0})
        P.pt.Add(New ModMain.Dpoint With {.X = 1, .Y = 0})
        Dim S As New MOD_Tunnels.PerimeterLine3D
        S.GenerateAndPosition(P, 0.0, New sNodeCl, New sNodeCl, 1.0, 2.0)
        Assert.Equal(8.0, S.PT(0).Z, 9)
        Assert.Equal(0, S.iYMAX)
    End Sub

    <Fact>
    Public Sub TemplateStagedCutGetsInternalPressureNotVolumeLoss()
        ' a cut active from the first stage: its excavation entry sets internal pressure (0) and
        ' no volume loss (it was volume loss at 0 % and no internal pressure)
        Dim m As New MOD_Tunnels.TunnelModelRegion
        m.ActivateForStage(0)
        Dim e As New MOD_Tunnels.ExtractionPerimeter
        Dim s As New MOD_Tunnels.SectionForExtraction
        s.SetActivationStagesForExtractionPerimeter(m, e, 0, 2, True)
        Assert.Equal(1, e.StageProperties.Count)
        Assert.True(e.StageProperties(0).UseInternalPressure)
        Assert.False(e.StageProperties(0).UseVolumeLoss)
    End Sub

    <Fact>
    Public Sub TurningASectionTurnsItsLiningCentreLine()
        ' outer from (0,0) to (10,0), centre line point at (5,0), turned to 90 degrees about the
        ' origin: the centre point stays halfway to the outer's far point (it stayed at (5,0))
        Dim s As New MOD_Tunnels.SectionForExtraction
        s.outer.PER.PT.Add(New MOD_RC_Slab.Node3D(0, 0, 0))
        s.outer.PER.PT.Add(New MOD_RC_Slab.Node3D(10, 0, 0))
        s.outer.PER.iXMin = 0
        s.outer.PER.iXMax = 1
        s.LiningCenterLine = New MOD_Tunnels.PerimeterLine3D
        s.LiningCenterLine.PT.Add(New MOD_RC_Slab.Node3D(5, 0, 0))
        s.RotateAndScaleToDirection(Math.PI / 2, 1.0, New MOD_RC_Slab.Node3D)
        Assert.Equal(10.0, Math.Abs(s.outer.PER.PT(1).Y), 6)
        Assert.Equal(s.outer.PER.PT(1).X / 2, s.LiningCenterLine.PT(0).X, 6)
        Assert.Equal(s.outer.PER.PT(1).Y / 2, s.LiningCenterLine.PT(0).Y, 6)
    End Sub

    <Fact>
    Public Sub InsertingAWalerPushesTheEndWalerOfAnAnchorStartingAtANode()
        ' anchor from a node to waler 3, a waler inserted after waler 2: the end waler becomes 4
        ' (it stayed 3, tested against the start flag)
        Dim a As New MOD_Anchors3D.Anchor3D
        a.ConnectedAtStartType = MOD_Anchors3D.Anchor3D.ConnectionType_NODE
        a.ConnectedAtEndType = MOD_Anchors3D.Anchor3D.ConnectionType_Wale
        a.WS_Index2 = 3
        Dim A3() As MOD_Anchors3D.Anchor3D = {a}
        Dim W As New MOD_WallPerimeters.WallPerimeter(False, Nothing)
        W.PushWaleAnchor3DSegmentIndexesUp(A3, 2)
        Assert.Equal(4, A3(0).WS_Index2)
    End Sub

End Class
