Imports DEEPEX2014

''' <summary>
''' Issue 108, group d: the section drawing's graph settings (the Y scale taken from a drawing
''' control, the minor X grid of a moment graph, the axial axis range with envelopes).
''' </summary>
Public Class Mends108DTests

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

    <Fact>
    Public Sub AxialEnvelopeWidensTheAxisInsteadOfReplacingIt()
        ' One wall (metric), axial force only, envelopes on: stage axial -10 to 10, hoop force
        ' up to 300 at this stage, axial envelope -20 to 100. The axis must still reach the 300
        ' (it was cut back to the envelope's 100).
        Dim keep As Boolean = MOD_DrawDeepEX2D.Show_Envelopes
        Try
            MOD_DrawDeepEX2D.Show_Envelopes = True
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            Dim DS As New MOD_DesignSectionClass.DesignSection
            DS.ProjectInfo = New MODprojectInfo.ProjectInformation
            MODprojectInfo.ResetProjectInfo(DS.ProjectInfo, 2)
            DS.ProjectInfo.Left = -50 : DS.ProjectInfo.Right = 50
            DS.ShapeType = 2
            DS.Staging.Add(New MOD_StageHolders.StageHolder)
            DS.Staging(0).MyWall.X = 0 : DS.Staging(0).MyWall.Top = 0 : DS.Staging(0).MyWall.L = 10
            Dim ST As New MOD_StageClass.Stage
            ST.SurfaceL = {New Dpoint With {.X = -50, .Y = 0}, New Dpoint With {.X = 0, .Y = 0}}
            ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 50, .Y = 0}}
            DS.Staging(0).S.Add(ST)
            Dim W = DS.Staging(0).Wres
            W.S = 1
            W.RES.PminST = {-10.0} : W.RES.PmaxST = {10.0}
            W.RES.HoopMin = {0.0} : W.RES.HoopMax = {300.0}
            W.RES.Pmin = -20 : W.RES.Pmax = 100
            Dim Flags(60) As Boolean
            Flags(28) = True
            Dim MyG() As MODgraphs.GraphSetting = Nothing, AxType() As Integer = Nothing
            Dim MyGS As New MODgraphs.GraphSetting With {.ScaleX = 5, .ScaleY = 5, .Xmin = -50, .Ymax = 10, .Ymin = -20}
            Using bmp As New Drawing.Bitmap(600, 400), g = Drawing.Graphics.FromImage(bmp), f As New Drawing.Font("Arial", 8)
                MOD_DrawDeepEX2D.DrawDeepEX2D.Draw_MyXaxis(P3, g, 0, MyG, MyGS, AxType, 0, 0, False, 0, DS.ProjectInfo, 0, f, f, DS, Flags, 0)
            End Using
            Assert.Equal(300.0, MyG(0).Xmax, 6)
        Finally
            MOD_DrawDeepEX2D.Show_Envelopes = keep
        End Try
    End Sub

End Class
