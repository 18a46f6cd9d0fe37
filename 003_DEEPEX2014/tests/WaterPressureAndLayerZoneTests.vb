Imports DEEPEX2014

''' <summary>
''' Custom water pressure at a depth, a layer line's closed zone in a boring profile, the fillet
''' centre of a clockwise corner and the AS 4100 interaction sum, each run on plain input through
''' the program's own routines.
''' </summary>
Public Class WaterPressureAndLayerZoneTests

    <Fact>
    Public Sub CustomLeftWaterPressureVariesWithTheDepthAsked()
        ' wall top 12 above a left profile from 0 at 10 to 100 at 0: at Z = 5 the pressure is 50
        ' (it was 0, the top value, because the wall top node was tested instead of Z)
        Dim W As New MOD_WallResults.WallResults
        W.RES.x = 0
        W.RES.EL = {12.0, 6.0, 0.0}
        Dim ST As New MOD_StageClass.Stage
        ST.UPRESSL.Y = {10.0, 0.0}
        ST.UPRESSL.P = {0.0, 100.0}
        Assert.Equal(50.0, MODwater.Water_Custom_UatXZ(0, W, ST, -1.0, 5.0), 9)
    End Sub

    <Fact>
    Public Sub ClosedZoneBetweenElevationsKeepsTheProfileTopDown()
        ' profile 10, 5, 0 (layers 0, 1, 2); a line encloses 7 to 3 as layer 9: 10, 7, 5, 3, 0 with
        ' layers 0, 9, 9, 1, 2 (7 went in above 10, giving 7, 10, ...)
        Dim EL As Double() = {10.0, 5.0, 0.0}
        Dim LI As Integer() = {0, 1, 2}
        Dim OCR As Double() = {1.0, 1.0, 1.0}
        Dim S As New ModBorings.SurfaceLine
        S.InsertZone(EL, LI, 7.0, 3.0, 9, OCR, 1.0)
        Assert.Equal({10.0, 7.0, 5.0, 3.0, 0.0}, EL)
        Assert.Equal({0, 9, 9, 1, 2}, LI)
    End Sub

    <Fact>
    Public Sub FilletOfAClockwiseCornerSitsInsideTheBend()
        ' along +X from (0,0) to (10,0), then down to (10,-10), radius 2: centre (8,-2)
        ' (it was (12,-2), the tangent point taken past the corner)
        Dim C As New Drawing.PointF
        Mod_Math.FindCircleCenterWithRadiusDK(New Drawing.PointF(0, 0), New Drawing.PointF(10, 0), New Drawing.PointF(10, -10), 2.0, C)
        Assert.Equal(8.0, CDbl(C.X), 4)
        Assert.Equal(-2.0, CDbl(C.Y), 4)
    End Sub

    <Fact>
    Public Sub HoggingMomentAddsToTheAS4100InteractionSum()
        ' no axial load, Mx = -50 against 0.9 x 100: ratio 50/90 = 0.556 (it was -0.556, a pass
        ' however large the moment)
        Dim S As New MOD_SteelBeams.SteelBeam
        Dim B As New MOD_SteelBeams.Beam_Check
        Dim Code As MOD_SteelCodes.Steel_Code = Nothing
        Dim Calc As New MOD_SteelBeamCalculator.SteelBeamCalculator
        Dim r As Double = Calc.Check_SteelBeam_AS4100(S, B, Code, 0.0, -50.0, 0.0, 100.0, 100.0, 100.0, New MOD_XmlResults.MyXML_Result)
        Assert.Equal(50.0 / 90.0, r, 6)
    End Sub
End Class
