Imports DEEPEX2014

''' <summary>
''' Plan coordinates of a project turned into latitude and longitude about its map reference.
''' </summary>
Public Class MapReferenceTests

    <Fact>
    Public Sub PlanOffsetsBecomeLongitudeAndLatitudeDifferencesAtTheReferenceLatitude()
        ' Reference at latitude 60, longitude 10, plan origin; metric. 1000 m east: one degree of
        ' longitude at 60 is pi x 6378137 x cos 60 / (180 x sqrt(1 - 0.0066944 x sin^2 60)) = 55800 m,
        ' so 0.017921 deg. 1000 m north: 90 x 1000 / 10^7 = 0.009 deg.
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.MapRef = New MOD_MapReferences.MapReference With {.RefLatitude = 60, .RefLongitude = 10}
        P3.GeneralInfo.UnitSystem = 2
        Dim e As New NODE(False) With {.X = 1000, .Y = 1000}

        Dim LL As NODE = New MOD_RoutingCalculator.RoutingCalculator().GetProjectLatLongFrom(P3, e)

        Assert.Equal(10.017921, LL.X, 6)
        Assert.Equal(60.009, LL.Y, 6)
    End Sub

End Class
