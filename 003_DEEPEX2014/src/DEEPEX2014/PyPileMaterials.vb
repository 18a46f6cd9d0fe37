Namespace DEEPEX2014
''' <summary>Bilinear steel (OpenSees Steel01) with 1% strain hardening.</summary>
Public Class steel01
    Inherits material
    Public b As Double = 0.01
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        PrintLine(1, "uniaxialMaterial Steel01 " & tag & " " & fy & " " & Es & " " & b)
    End Sub
End Class
''' <summary>Unconfined concrete on the Popovics curve (OpenSees Concrete04); compression negative.</summary>
Public Class concPopovic
    Inherits material
    Public ecu As Double = 0.004
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -Math.Abs(fc) & " " & -Math.Abs(eps0) & " " & -Math.Max(ecu, 2 * Math.Abs(eps0)) & " " & Ec)
    End Sub
End Class
''' <summary>
''' Concrete filling a circular steel tube (Liang and Fragomeni): the tube's lateral pressure frp,
''' from the D/t ratio and fc/fy, raises the strength to fcc = fc + 4.1 frp and the peak strain to
''' eps0 (1 + 20.5 frp / fc); written on the Popovics curve.
''' </summary>
Public Class concLiangCir
    Inherits material
    Public Function LateralPressure() As Double
        If tSection <= 0 OrElse Dsection <= 2 * tSection OrElse fy <= 0 Then Return 0
        Dim Dt As Double = Dsection / tSection
        Dim r As Double = Math.Abs(fc) / fy
        Dim frp As Double
        If Dt <= 47 Then
            Dim vee As Double = 0.000000881 * Dt ^ 3 - 0.000258 * Dt ^ 2 + 0.01953 * Dt + 0.4011
            Dim ve As Double = 0.2312 + 0.3582 * vee - 0.1524 * r + 4.843 * vee * r - 9.169 * r ^ 2
            frp = 0.7 * (ve - 0.5) * 2 * tSection / (Dsection - 2 * tSection) * fy
        Else
            frp = (0.006241 - 0.0000357 * Dt) * fy
        End If
        Return Math.Max(frp, 0)
    End Function
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        Dim frp As Double = LateralPressure()
        Dim fcc As Double = Math.Abs(fc) + 4.1 * frp
        Dim ecc As Double = Math.Abs(eps0)
        If fc <> 0 Then ecc = ecc * (1 + 20.5 * frp / Math.Abs(fc))
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -fcc & " " & -ecc & " " & -Math.Max(0.004, 5 * ecc) & " " & Ec)
    End Sub
End Class
''' <summary>
''' Concrete filling a square steel tube (Liang): no gain of strength, but a ductility that falls
''' with the wall slenderness B/t (full for B/t up to 24, half from 48 on).
''' </summary>
Public Class ConcLiangRec
    Inherits material
    Public Function DuctilityFactor() As Double
        If tSection <= 0 Then Return 0.5
        Dim Bt As Double = Dsection / tSection
        If Bt <= 24 Then Return 1
        If Bt <= 48 Then Return 1.5 - Bt / 48
        Return 0.5
    End Function
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        Dim e0 As Double = Math.Abs(eps0)
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -Math.Abs(fc) & " " & -e0 & " " & -(0.004 + DuctilityFactor() * (0.02 - 0.004)) & " " & Ec)
    End Sub
End Class
''' <summary>Square steel tube of side b and wall t, filled with confined concrete, with optional grout and casing.</summary>
Public Class SteelHollowSquare
    Inherits InelasticSection
    Overrides Sub inputSteelHollowSquare(steelid, ConfconcId, concId, b, t, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)
        d = Math.Max(Math.Max(b, Dgrout), Dexternal)
        InputHS(steelid, b, b, t, Es)
        If Dgrout > 0 Then
            ' the grout fills the tube; what lies outside the square's diagonal is an unconfined ring
            InputSqPatch(ConfconcId, 10, 10, -b / 2 + t, -b / 2 + t, b / 2 - t, b / 2 - t)
            GJ = GJ + Ec / 1.4 * (0.141 * (b - 2 * t) ^ 4)
            If Dgrout > Math.Sqrt(2) * b Then
                InputCirPatch(concId, 20, 10, 0, 0, Math.Sqrt(2) * b / 2, Dgrout / 2)
                GJ = GJ + Ec / 1.4 * (Math.PI * (Dgrout ^ 4 - 2 * b ^ 4) / 32)
            End If
        End If
        If Dexternal > 0 Then
            InputCirPatch(steelid, 15, 3, 0, 0, Dexternal / 2 - hexternal, Dexternal / 2)
            GJ = GJ + Es / 1.6 * (Math.PI * Dexternal ^ 4 / 64 - Math.PI * (Dexternal - hexternal) ^ 4 / 64)
        End If
    End Sub
    Overrides Sub SectionRecorder(id)
        PrintSection(id, GJ)
    End Sub
    Public Overrides Sub elementRecorder3D(id, nodei, nodej, geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(id, nodei, nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
''' <summary>
''' Reinforced rectangular section h (along y) by b (along z): a confined core inside the bars at
''' cover hc, an unconfined cover around it, numbarsx bars on each of the two faces across y and
''' numbarsy bars on each side face between them.
''' </summary>
Public Class ConcreteRec
    Inherits InelasticSection
    Public Overrides Sub inputConcreteRectangular(ConfinedConcreteID, UnconfinedConcreteID, steelId, h, b, hc, numbarsx, numbarsy, barArea, Ec)
        d = Math.Max(h, b)
        d_x = b
        d_y = h
        Dim yc As Double = h / 2 - hc, zc As Double = b / 2 - hc
        InputSqPatch(ConfinedConcreteID, 20, 20, -yc, -zc, yc, zc)
        InputSqPatch(UnconfinedConcreteID, 20, 2, yc, -b / 2, h / 2, b / 2)
        InputSqPatch(UnconfinedConcreteID, 20, 2, -h / 2, -b / 2, -yc, b / 2)
        InputSqPatch(UnconfinedConcreteID, 2, 20, -yc, -b / 2, yc, -zc)
        InputSqPatch(UnconfinedConcreteID, 2, 20, -yc, zc, yc, b / 2)
        If numbarsx > 0 Then
            InputstraightLayer(steelId, numbarsx, barArea, yc, -zc, yc, zc)
            InputstraightLayer(steelId, numbarsx, barArea, -yc, -zc, -yc, zc)
        End If
        If numbarsy > 0 Then
            Dim s As Double = 2 * yc / (numbarsy + 1)
            InputstraightLayer(steelId, numbarsy, barArea, -yc + s, -zc, yc - s, -zc)
            InputstraightLayer(steelId, numbarsy, barArea, -yc + s, zc, yc - s, zc)
        End If
        ' torsion constant of a rectangle, long side a, short side c
        Dim a As Double = Math.Max(h, b), c As Double = Math.Min(h, b)
        If a > 0 Then GJ = Ec / 1.4 * a * c ^ 3 * (1 / 3 - 0.21 * c / a * (1 - c ^ 4 / (12 * a ^ 4)))
    End Sub
    Public Overrides Sub SectionRecorder(ByVal id)
        PrintSection(id, GJ)
    End Sub
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
End Namespace
