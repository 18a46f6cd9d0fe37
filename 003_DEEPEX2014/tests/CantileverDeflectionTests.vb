Imports DEEPEX2014

''' <summary>
''' The cantilever deflection of a stage in US units.
''' </summary>
Public Class CantileverDeflectionTests

    <Fact>
    Public Sub CantileverInUsUnitsDeflectsAsTheBeamTables()
        ' one element of 3 ft fixed at the bottom, load 0 at the top to 6 kip/ft at the bottom, EI
        ' 144000 kip in^2 (1000 kip ft^2): shear 9 and moment 9 at the bottom; the top turns
        ' qL^3/24EI = 0.00675 and moves qL^4/30EI = 0.0162 ft = 0.1944 in (EI was taken times 144
        ' instead of divided by 144, giving 0.0000094 in)
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {10.0, 7.0}
        Dim EI(1, 0) As Double
        EI(0, 0) = 144000.0 : EI(1, 0) = 144000.0
        W.EI = EI
        Dim MyI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim Winst As New MOD_WallTemplate.WallInstance
        Dim M1 As Double() = {0.0, 9.0}, Vi As Double() = {0.0, 9.0}, Vj(1) As Double
        Dim wi As Double() = {0.0, 6.0}, wj(1) As Double, QL(1) As Double
        Dim TH(1) As Double, DX(1) As Double, DX0(1) As Double
        MOD_DeepCalculator.Place_CantSlope(0, W, TH, M1, Vi, Vj, wi, wj, QL, MyI, Winst)
        Assert.Equal(0.00675, TH(0), 9)
        MOD_DeepCalculator.Place_CantDeflections(0, W, DX, DX0, TH, M1, Vi, Vj, wi, wj, QL, MyI, Winst)
        Assert.Equal(0.1944, DX(0), 9)
    End Sub

End Class
