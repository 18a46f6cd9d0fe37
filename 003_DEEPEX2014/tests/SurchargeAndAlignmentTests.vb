Imports System.Drawing
Imports DEEPEX2014
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_SubwayAlignment

''' <summary>
''' Subway alignments (arcs, polyline import, road following, angle checks), Su profiles read back
''' from XML, and 3D surcharges: point loads and vehicles read from the project text, vehicle
''' units, surcharge grid shading and the soil codes used for the grid stresses.
''' </summary>
Public Class SurchargeAndAlignmentTests

    <Fact>
    Public Sub ArcWhoseMidPointLiesNorthOfItsStartIsBuilt()
        ' start (0, 0), end (2, 2), mid (0, 2): the circle through them has centre (1, 1) and
        ' radius sqrt 2; start and mid share X, which divided by zero and gave no arc
        Dim pts As List(Of Node3D) = SubwayAlignment.ArcPoints(New Node3D(0, 0, 0), New Node3D(2, 2, 0), New Node3D(0, 2, 0), 1, 1)
        Assert.NotNull(pts)
        Assert.True(pts.Count > 2)
        For Each p As Node3D In pts
            Assert.Equal(Math.Sqrt(2), Math.Sqrt((p.X - 1) ^ 2 + (p.Y - 1) ^ 2), 6)
        Next
    End Sub

    <Fact>
    Public Sub PolylineVerticesWithoutBulgeBecomeLines()
        Dim s As New CalnotoCad.sPolylineType
        s.vertex.Add(New CalnotoCad.sPolylineVertexType(0, 0))
        s.vertex.Add(New CalnotoCad.sPolylineVertexType(100, 0) With {.bulge = 0.4})
        s.vertex.Add(New CalnotoCad.sPolylineVertexType(200, 100))
        s.vertex.Add(New CalnotoCad.sPolylineVertexType(300, 100))
        Dim A As New SubwayAlignment
        A.GenerateFromSpolyline(s)
        Assert.Equal({AlignmentNode.SHAPE_LINE, AlignmentNode.SHAPE_CURVE, AlignmentNode.SHAPE_LINE, AlignmentNode.SHAPE_LINE},
                     A.Points.Select(Function(p) p.Shape).ToArray)
    End Sub

    <Fact>
    Public Sub DirectionsEitherSideOfAFullTurnAreWithinTolerance()
        ' 0.05 and 2 pi - 0.05 differ by 0.1 rad across zero (not by 6.18)
        Assert.True(SubwayOptionNodes.AnglesWithinSelected(0.05, 2 * Math.PI - 0.05))
    End Sub

    Private Shared Function MajorRoad(ParamArray xy() As Double) As MOD_CadMapperRoads.Road
        Dim R As New MOD_CadMapperRoads.Road
        R.RoadType = R.RoadTypeMajor
        For i = 0 To xy.Length - 1 Step 2
            R.RoadPoints.Add(New MOD_NodeClass.NODE With {.X = xy(i), .Y = xy(i + 1)})
        Next
        Return R
    End Function

    Private Shared Function NextPoint(road As MOD_CadMapperRoads.Road, ByRef continueLoop As Boolean) As List(Of Node3D)
        Dim points As New List(Of Node3D) From {New Node3D(0, 0, 0)}
        Dim roads As New List(Of MOD_CadMapperRoads.Road) From {road}
        SubwayOptionNodes.getnextpoint(roads, points, New Node3D(1000, 50, 0), New List(Of Integer), New List(Of Integer),
                                       New List(Of Integer), New List(Of Integer), 0, New SubwayAlignment, continueLoop, False)
        Return points
    End Function

    <Fact>
    Public Sub RoadsAreFollowedToTheDestinationAndBackwards()
        ' from (0, 0) towards (1000, 50), along a road (0, 0) - (500, 0) - (1000, 0)
        Dim more As Boolean
        ' ending within 100 of the destination: the road's points are still taken, and the search ends
        Dim pts As List(Of Node3D) = NextPoint(MajorRoad(0, 0, 500, 0, 1000, 0), more)
        Assert.Equal({0.0, 500.0, 1000.0}, pts.Select(Function(p) p.X).ToArray)
        Assert.False(more)
        ' the same road stored from its far end: it is taken, in travel order, and its far end
        ' (its first stored point) reaching the destination ends the search too
        pts = NextPoint(MajorRoad(1000, 0, 500, 0, 0, 0), more)
        Assert.Equal({0.0, 500.0, 1000.0}, pts.Select(Function(p) p.X).ToArray)
        Assert.False(more)
    End Sub

    <Fact>
    Public Sub ALineBetweenTwoNodesRunsFromThePointNearestTheStartOfItsOwnAlignment()
        ' stations at x = 0, 1000, 2000 and 3000 on one road along y = 0; the point nearest the start
        ' was looked for on every alignment and its index used on the end's alignment: the line
        ' from -10 to 2500 began at 1000, the one from 1040 to 2040 read past the end's alignment
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.CadMapperRoads.Roads.Add(MajorRoad(Enumerable.Range(0, 19).SelectMany(Function(k) {-500.0 + 250 * k, 0.0}).ToArray))
        For Each x In {0.0, 1000.0, 2000.0, 3000.0}
            Dim C As New MOD_SubwayAlignmentOptimization.StationPositionCandidate
            C.ST.Add(New StationTemplate With {.PointOfRef = New Node3D(x, 0, 0), .width = 20, .Length = 100})
            C.PT_IN.Add(New Node3D(x - 50, 0, 0)) : C.PT_OUT.Add(New Node3D(x + 50, 0, 0))
            C.RoadRef.Add(New List(Of Integer) From {0})
            P3.SubwayOptimizer.StationOptions.Add(C)
        Next
        For Each se In {({-10.0, 2500.0}), ({1040.0, 2040.0})}
            SubwayOptionNodes.GenerateNodesForSubwayOptimizationOld(P3, New Node3D(se(0), 0, 0), New Node3D(se(1), 0, 0))
            Dim X = P3.SubwayLines.Last.Points.Select(Function(p) p.Point.X).ToList
            If X(0) <> se(0) Then X.Reverse()
            Assert.Equal({se(0), se(1)}, {X(0), X.Last})
            Assert.True(Math.Abs(X(1) - se(0)) <= 10, String.Join(" ", X))
        Next
    End Sub

    <Fact>
    Public Sub SuProfileTagsAreReadBack()
        Dim counter As Integer = MOD_SuProfile.SuProfile.CounterNextTag
        Try
            MOD_SuProfile.SuProfile.CounterNextTag = 0
            Dim P As New MOD_SuProfile.SuProfile(True) With {.Name = "clay"}
            Dim sb As New System.Text.StringBuilder
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(sb)
                MOD_SuProfile.SuProfile.WriteXMLlist(w, New List(Of MOD_SuProfile.SuProfile) From {P})
            End Using
            ' a new session reads the project
            MOD_SuProfile.SuProfile.CounterNextTag = 0
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(sb.ToString)
            Dim L As List(Of MOD_SuProfile.SuProfile) = Nothing
            MOD_SuProfile.SuProfile.ReadXMLlist(doc.DocumentElement.ChildNodes, L)
            Assert.Equal("SUPROFILE_1", L(0).TAG)
            Assert.Same(L(0), MOD_SuProfile.SuProfile.ReturnFromTag("SUPROFILE_1", L))
            ' a profile added after loading takes a tag of its own
            Assert.NotEqual("SUPROFILE_1", New MOD_SuProfile.SuProfile(True).TAG)
        Finally
            MOD_SuProfile.SuProfile.CounterNextTag = counter
        End Try
    End Sub

    <Fact>
    Public Sub NoPointLoadsLeavesTheReaderAtTheNextSection()
        Dim U() As MOD_Surcharges.PointLoad = Nothing
        Dim e As String = MOD_Surcharges.PointLoads_ToString(U, ";") & "NEXT" & vbCrLf
        Dim n As Integer = 0
        MOD_Surcharges.PointLoads_FromString(e, n, U, ";", 9.0)
        Assert.Null(U)
        Assert.Equal(e.IndexOf("NEXT"), n)
    End Sub

    <Fact>
    Public Sub VehicleTextIsReadIntoAVehicleWithOtherAxles()
        ' a 2-axle vehicle's text read into a 3-axle vehicle whose wheel positions are set
        Dim MyU As Integer = 1
        Dim V As New MOD_Surcharges.Vehicle(2, 0, "T", 0, MyU)
        V.AxleLoad = {100, 80}
        Dim e As String = V.ToString(";") & "NEXT" & vbCrLf
        Dim U As New MOD_Surcharges.Vehicle(3, 0, "U", 0, MyU)
        Dim n As Integer = 0
        U.FromString(e, n, ";", 9.0)
        Assert.Equal({100.0, 80.0}, U.AxleLoad)
        Assert.Equal(1, U.xA.GetUpperBound(0))
        Assert.Equal(e.IndexOf("NEXT"), n)
    End Sub

    <Fact>
    Public Sub VehicleUnitsAreRoundedWhenAsked()
        Dim MyU As Integer = 1
        Dim V As New MOD_Surcharges.Vehicle(1, 0, "T", 0, MyU)
        V.Width = 2.4384
        V.AxleLoad(0) = 35.5838
        V.X(0) = 1.23456
        Dim U As New ModMain.UnitConversion With {.L = 1, .F = 1, .rL = 2, .rF = 1}
        V.ModifyUnits(U, True)
        Assert.Equal({2.44, 35.6, 1.23}, {V.Width, V.AxleLoad(0), V.X(0)})
    End Sub

    <Fact>
    Public Sub GridShadingKeepsTheSharedStep()
        ' a 2 x 2 grid drawn with a range set for all grids (CheckIntervalsB False): step 0.5 stays
        Dim X(,) As Double = {{0, 0}, {1, 1}}
        Dim Y(,) As Double = {{0, 1}, {0, 1}}
        Dim VAL(1, 1, 0) As Double
        VAL(1, 1, 0) = 2
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 0, .Xmax = 1, .Ymin = 0, .Ymax = 1, .ScaleX = 50, .ScaleY = 50}
        Dim InMin As Double = 0, InMax As Double = 2, InStep As Double = 0.5
        Using bmp As New Bitmap(60, 60), g As Graphics = Graphics.FromImage(bmp)
            MOD_Surcharges.Draw_Shades_Array(g, X, Y, VAL, MyG, New MODprojectInfo.ProjectInformation, 5, 5, 0, 1, False, InMin, InMax, InStep)
        End Using
        Assert.Equal(0.5, InStep)
    End Sub

    <Fact>
    Public Sub GridStressesLeaveTheStageSoilCodeAlone()
        ' stage 0 names soil code 0 (F_C 1.25); stage 1 uses none: the working code is reset to
        ' factors of 1 for stage 1, which must not reach the project's code
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage With {.SoilCode_Use = True, .SoilCode_Index = 0, .SoilCode_Case = 0})
        DS.Staging(0).S.Add(New MOD_StageClass.Stage)
        Dim codes = MOD_SoilCodes.SoilCodes, users = MOD_SoilCodes.UserSoilCodes
        Dim code As New MOD_SoilCodes.General_SoilCode(0)
        code.S(0).F_C = 1.25
        MOD_SoilCodes.SoilCodes = {code}
        MOD_SoilCodes.UserSoilCodes = New List(Of MOD_SoilCodes.General_SoilCode) From {New MOD_SoilCodes.General_SoilCode(0)}
        Try
            Dim S() As MOD_Surcharges.SurchargeGrid = {New MOD_Surcharges.SurchargeGrid("G", 0, 1, 1, 1, 0, 0, 0, 1, 1, 0, True)}
            S(0).IsActive = {True, True}
            MOD_Surcharges.Calculate_SurchargeGridStresses(S, New List(Of MOD_Surcharges.UniformAreaSurcharge), New List(Of MOD_Footings.Footing),
                                                           New List(Of MOD_Buildings.Building), Nothing, Nothing, DS, Nothing)
            Assert.Equal(1.25, code.S(0).F_C)
        Finally
            MOD_SoilCodes.SoilCodes = codes
            MOD_SoilCodes.UserSoilCodes = users
        End Try
    End Sub
End Class
