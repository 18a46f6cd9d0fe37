Imports System.Drawing
Imports System.Windows.Forms
Imports DEEPEX2014

''' <summary>
''' Circular concrete sections, plain concrete under moment alone, the batch result comparison grid,
''' the basement walls of the plan view, and a slab's positive axial load checked against its
''' factored capacity.
''' </summary>
Public Class ConcreteSectionAndBatchGridTests

    <Fact>
    Public Sub HalfCircleSegmentInertiaIsAQuarterOfTheCircles()
        ' half-angle pi/2 is the half circle: pi D^4 / 128, for D = 2 pi / 8
        Assert.Equal(Math.PI / 8.0, MOD_Concrete.CIRCOL_Io(Math.PI / 2.0, 2.0), 9)
    End Sub

    <Fact>
    Public Sub PlainConcreteUnderMomentAloneNeedsAStrength()
        ' P = 0, M = 5 kip-ft on Sxx = 10 in3: fibres at -6 and +6 ksi; with the tension limit at
        ' 10 % of fc the tension fibre needs fc = 60
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Assert.Equal(60.0, MOD_Concrete.PlainConcrete_McapMinFc(10.0, 100.0, 0.0, 5.0, 10.0, 1, 1.0, MyI), 6)
    End Sub

    <Fact>
    Public Sub ComparisonGridShowsASectionTheSecondFileLacks()
        ' the second file has no values for the design section, so they stay Nothing
        Dim B() As MOD_BatchTesting.BatchXMLcompareResult = {New MOD_BatchTesting.BatchXMLcompareResult With {
            .MyFileName = "a.xml", .DS_Name = "DS1", .Mmax1 = "10", .DXmax1 = "1", .Rmax1 = "2"}}
        Using D As New DataGridView
            B(0).PopulateDataGrid(D, B)
            Assert.Equal(Color.Red, D.Rows(0).Cells(8).Style.BackColor)
            Assert.Equal(Color.Red, D.Rows(0).Cells(10).Style.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub BasementWallPlanUsesTheVerticalScale()
        Dim b As New MOD_BasementWall.BasementWall
        For Each p In {New PointF(0, 0), New PointF(10, 0), New PointF(10, 10), New PointF(0, 10)}
            b.PT.Add(New MOD_NodeClass.NODE With {.X = p.X, .Y = p.Y})
        Next
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 0, .Ymax = 10, .ScaleX = 1, .ScaleY = 2}
        Using bmp As New Bitmap(50, 50), g = Graphics.FromImage(bmp)
            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawBasementWallPlan(b, g, 0, MyG, 0, 0)
        End Using
        Dim r = b.MyDetect.GRP.GetBounds()
        Assert.Equal(10.0F, r.Width)
        Assert.Equal(20.0F, r.Height)
    End Sub

    <Fact>
    Public Sub PositiveSlabLoadIsCheckedAgainstTheFactoredAxialCapacity()
        ' envelope 300 / -200 at zero moment; a load P = 100 with no moment and FS = 2 is checked
        ' against 150, as a negative load is checked against its factored capacity
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim SL As New ConcreteSection
        SL.Menv = {-50, 50, 100, 50, -50, -100, -50}
        SL.Nenv = {300, 300, 0, -200, -200, 0, 300}
        Dim MyL() As BeamLoad = {New BeamLoad With {.P = 100}}
        Dim BC(0) As MOD_Concrete.Concrete_Check
        Call New MOD_Caver.CaverConcrete().Slab_CombinedSTRChecks(SL, MyL, BC, 2.0, True)
        Assert.Equal(150.0, BC(0).Pcap, 6)
        Assert.Equal(100.0 / 150.0, BC(0).StressCheck, 6)
    End Sub

End Class
