Imports System.Drawing
Imports System.Xml
Imports DEEPEX2014

''' <summary>
''' T-beam inertia, welded wire read back from a project file, a one-bar row in a T-section drawing,
''' and the GFRP strength factor between 0.8 and 1 of the design rupture strain.
''' </summary>
Public Class TBeamAndGfrpFactorTests

    <Fact>
    Public Sub TBeamInertiaCountsTheNarrowWeb()
        ' Flange 48 x 6 over a 12 wide web, 24 deep overall.
        Assert.Equal(24469.714, MOD_Concrete.I_Tbeam(48, 12, 6, 24), 3)
    End Sub

    <Fact>
    Public Sub WeldedWireReadFromAProjectFileIsAMesh()
        Dim doc As New XmlDocument()
        doc.LoadXml("<Rebar_steel id=""0""><Name>W2.0</Name><Standard>0</Standard></Rebar_steel>")
        Dim R As New MOD_Concrete.Rebar
        MOD_Concrete.ReadRebarXML(doc.DocumentElement, R)
        Assert.True(R.IsMesh)
    End Sub

    <Fact>
    Public Sub TSectionRowWithOneBarIsDrawn()
        Dim rs As New MOD_ConcreteSections.ReinforcementSet With {.N = 1, .C = 2}
        rs.R.D = 1
        Using bmp As New Bitmap(200, 200), g = Graphics.FromImage(bmp)
            Dim ex = Record.Exception(Sub() MOD_Concrete.DrawHorizontalReinforcementSet(g, rs, 10.0, 12.0, 100, 100, 0.0, 0.0, 4.0, 0.0, 1))
            Assert.Null(ex)
        End Using
    End Sub

    <Fact>
    Public Sub GfrpFactorRunsFromPoint7DownToPoint55()
        Dim S As New MOD_ConcreteDetailSection.ConcreteDetailedSection
        Dim cc As MOD_ConcreteCode.ConcreteCode = Nothing
        Assert.Equal(0.625, S.ReturnPHI_GFRP(0.9, 1.0, cc), 9)
        Assert.Equal(0.7, S.ReturnPHI_GFRP(0.8000001, 1.0, cc), 5)
    End Sub
End Class
