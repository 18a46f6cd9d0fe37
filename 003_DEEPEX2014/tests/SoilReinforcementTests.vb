Imports DEEPEX2014

''' <summary>
''' Steel soil reinforcement: a steel grid keeps its type through the text file, and corrosion
''' shrinks a grid's design area.
''' </summary>
Public Class SoilReinforcementTests

    <Fact>
    Public Sub SteelGridKeepsItsTypeThroughTheTextFile()
        Dim S As New MOD_Geogrids.SteelStrip
        S.Name = "G1" : S.SteelStripType = MOD_Geogrids.SteelStrip.TypeSteelGrid
        S.Ac = 2 : S.Anet = 1.5 : S.R.Name = "W11"
        Dim T As String = S.ToString("|", 20.0)
        Dim S2 As New MOD_Geogrids.SteelStrip
        S2.FromString(T, 0, "|", 20.0)
        Assert.Equal(MOD_Geogrids.SteelStrip.TypeSteelGrid, S2.SteelStripType)
        Assert.Equal(1.5, S2.GetArea(), 9)
    End Sub

    <Fact>
    Public Sub CorrosionShrinksTheAreaOfASteelGrid()
        ' Bars 0.5 thick losing 0.05 a side: (0.4 / 0.5)^2 = 0.64 of Anet 1.5 = 0.96.
        Dim S As New MOD_Geogrids.SteelStrip
        S.SteelStripType = MOD_Geogrids.SteelStrip.TypeSteelGrid
        S.Anet = 1.5 : S.R.D = 0.5
        Assert.Equal(0.96, S.GetAreaWithLoss(0.05), 9)
    End Sub
End Class
