Imports System.Xml
Imports DEEPEX2014

''' <summary>
''' A subway operational holder saved and reloaded keeps its design life and a profile's speed unit
''' and speeds; a speed held in mph converts at 88 ft/min per mph; a tieback's free-length end lies
''' on its axis; a tieback's torsion constant reaches the FEM in model units like its inertias.
''' </summary>
Public Class SubwaySpeedAndTiebackTests

    <Fact>
    Public Sub SubwayHolderReloadKeepsDesignLifeAndProfileSpeeds()
        Dim H As New MOD_SubwayOperationalCost.SubwayOperationalCostHolder With {.DesignLifeYears = 75}
        H.OperationalProfiles.Add(New MOD_SubwayOperationalCost.SubwayOperationalProfile With {
            .Name = "A", .TAG = "T", .UnitSpeed = MOD_SubwayOperationalCost.SubwayOperationalProfile.UnitSpeedMPH,
            .AverageSpeedRegular = 30, .AverageSpeedExpress = 50})
        Dim sb As New Text.StringBuilder
        Using w = XmlWriter.Create(sb)
            H.WriteToXML(w, "0")
        End Using
        Dim doc As New XmlDocument
        doc.LoadXml(sb.ToString)
        Dim R As New MOD_SubwayOperationalCost.SubwayOperationalCostHolder
        R.ReadXML(doc.DocumentElement.ChildNodes)
        ' design life, unit and speeds came back as the field defaults 50, km/h, 40 and 65
        Assert.Equal(75.0, R.DesignLifeYears)
        Assert.Equal(MOD_SubwayOperationalCost.SubwayOperationalProfile.UnitSpeedMPH, R.OperationalProfiles(0).UnitSpeed)
        Assert.Equal(30.0, R.OperationalProfiles(0).AverageSpeedRegular)
        Assert.Equal(50.0, R.OperationalProfiles(0).AverageSpeedExpress)
    End Sub

    <Fact>
    Public Sub OneMphIsEightyEightFeetPerMinute()
        Dim P As New MOD_SubwayOperationalCost.SubwayOperationalProfile With {.UnitSpeed = MOD_SubwayOperationalCost.SubwayOperationalProfile.UnitSpeedMPH}
        ' it gave 87.67 ft/min (26.72 m/min)
        Assert.Equal(88.0, P.GetSpeedInConsistentUnitsPerMinute(1, 1.0), 6)
        Assert.Equal(88.0 * 0.3048, P.GetSpeedInConsistentUnitsPerMinute(2, 1.0), 6)
    End Sub

    <Fact>
    Public Sub TiebackFreeLengthEndLiesOnItsAxis()
        Dim E As New MOD_SupportElement.SupportElement With {.Angle = 30, .Lfree = 10, .Lfix = 5}
        Dim L = E.GetDrawNodesTieback()
        ' 10 along a 30° axis: 8.66 across and 5 down (it dropped 5.77, tan instead of sin)
        Assert.Equal(8.660254, L(1).X, 5)
        Assert.Equal(-5.0, L(1).Z, 6)
    End Sub

    <Fact>
    Public Sub TiebackTorsionConstantReachesTheFemInModelUnits()
        Dim P3 As New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
        P3.GeneralInfo.ConvDX = 0.01 : P3.GeneralInfo.ConvFY = 1
        Dim T As New MOD_Tiebacks.Tieback With {.Ixx = 3, .Iyy = 4, .Efree = 200000, .Afree = 1}
        Dim A, Ixx, Iyy, E, G, J, W, TH, v As Double
        MOD_Tiebacks.TiebackSetFEMproperties(False, T, P3, A, Ixx, Iyy, E, G, J, W, TH, v)
        ' J = sqrt(3² + 4²) = 5 section units, scaled by ConvDX^4 like Ixx and Iyy (it stayed 5)
        Assert.Equal(3 * 0.01 ^ 4, Ixx, 15)
        Assert.Equal(5 * 0.01 ^ 4, J, 15)
    End Sub
End Class
