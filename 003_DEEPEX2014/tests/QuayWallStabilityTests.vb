Imports DEEPEX2014

''' <summary>
''' The start's default project (TXTdata\Default.QUAY, a caisson quay wall), read as Open reads a
''' project file and calculated as Calc All does (DeepCalculator.CalculateALLnew): the caisson's
''' stability sums against hand values.
''' </summary>
Public Class QuayWallStabilityTests

    <Fact>
    Public Sub CaissonStabilityTakesTheSeismicStageTheSurchargeAndTheTidalLagOnce()
        Dim start As New FormHandlersTests()
        ModMain.Enable_RT_Wall = True
        LoadType.ResetLoadTypeDescriptions(LoadType.LoadType_Describe)
        LoadKpLineValues(LineOfTextButteeKp)
        Dim P3 = MOD_3D_Project.Project3D
        Dim a, b As Boolean, t1 As String = "", t2 As String = "", v As Double
        Assert.True(MOD_XML_Save.XML_DeepEX_Save.GetFromXMLfile(ModMain.ParentDirectory & "TXTdata\Default.QUAY", a, t1, t2, v, P3, b))
        P3.InitializeFromProject()
        Dim DS = P3.DesignSections(0)
        ' a strip of 1.5 ksf from 10 to 30 ft behind the back face (x 0, ground at EL 10), from the
        ' Seismic stage (3) on
        DeepCommandCenter.AddNewSurfaceSurcharge(DS.Surcharges, -30, 10, -10, 10, 1.5, 0.0, DS, 3)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DeepCalculator.CalculateALLnew(P3, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        Finally
            closer.Dispose()
        End Try
        Dim R = DS.Staging(0).RT_Wal.MyResults

        ' the caisson's bending capacity is a number (its rebar sets have a spacing: bars per strip
        ' are the strip over it), so the results drawing can draw the wall moment
        Assert.True(DS.Staging(0).Wres.RES.MultL(0, 3) > 0)

        ' Operating (1): sea at -5, land water at 0: the base at -39, 39 wide, takes the trapezoid
        ' (2.496 + 2.176) / 2 x 39, the tidal lag once
        Assert.Equal(91.104, R.Fuplift_water(1), 3)
        ' Low wave (2), static: soil 27.772 and water 48.672 on the faces, moment about the toe
        Assert.Equal(76.444, R.FxDR(2), 3)
        Assert.Equal(3031.8, R.Mdr(2), 2)

        ' Seismic (3), kh 0.1, the same static actions plus: the stage's seismic soil thrust, its
        ' resultant at 0.6 of the 49 ft wall; Westergaard on both faces, 7/12 kh gw H^2 each with 39 ft
        ' of water, at 0.4 H; the caisson's inertia, kh 220.65 (29 x 44 + 39 x 5 ft at 0.15 kcf) at its
        ' centroid 23.752 above the base; the strip, q/pi (beta - sin beta cos 2 alpha) over the 49 ft:
        ' 8.143 at 30.295 above the base
        Dim S = DS.Staging(0).S(3)
        Dim kh = 0.1
        Dim Fw = 2 * 7 / 12.0 * kh * 0.064 * 39 ^ 2
        Assert.Equal(Fw, S.EQ_FEQwater, 3)
        Dim Fhand = 76.444 + S.EQ_FEQsoil + Fw + kh * 220.65 + 8.143
        Dim Mhand = 3031.8 + S.EQ_FEQsoil * 0.6 * 49 + Fw * 0.4 * 39 + kh * 220.65 * 23.752 + 246.7
        Assert.InRange(R.FxDR(3), Fhand - 0.01, Fhand + 0.01)
        Assert.InRange(R.Mdr(3), Mhand - 0.2, Mhand + 0.2)
        Assert.InRange(S.ToeFSrot, R.MresTotal(3) / Mhand - 0.001, R.MresTotal(3) / Mhand + 0.001)
        Assert.InRange(S.ToeFSpas, R.FXres(3) / Fhand - 0.001, R.FXres(3) / Fhand + 0.001)
    End Sub
End Class
