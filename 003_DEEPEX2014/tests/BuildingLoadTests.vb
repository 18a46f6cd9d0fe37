Imports DEEPEX2014

''' <summary>
''' Load takedown of a generated rectangular building: every load placed on floors, beams and
''' columns arrives at the footings, and lower columns carry more than the ones above them.
''' </summary>
Public Class BuildingLoadTests

    <Fact>
    Public Sub FootingLoadsSumTheWeightOfTheFrameAndItsFloors()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.Concrete(0)
        P3.Concrete(0).g = 24
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.UnitSystem = 2

        Dim B As New MOD_Buildings.Building
        With B
            .X0 = 10 : .Y0 = 0 : .Xwidth = 10 : .Ywidth = 6 : .nXcol = 3 : .nYcol = 2
            .nFloors = 2 : .nBasement = 0 : .H = 6 : .GradeEL = 0
            .FootBx = 1 : .FootBy = 1 : .FootT = 1
            .FloorT = 0.2 : .FloorTBase = 0.3 : .DL = 2 : .LL = 3
            .ColSec.A = 0.16 : .ColSec.bx = 0.4 : .ColSec.by = 0.4 : .ColDENS = 24
            .BeamSec.A = 0.15 : .BeamSec.bx = 0.3 : .BeamSec.by = 0.5 : .BeamDENS = 24
            .HasBeams = True
        End With
        B.Create_RectBuilding(True, False, False, False, 0, MyI)
        B.CALC_BuildingLoads(0, True, MyI, P3)

        Dim Ptot As Double = 0
        For Each F As MOD_Footings.Footing In B.Foot
            Ptot += F.P(0)
        Next
        ' floors 6 x 30 m2 x (2 + 3) = 900; slabs 60 x (0.3 + 2 x 0.2) x 24 = 1008;
        ' columns 12 x 3 x 0.16 x 24 = 138.24; beams 2 x 38 x 0.15 x 24 = 273.6
        Assert.InRange(Ptot, 2319.84 - 0.001, 2319.84 + 0.001)
        Assert.True(B.Columns(0, 0, 0).Pb(0) > B.Columns(0, 0, 1).Pb(0))
    End Sub
End Class
