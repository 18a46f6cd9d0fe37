Imports DEEPEX2014

''' <summary>
''' The section drawing's graph settings (the Y scale taken from a drawing control, the minor X grid
''' of a moment graph, the axes of the wall results).
''' </summary>
Public Class SectionGraphSettingTests

    <Fact>
    Public Sub GraphScaleYIsTakenFromTheHeightOfADrawingControl()
        ' Height 650, Yo 100, Ymax 20 and Ymin -40: (650 - 100 - 50) / 60 pixels per unit.
        Dim target As Object = New System.Windows.Forms.Panel With {.Height = 650}
        Dim GS As New MODgraphs.GraphSetting With {.Ymax = 20, .Ymin = -40}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.Top = 20, .Bottom = -40}
        MOD_DrawDeepEX2D.DrawDeepEX2D.SetGraphScaleY(target, GS, 0, 100, MyI)
        Assert.Equal(500 / 60, GS.ScaleY, 9)
    End Sub

    <Fact>
    Public Sub MomentGraphKeepsItsMinorXGrid()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        ReDim P3.WallSections(0) : P3.WallSections(0) = New MOD_Walls.Wall
        P3.WallSections(0).S = 1
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {0.0, -5.0, -10.0}
        Dim M(2, 0) As Double
        M(1, 0) = 50
        W.RES.M = M
        Dim GRI As New MOD_Reports.Graph_I With {.IncludedGR = {4}}
        Dim GS As New MODgraphs.GraphSetting
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim Winst As New MOD_WallTemplate.WallInstance With {.Top = 0, .L = 10, .MyWallIndex = 0}
        MOD_DrawDeepEX2D.DrawDeepEX2D.SetGraphLIMS(W, 0, GRI, GS, MyI, Winst, P3)
        Assert.True(GS.UseMinorGridX)
    End Sub

    ''' <summary>One metric wall at X 0 (section -50 to 50), axial force at stage 0 from -10 to 10.</summary>
    Private Shared Function OneWall() As MOD_DesignSectionClass.DesignSection
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.ProjectInfo = New MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(DS.ProjectInfo, 2)
        DS.ProjectInfo.Left = -50 : DS.ProjectInfo.Right = 50
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).MyWall.X = 0 : DS.Staging(0).MyWall.Top = 0 : DS.Staging(0).MyWall.L = 10
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -50, .Y = 0}, New Dpoint With {.X = 0, .Y = 0}}
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 50, .Y = 0}}
        DS.Staging(0).S.Add(ST)
        Dim W = DS.Staging(0).Wres
        W.S = 1
        W.RES.PminST = {-10.0} : W.RES.PmaxST = {10.0}
        W.RES.HoopMin = {0.0} : W.RES.HoopMax = {0.0}
        Return DS
    End Function

    ''' <summary>The axial axis (flag 28) of wall 0 at stage 0; the section is 5 px per unit from X -50.</summary>
    Private Shared Function AxialAxis(DS As MOD_DesignSectionClass.DesignSection, Xo As Integer, StackType As Integer, Envelopes As Boolean) As MODgraphs.GraphSetting
        Dim keep As Boolean = MOD_DrawDeepEX2D.Show_Envelopes
        Try
            MOD_DrawDeepEX2D.Show_Envelopes = Envelopes
            Dim Flags(60) As Boolean
            Flags(28) = True
            Dim MyG() As MODgraphs.GraphSetting = Nothing, AxType() As Integer = Nothing
            Dim MyGS As New MODgraphs.GraphSetting With {.ScaleX = 5, .ScaleY = 5, .Xmin = -50, .Ymax = 10, .Ymin = -20}
            Using bmp As New Drawing.Bitmap(800, 400), g = Drawing.Graphics.FromImage(bmp), f As New Drawing.Font("Arial", 8)
                MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_MyXaxis(New MOD_3D_Project.Project3D_Deep, g, 0, MyG, MyGS, AxType, Xo, 0, False, 0, DS.ProjectInfo, StackType, f, f, DS, Flags, 0)
            End Using
            Return MyG(0)
        Finally
            MOD_DrawDeepEX2D.Show_Envelopes = keep
        End Try
    End Function

    <Fact>
    Public Sub AxialEnvelopeWidensTheAxisInsteadOfReplacingIt()
        ' Envelopes on, hoop force up to 300 at this stage of a circular shaft, axial envelope
        ' -20 to 100: the axis must still reach the 300 (it was cut back to the envelope's 100).
        Dim DS = OneWall()
        DS.ShapeType = 2
        DS.Staging(0).Wres.RES.HoopMax = {300.0}
        DS.Staging(0).Wres.RES.Pmin = -20 : DS.Staging(0).Wres.RES.Pmax = 100
        Assert.Equal(300.0, AxialAxis(DS, 0, 0, True).Xmax, 6)
    End Sub

    <Fact>
    Public Sub RightStackedAxisOfASingleWallStartsOneGapRightOfTheWall()
        ' Drawing origin Xo 100: the wall is at pixel 100 + 50 x 5 = 350, so the axis starts at
        ' 350 + 50 (it was 100 further right). The room right of the wall is 50 x 5 - 50 = 200
        ' px, so the axis is 200 - 50 - 30 = 120 px long over -50 to 50 (it was the 40 px floor).
        Dim DS = OneWall()
        DS.Staging(0).S(0).AnyWallIsActive = True
        Dim G = AxialAxis(DS, 100, 1, False)
        Assert.Equal(-50.0, G.Xmin, 6)
        Assert.Equal(1.2, G.ScaleX, 9)
        Assert.Equal(400.0, G.CustomLocation.X - 50 * G.ScaleX, 6)
    End Sub

End Class
