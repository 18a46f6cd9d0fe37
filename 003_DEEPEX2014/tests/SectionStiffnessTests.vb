Imports DEEPEX2014

''' <summary>
''' Checks of section stiffness values and code limits.
''' </summary>
Public Class SectionStiffnessTests

    Private Shared Function GJof(S As InelasticSection) As Double
        ' Each section class keeps its own private GJ, which SectionRecorder prints.
        Dim f = S.GetType().GetField("GJ", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
        Return CDbl(f.GetValue(S))
    End Function

    <Fact>
    Public Sub SolidSquareTorsionUsesHalfTheSide()
        ' J = 2.25 (b/2)^4 with Es / 1.6 = 1: b = 0.4 gives 0.0036.
        Dim S As New SteelSolidSquare
        S.inputSteelSolidSquare(1, 2, 0.4, 1.6)
        Assert.Equal(0.0036, GJof(S), 6)
    End Sub

    <Fact>
    Public Sub SolidSquareGroutWithinTheDiagonalAddsNoTorsion()
        ' Grout of 0.5 lies inside the diagonal 0.566 of a 0.4 square: no grout fibres, no grout GJ.
        Dim S As New SteelSolidSquare
        S.inputSteelSolidSquare(1, 2, 0.4, 1.6, 0.5, 1.4)
        Assert.Equal(0.0036, GJof(S), 6)
    End Sub

    <Fact>
    Public Sub PipeCasingRingHasWallThicknessOnBothSides()
        ' Pipe 0.1/0.2 plus a casing of 1.0 with a 0.1 wall: ring from 0.8 to 1.0, Es / 1.6 = 1.
        Dim S As New SteelPipe
        S.inputSteelPipe(1, 2, 3, 0.1, 0.2, 1.6, 0, 0, 1.0, 0.1)
        Dim expected As Double = Math.PI * (0.2 ^ 4 - 0.1 ^ 4) / 64 + Math.PI * (1.0 ^ 4 - 0.8 ^ 4) / 64
        Assert.Equal(expected, GJof(S), 6)
    End Sub

    <Fact>
    Public Sub GroutedSteelAreaIsTransformedByConcreteOverSteelModulus()
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim S As New SteelVarSec("s")
        S.HasConcrete = True
        S.D = 0.5
        S.steelbeam.A = 0.01 : S.steelbeam.D = 0.3 : S.steelbeam.E = 200000000.0
        Dim keep() As MOD_Materials.StructuralMaterial = MOD_3D_Project.Project3D.Concrete
        Try
            Dim C(0) As MOD_Materials.StructuralMaterial
            C(0).E = 20000000.0
            MOD_3D_Project.Project3D.Concrete = C
            ' 0.01 + 0.1 x (pi 0.25 / 4 - 0.01)
            Assert.Equal(0.01 + 0.1 * (Math.PI * 0.25 / 4 - 0.01), CDbl(S.getA()), 5)
        Finally
            MOD_3D_Project.Project3D.Concrete = keep
        End Try
    End Sub

    <Fact>
    Public Sub RoundCompositeTubeUsesTheLinearSlendernessLimits()
        Dim S As New MOD_SteelBeams.SteelBeam
        S.E = 29000 : S.Fy = 50
        Dim C As New MOD_SteelBeamCalculator.SteelBeamCalculator
        S.Type = MOD_SteelBeams.Beam_Type.HSS_Round
        Assert.Equal(0.19 * 580, C.AISC_360_22_Composite_LamdaR_Compression(S, New MOD_XmlResults.MyXML_Result), 6)
        Assert.Equal(0.31 * 580, C.AISC_360_22_Composite_LamdaR_Bending(S, True, New MOD_XmlResults.MyXML_Result), 6)
        S.Type = MOD_SteelBeams.Beam_Type.HSS_Rectangle
        Assert.Equal(3 * Math.Sqrt(580), C.AISC_360_22_Composite_LamdaR_Compression(S, New MOD_XmlResults.MyXML_Result), 6)
    End Sub
End Class
