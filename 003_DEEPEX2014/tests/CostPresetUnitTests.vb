Imports DEEPEX2014

''' <summary>
''' A cost preset in square metres after the New York preset.
''' </summary>
Public Class CostPresetUnitTests

    <Fact>
    Public Sub AthensAndParisPresetsAfterNewYorkAreInSquareMetres()
        Dim P As New MOD_BuildingDamageCostProfile.BuildingDamageCostProfile("BLDGP_0")
        P.SetNYC()
        Assert.Equal("ft2", P.AreaUnits)
        P.SetAthens()
        Assert.Equal("m2", P.AreaUnits)
        P.SetNYC()
        P.SetParis()
        Assert.Equal("m2", P.AreaUnits)
    End Sub

End Class
