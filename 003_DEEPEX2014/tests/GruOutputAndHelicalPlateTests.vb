Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports DEEPEX2014

''' <summary>
''' The GRU script output read back, the buoyant stress carried below a submerged p-y layer, the
''' pipe patch radii written for the fiber section, and the helical plates drawn on the side view.
''' </summary>
Public Class GruOutputAndHelicalPlateTests

    <Fact>
    Public Sub GruOutputBetweenMarkersOfUnequalLengthIsReadWithDots()
        Dim kept As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim r = GRU.ReadOutput("|out|[1.5 2]|e|")
            Assert.Equal(New List(Of Double) From {1.5, 2}, r(0))
        Finally
            Thread.CurrentThread.CurrentCulture = kept
        End Try
    End Sub

    <Fact>
    Public Sub SubmergedSandLayerCarriesItsBuoyantWeightToItsBottom()
        ' 18 - 10 = 8 per unit depth over 2: 100 + 16, as Pu has at the layer bottom
        Dim L As New SandAPI With {.UnderWater = True}
        L.inputSandAPI(10, 0, -2, 30, 100, 18, False)
        Assert.Equal(116.0, CDbl(L.BottomStress()), 4)
    End Sub

    <Fact>
    Public Sub PipePatchIsWrittenInnerRadiusFirst()
        Dim S As New InelasticSection
        S.InputPipe(1, 0.5, 0.01, 1.6)
        Assert.Equal("patch circ  1 20 10 0 0 0.24 0.25 0 360 ", S.OutputCirPath(1))
    End Sub

    <Fact>
    Public Sub HollowSquareSideDrawsEachOfTwoPlates()
        Dim start As New FormHandlersTests()
        Dim plates As New List(Of MOD_Helical.Helical_Plate) From {
            New MOD_Helical.Helical_Plate With {.Th = 0.01, .S = 1, .Dh = 0.3, .Pitch = 0.08},
            New MOD_Helical.Helical_Plate With {.Th = 0.02, .S = 2, .Dh = 0.4, .Pitch = 0.08}}
        Dim G As New GraphicsHelicalHollowSquareSide
        G.inputDrawdata(0.2, 5, 5, 0.5, 0.01, 0, 0, 0, 0, 0, 10, 10, 0.5, plates, 2)
        Dim th = CType(GetType(GraphicsHelicalHollowSquareSide).GetField("helicalThickness", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(G), Single())
        Dim sp = CType(GetType(GraphicsHelicalHollowSquareSide).GetField("helicalSpacing", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(G), Single())
        Dim c As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvDX
        Assert.Equal(c * 0.02, th(2), 5)
        Assert.Equal(2.5, sp(2), 5)
    End Sub
End Class
