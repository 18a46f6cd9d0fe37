Imports DEEPEX2014
Imports DEEPEX2014.MOD_SteelConnectionInstance

''' <summary>
''' Waler-to-strut steel connections: unit conversion of the connector welds, the plate stub's
''' section properties, the H-beam weld lengths at a skew, the removal of stale connections and
''' the on-screen summary table.
''' </summary>
Public Class SteelConnectionInstanceTests

    <Fact>
    Public Sub ModifyUnitsConvertsTheConnectorWelds()
        ' inches to mm: a 0.5 in x 10 in stub weld becomes 12.7 x 254, like the strut welds
        Dim C As New SteelConnectionInstance
        C.ConnectorWelds.Add(New MOD_SteelConnectionData.Weld With {.t = 0.5, .L = 10})
        Dim U As New ModMain.UnitConversion With {.L = 0.3048, .D = 25.4, .rD = 1}
        C.ModifyUnits(U, True)
        Assert.InRange(C.ConnectorWelds(0).t, 12.7 - 0.001, 12.7 + 0.001)
        Assert.InRange(C.ConnectorWelds(0).L, 254 - 0.001, 254 + 0.001)
    End Sub

    <Fact>
    Public Sub PlateStubTakesTheThinRectangleTorsionConstant()
        ' plate 200 x 10: J = 200 x 10^3 / 3 = 66,667 (not sqrt(Ixx^2 + Iyy^2) = 6,666,687)
        Dim B As New MOD_SteelBeams.SteelBeam
        Dim D As Double = 200, tw As Double = 10
        Dim C As New SteelConnectionInstance
        C.SetPlateBeamProperties(B, D, tw)
        Assert.InRange(B.J, 66666.6, 66666.7)
    End Sub

    <Fact>
    Public Sub SkewedHbeamWebSideTakesTheClearDepthAndFlangeSideTheSkew()
        ' H 400 x 200, clear web T = 340, at 30 degrees: the web side 4 is T = 340 like side 10
        ' (not D / cos = 461.9), the flange side 7 is bf / cos = 230.9 like side 1 (not 200)
        Dim S As New MOD_SteelBeams.SteelBeam With {.Type = 0, .D = 400, .bf = 200, .tf = 15, .tw = 10, .k = 30, .T = 340}
        Dim ang As Double = Math.PI / 6, Hmax As Double = 1000
        Dim side As Integer = 4
        Assert.InRange(SteelConnectionGenerator.GetWeldLengthHbeam(S, side, ang, Hmax), 340 - 0.001, 340 + 0.001)
        side = 7
        Assert.InRange(SteelConnectionGenerator.GetWeldLengthHbeam(S, side, ang, Hmax), 230.94 - 0.01, 230.94 + 0.01)
    End Sub

    <Fact>
    Public Sub ConnectionOnAGeneralWalerStaysWhenTheFirstSegmentIsHydraulic()
        ' segment 0 is hydraulic, segment 1 a general waler of section 0: the connection on
        ' segment 1 is valid and stays (its section index is no index into the segment list);
        ' the one on the hydraulic segment goes
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        Dim WLS As New List(Of MOD_Wales3D.WaleSegment) From {
            New MOD_Wales3D.WaleSegment(False, P3) With {.Tag = "W0", .WalerSectionType = 1, .WL_Index = 0},
            New MOD_Wales3D.WaleSegment(False, P3) With {.Tag = "W1", .WalerSectionType = 0, .WL_Index = 0}}
        Dim S3 As New List(Of MOD_Struts3D.Strut3DD) From {New MOD_Struts3D.Strut3DD With {.Tag = "S1"}}
        Dim CL As New List(Of SteelConnectionInstance) From {
            New SteelConnectionInstance With {.NAME = "C0", .STRUT_TAG_TYPE = 0, .STRUT_TAG = "S1", .WALER_TAG = "W0"},
            New SteelConnectionInstance With {.NAME = "C1", .STRUT_TAG_TYPE = 0, .STRUT_TAG = "S1", .WALER_TAG = "W1"}}
        SteelConnectionGenerator.RemoveNonMatchingConnections(CL, WLS, S3)
        Assert.Equal({"C1"}, CL.Select(Function(c) c.NAME).ToArray())
    End Sub

    <Fact>
    Public Sub FilteredSummaryShowsDisconnectedStrutsAndNoStubWeldsForAWallSectionStub()
        ' ShowAll off, both at elevation 0: a connection whose strut is gone reads "Disconnected"
        ' (no exception); a wall-section stub (type 3) shows N/A for stub weld and plate shear,
        ' as the show-all table does
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 2)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Struts(0)
        P3.Struts(0).BM.Type = 1
        P3.Struts3D.Add(New MOD_Struts3D.Strut3DD With {.Tag = "S1", .Name = "Strut 1", .SP_Index = 0})
        Dim L As New List(Of SteelConnectionInstance) From {
            New SteelConnectionInstance With {.NAME = "C0", .STRUT_TAG_TYPE = 0, .STRUT_TAG = "GONE", .WALER_TAG = "W"},
            New SteelConnectionInstance With {.NAME = "C1", .STRUT_TAG_TYPE = 0, .STRUT_TAG = "S1", .WALER_TAG = "W",
                                              .ConnectionBeamType = 3, .ConnectorAxialMemberStressCheckMax = 0.5}}
        Dim T As String(,) = SteelConnectionInstance.PrepareSummaryTable(MyI, L, False, 0.0, P3)
        Assert.Equal("Disconnected GONE", T(2, 1))
        Assert.Equal("N/A", T(11, 1))
        Assert.Equal({"N/A", "N/A", "N/A", "0.5"}, {T(12, 2), T(13, 2), T(14, 2), T(15, 2)})
    End Sub

End Class
