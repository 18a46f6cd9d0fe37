Imports FEMengine

Public Class SoilTestTests
    ''' Drained triaxial test as part 003 asks for it (soiltest.txt in, OUTtriaxial.txt out).
    ''' Mohr-Coulomb c = 10, phi = 30, cell pressure 100: at failure
    ''' q = 2 sin(phi)/(1 - sin(phi)) 100 + 2 c cos(phi)/(1 - sin(phi)) = 200 + 34.641 = 234.641;
    ''' the test reaches it and stays on it (psi = 0: no more volume change).
    <Fact>
    Public Sub MohrCoulombTriaxialReachesFailureDeviator()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "femsoil_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, "soiltest.txt"), {"MohrCoulombOpt 1 20000 0.3 10 30 0 drained", "triaxial pr 100 de1 0.0005 N 40"})
        Dim st As New AutoSoiltest
        st.readAndRun(dir)
        Dim rows = File.ReadAllLines(Path.Combine(dir, "OUTtriaxial.txt")).Select(Function(l) l.Split(" "c).Select(Function(w) CDbl(w)).ToArray()).ToArray()
        Assert.Equal(40, rows.Length)
        ' elastic start: q = E de1 in a drained triaxial test
        Assert.Equal(-20000 * 0.0005, rows(0)(1), 6)
        Assert.Equal(-234.641, rows(39)(1), 3)
        Assert.Equal(rows(30)(2), rows(39)(2), 9)
    End Sub

    ''' Mohr-Coulomb c = 0, phi = 32, psi = 5 (a sand as part 003 writes it): the trial stress (92, 16, -52)
    ''' lies nearer the edge s2 = s3, yet its return lands on the edge s1 = s2, at (-0.1684, -0.1684, -0.5482)
    ''' (on the surface: (s1 - s3) + (s1 + s3) sin(phi) = 0), not at the apex (0, 0, 0).
    <Fact>
    Public Sub MohrCoulombReturnTakesTheOtherEdgeBeforeTheApex()
        Dim mc As New MohrCoulombOpt(1, 14370, 0.35, 0, 32 * Math.PI / 180, 5 * Math.PI / 180, 0)
        mc.imposeStressState3D({92.0, 16, -52, 0, 0, 0})
        Dim s(5) As Double
        mc.CalculationSn3D({0.0, 0, 0, 0, 0, 0}, s)
        Assert.Equal(-0.1684, s(0), 4)
        Assert.Equal(-0.1684, s(1), 4)
        Assert.Equal(-0.5482, s(2), 4)
    End Sub

    ''' The hardening laws part 003 writes for hardening soils (E50ref 20000, Eurref 60000, m 0.5, pref 100,
    ''' nu 0.3, c = 10, phi = 30, psi = 0, Rf 0.9), drained triaxial from 100 kPa: the deviator hardens up
    ''' to the Mohr-Coulomb failure q = 200 + 34.641 = 234.641 (the Matsuoka-Nakai surface meets
    ''' Mohr-Coulomb in triaxial compression) and stays there.
    <Theory>
    <InlineData("HardeningSmoothOpt")>
    <InlineData("HardeningMatsuokaOpt")>
    Public Sub HardeningTriaxialReachesMohrCoulombFailureDeviator(law As String)
        Dim dir As String = Path.Combine(Path.GetTempPath(), "femsoil_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, "soiltest.txt"), {law & " 1 20000 20000 60000 0.5 100 0.3 10 30 0 0.9 drained", "triaxial pr 100 de1 0.002 N 40"})
        Dim st As New AutoSoiltest
        st.readAndRun(dir)
        Dim rows = File.ReadAllLines(Path.Combine(dir, "OUTtriaxial.txt")).Select(Function(l) l.Split(" "c).Select(Function(w) CDbl(w)).ToArray()).ToArray()
        Assert.Equal(40, rows.Length)
        Assert.True(rows(0)(1) < -40 AndAlso rows(9)(1) < rows(0)(1))
        Assert.Equal(-234.641, rows(39)(1), 1)
    End Sub

    ''' The smooth laws' third stress invariant (their Lode angle) reads the shears in the order the
    ''' ten-node tetrahedron hands them over, xy, yz, zx: Sxx = -100 with Syz = 30 alone gives p = -33.333
    ''' and det = -66.667 (33.333^2 - 30^2) = -14074.07 (read as xz it would be -104074.07).
    <Fact>
    Public Sub SmoothLawsThirdInvariantTakesTheTetrahedronsShearOrder()
        Dim s() As Double = {-100.0, 0, 0, 0, 30, 0}
        Assert.Equal(-14074.074, New SmoothSoilHardening(1, 20000, 20000, 60000, 0.5, 100, 0.3, 10, 0.5236, 0, 0.9, 0, 0, False).calcJ3(s), 3)
        Assert.Equal(-14074.074, New SmoothsmallSoilHardening(1, 20000, 20000, 60000, 100000, 0.0002, 0.5, 100, 0.3, 10, 0.5236, 0, 0.9, 0, 0, False).calcJ3(s), 3)
    End Sub

    ''' The smooth Mohr-Coulomb law part 003 writes for a sand (MohrCoulombSmoothOpt: E 14370, nu 0.35,
    ''' c = 0, phi = 30, psi = 5), at rest at zero stress, the apex of its cone (soil near the ground
    ''' surface): ex = -1e-4 with gxy = 2e-4 leaves the cone, and the stress returns to it at the trial's
    ''' mean stress, p = K ev = 14370 / 0.9 x -1e-4 = -1.5967, q = sqrt(3) sin(phi) |p| = 1.3828 (Lode
    ''' angle 0 at rest). It does not fall back to zero stress.
    <Fact>
    Public Sub SmoothMohrCoulombAtTheApexReturnsToTheCone()
        Dim law As New SmoothSoilHardening(1, 14370, 14370, 14370, 0, 95.8, 0.35, 0, Math.PI / 6, 5 * Math.PI / 180, 0.9, 0, 0, True)
        Dim s(5) As Double
        law.CalculationSn3D({-0.0001, 0, 0, 0.0002, 0, 0}, s)
        Assert.Equal(-1.5967, law.CalcP(s), 4)
        Assert.Equal(1.3828, law.CalcQ(s), 4)
    End Sub

    ''' ExponentialOpt (E 20000 at 100 kPa, c = 10, phi = 30, psi = 0) given an initial stress beyond
    ''' failure whose in-plane normal stresses are equal (Sxx = Syy = -10, Szz = -100): the stress
    ''' returns to the surface, (s1 - s3) + (s1 + s3) sin(phi) = 2 c cos(phi), with Sxx and Syy still
    ''' equal and no shear.
    <Fact>
    Public Sub ExponentialEqualInPlaneStressesReturnWithoutShear()
        Dim law As New ExponentialOpt(1, 20000, 0.5, 100, 60000, 0.3, 10, Math.PI / 6, 0, 0)
        law.imposeStressStatePlainStrain(-10, -10, -100, 0)
        Dim s() As Double = law.getStress()
        Assert.Equal(s(0), s(1), 6)
        Assert.Equal(0, s(2), 6)
        Assert.Equal(2 * 10 * Math.Cos(Math.PI / 6), (s(0) - s(3)) + (s(0) + s(3)) * 0.5, 4)
    End Sub

    ''' The window's DM04 triaxial example (Main.ExampleDM04): a drained triaxial test on loose sand from 100 kPa.
    ''' The deviator rises while the sample contracts, up to the critical state: q = M p (M = 1.25,
    ''' p = 100 + q/3) and the void ratio on the critical line ec = 0.934 - 0.019 (p/pat)^0.7.
    <Fact>
    Public Sub DM04TriaxialExampleEndsAtCriticalState()
        Dim soil As New DM04Opt(1, 125.0, 0.05, 1.25, 0.05, 15.0, 2.1, 0.704, 0.93, 0.987, 0.019, 0.934, 0.7, 1.25, 0.0)
        Dim T As New SoilTest(soil, -100)
        T.RunTriaxial3Dtest(0.0025, 200, 0, 0)
        For i = 1 To T.q.Count - 1
            Assert.True(T.q(i) < T.q(i - 1) AndAlso T.ev(i) < T.ev(i - 1))
        Next
        Dim q As Double = -T.q.Last(), p As Double = 100 + q / 3
        Assert.Equal(1.25, q / p, 2)
        Assert.Equal(0.934 - 0.019 * (p / 101.325) ^ 0.7, soil.getVoidRatio(), 3)
    End Sub
End Class
