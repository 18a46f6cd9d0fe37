Imports DEEPEX2014

''' <summary>
''' Single-layer top bars sit inside the section width, and the bolt side of the corrugated sheeting
''' shear check is a force, not a stress.
''' </summary>
Public Class TopBarSpacingAndCorrugatedShearTests

    <Fact>
    Public Sub SingleLayerTopBarsAreSpreadInsideTheWidth()
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim s As New MOD_ConcreteSections.ConcreteSection(0)
        s.RStop(0).N = 4
        Dim d As New MOD_ConcreteDetailSection.ConcreteDetailedSection
        d.SetFromRectangle(s, 0.3, 1.0, True, False, True)
        ' Width 1.0 and four bars: spacing 0.25, the end bars half a spacing in from the sides.
        Assert.Equal(4, d.MyRB.Length)
        Assert.Equal(-0.375, d.MyRB(0).X, 9)
        Assert.Equal(0.375, d.MyRB(3).X, 9)
    End Sub

    <Fact>
    Public Sub CorrugatedShearUsesTheBoltForce()
        Dim s As New MOD_CorrugatedSheeting.CorrugatedSheeting With {.tSkin = 0.25, .h = 10, .FySkin = 50, .Sbolt = 6}
        s.MyBolt.ASTM_Type = MOD_Bolts.Bolt.Type_A325N
        s.MyBolt.Ast = 0.44
        Dim c As New MOD_SteelCodes.Steel_Code With {.IsService = True, .Rv = 0.4}
        Dim myI As New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(myI, 1)
        ' Skin 0.25·10·0.4·50 = 50; bolt 48·0.4·0.44 = 8.448, which governs, per bolt spacing.
        Dim v = MOD_CorrugatedSheetingCalculator.CorrugatedSheetingCalculator.CalculateShearCapacity(s, myI, c, 1.0, Nothing, False, False)
        Assert.Equal(8.448 / 6 * myI.ConvLD, v, 9)
    End Sub
End Class
