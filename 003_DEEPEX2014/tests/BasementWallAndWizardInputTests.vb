Imports System.Reflection
Imports System.Runtime.Serialization
Imports DEEPEX2014

''' <summary>
''' Basement walls generated along a plan line, the geogrid form's positive-number check and the
''' dipped-zones wizard's OK button.
''' </summary>
Public Class BasementWallAndWizardInputTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>Walls between two slabs along the points (x, y) given in pairs.</summary>
    Private Shared Function Walls(ParamArray xy() As Double) As List(Of BasementWall)
        Dim P As New MOD_3D_Project.Project3D_Deep
        If P.Slabs Is Nothing Then P.Slabs = {FormatterServices.GetUninitializedObject(GetType(MOD_ConcreteSections.ConcreteSection))}
        If P.DesignSections Is Nothing Then P.DesignSections = {}
        ' slabs on no design section keep their own Z
        Dim s1 As New Slab3D With {.Tag = "S1", .DS_Index = 99, .Z = -6}
        Dim s2 As New Slab3D With {.Tag = "S2", .DS_Index = 99, .Z = 0}
        Dim s As New SurfaceLine
        ReDim s.PT(xy.Length \ 2 - 1)
        For i = 0 To s.PT.GetUpperBound(0)
            s.PT(i).X = xy(2 * i) : s.PT(i).Y = xy(2 * i + 1)
        Next
        Dim f = FormatterServices.GetUninitializedObject(GetType(FRM_DrawPlanNew))
        Return GetType(FRM_DrawPlanNew).GetMethod("GenerateBasementWallsForLine", BF).Invoke(f, {s, s1, s2, P, "A", 0})
    End Function

    <Fact>
    Public Sub ClosedLineKeepsTheLastWallOnItsOwnSide()
        ' square 0,0 - 10,0 - 10,10 - 0,10 - 0,0: the fourth wall runs from (0,10) back to (0,0);
        ' it was made a copy of the first wall, (0,0) to (10,0)
        Dim L = Walls(0, 0, 10, 0, 10, 10, 0, 10, 0, 0)
        Assert.Equal(4, L.Count)
        Assert.Equal({0.0, 10.0, 0.0, 0.0}, {L(3).N1.X, L(3).N1.Y, L(3).N2.X, L(3).N2.Y})
    End Sub

    <Fact>
    Public Sub GeogridPositiveFieldRefusesSmallNegative()
        ' "-0.4" rounded to 0 as a Long and passed as positive
        Dim f = FormatterServices.GetUninitializedObject(GetType(FRM_Geogrids))
        Dim m = GetType(FRM_Geogrids).GetMethod("ValidatePositiveNumber", BF)
        Using t As New TextBox With {.Text = "-0.4"}
            Dim ex = Assert.Throws(Of TargetInvocationException)(Function() m.Invoke(f, {t}))
            Assert.Equal("Enter a positive value", ex.InnerException.Message)
        End Using
        Using t As New TextBox With {.Text = "2.5"}
            m.Invoke(f, {t})
        End Using
    End Sub

    <Fact>
    Public Sub DippedZonesOkWithTextInABoxKeepsTheFormOpen()
        ' "abc" as the dip angle: the implicit conversion threw out of the OK handler
        Dim f = FormatterServices.GetUninitializedObject(GetType(FRM_GenerateDippedZonesWiz))
        Dim T = GetType(FRM_GenerateDippedZonesWiz)
        For Each n In {"TXT_DipAngle", "TXT_THICK", "TXT_Spacing"}
            T.GetProperty(n, BF).SetValue(f, New TextBox With {.Text = "2"})
        Next
        T.GetProperty("TXT_DipAngle", BF).GetValue(f).Text = "abc"
        T.GetMethod("BTN_Ok_Click", BF).Invoke(f, {Nothing, EventArgs.Empty})
        Assert.Equal(0.0, CType(f, FRM_GenerateDippedZonesWiz).getVals)
    End Sub
End Class
