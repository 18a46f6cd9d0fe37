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
End Class
