Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' The soil pressure axes over the walls (MOD_DrawDeepEX2D.24) and the width of the boring table
''' (MOD_DrawDeepEX2D.33).
''' </summary>
Public Class SoilPressureAxisAndBoringTableTests

    Private Shared Function Axes(DS As MOD_DesignSectionClass.DesignSection, Xo As Integer, StackType As Integer) As MODgraphs.GraphSetting
        Dim GS As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10, .Xmin = DS.ProjectInfo.Left, .Ymax = 10, .Ymin = -30}
        Dim GR() As MODgraphs.GraphSetting = Nothing
        Dim Ax() As Integer = Nothing
        Dim show(23) As Boolean
        show(0) = True
        ' no results yet: the axis keeps its seeded span
        ReDim DS.Staging(0).Wres.SpLI(-1)
        Using bmp As New Bitmap(400, 400), g = Graphics.FromImage(bmp), f As New Font("Arial", 8)
            MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_MyXaxisSoilPressuresOnly(g, 0, GR, GS, Ax, Xo, 0, False, 0, DS.MyInfo, StackType, f, f, DS, show)
        End Using
        Return GR(0)
    End Function

    <Fact>
    Public Sub AxesAboveTheFirstOfTwoWallsReachToTheMidpointBetweenThem()
        ' Walls at X 10 and 30, left edge -50, 10 px per unit: the wall is at 600 px and the
        ' midpoint (X 20) at 700 px, so the positive side gets 100 + 20 px, of which 75% is used.
        Dim setup As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        While DS.Staging.Count < 2
            DS.Staging.Add(DS.Staging(0).Clone())
        End While
        DS.ProjectInfo.Left = -50 : DS.ProjectInfo.Right = 100
        DS.Staging(0).MyWall.X = 10 : DS.Staging(1).MyWall.X = 30
        Dim A = Axes(DS, 0, 0)
        Assert.Equal(0.75 * 120 / A.Xmax, A.ScaleX, 6)
    End Sub

    <Fact>
    Public Sub AxesRightOfTheWallMoveWithTheDrawingOriginOnce()
        Dim setup As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.ProjectInfo.Left = -50 : DS.ProjectInfo.Right = 100
        Dim x0 = Axes(DS, 0, 1).CustomLocation.X
        Dim x1 = Axes(DS, 100, 1).CustomLocation.X
        Assert.Equal(100, x1 - x0)
    End Sub

    <Fact>
    Public Sub BoringTableIsWideEnoughForTheNameWithItsDrainageTag()
        ' A drained cohesive layer is drawn as "name (DR.)"; the table width is that text plus
        ' 20 px of padding.
        Dim setup As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim B = P3.Borings(DS.BoringIndex)
        Dim S = P3.Soils(B.MyLayers(1).LayerIndx)
        S.SoilType = MODsoils.soilTypes.Cohesive
        S.Name = "A rather long name for a soil layer"
        DS.Staging(0).S(0).UndrainedAnalysis = MOD_DeepCalculator.UndrainedAnalysisCode.Drained
        Dim GS As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10, .Ymax = 10, .Ymin = -30, .ReverseY = True}
        Dim W As Integer
        Using bmp As New Bitmap(400, 400), g = Graphics.FromImage(bmp), f As New Font("Arial", 12), fc As New Font("Arial", 4)
            MOD_DrawDeepEX2D.DrawDeepEX2D.DrawBoringSectionTableFormat(g, B, GS, 0, 0, 0, DS, False, 0, f, fc, False, W, P3.Soils)
            Assert.True(W >= g.MeasureString(S.Name & " (DR.)", f).Width + 19)
        End Using
    End Sub

End Class
