Imports DEEPEX2014
Imports System.Drawing

''' <summary>
''' Picking in the section view: the outlines built around the drawn objects, and the hit tests
''' that select what lies under a click and report whether the selection changed.
''' </summary>
Public Class DetectionPathTests

    Private Shared Function Settings() As MODgraphs.GraphSetting
        Dim MyG As MODgraphs.GraphSetting
        MyG.Xmin = -20 : MyG.Xmax = 20 : MyG.Ymin = -20 : MyG.Ymax = 0
        MyG.ScaleX = 10 : MyG.ScaleY = 10
        Return MyG
    End Function

    Private Shared Function Box(ByVal x As Integer, ByVal y As Integer) As MOD_NewDrawingFunctions.DetectionPath
        Dim DP As New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        DP.GRP.AddRectangle(New Rectangle(x, y, 20, 20))
        Return DP
    End Function

    Private Shared Function Line(ByVal DP As MOD_NewDrawingFunctions.DetectionPath) As ModBorings.SurfaceLine
        Return New ModBorings.SurfaceLine With {.DetectPath = DP, .PT = {New ModMain.Dpoint With {.X = 0, .Y = 0}}}
    End Function

    <Fact>
    Public Sub ASurfaceLineWithoutOutlineDoesNotHideTheHitOnAnother()
        ' line 0 lies under the click; line 1 has never been drawn, so it has no outline yet
        Dim L As New List(Of ModBorings.SurfaceLine) From {Line(Box(0, 0)), Line(Nothing)}
        Dim Changed As Boolean
        Dim Sel() As Integer = Nothing, SelPt() As Integer = Nothing
        Assert.True(MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(L, 10, 10, Changed, Sel, SelPt))
        Assert.Equal(0, Sel(0))
        Assert.True(L(0).DetectPath.IsSelected)
    End Sub

    <Fact>
    Public Sub SelectingTheSecondSurfaceLineIsReportedAsAChange()
        Dim L As New List(Of ModBorings.SurfaceLine) From {Line(Box(100, 100)), Line(Box(0, 0))}
        Dim Changed As Boolean = False
        Dim Sel() As Integer = Nothing, SelPt() As Integer = Nothing
        Assert.True(MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(L, 10, 10, Changed, Sel, SelPt))
        Assert.True(L(1).DetectPath.IsSelected)
        Assert.True(Changed)
    End Sub

    <Fact>
    Public Sub SelectingACustomWaterSurfaceIsReportedAsAChange()
        Dim H As New MOD_StageHolders.StageHolder
        H.Water.DetectPathL = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        H.Water.DetectPathR = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        H.S.Add(New MOD_StageClass.Stage)
        H.S(0).Water.UseCustomSurface = True
        H.S(0).Water.CustomSurface.DetectPath = Box(0, 0)
        Dim Changed As Boolean = False
        Assert.Equal(0, MOD_NewDrawingFunctions.DetectWaterPixel(New List(Of MOD_StageHolders.StageHolder) From {H}, 10, 10, Changed, 0))
        Assert.True(H.S(0).Water.CustomSurface.DetectPath.IsSelected)
        Assert.True(Changed)
    End Sub

    <Fact>
    Public Sub ClearingTheLeftWaterLineOfALaterStageIsReportedAsAChange()
        Dim HL As New List(Of MOD_StageHolders.StageHolder)
        For i = 0 To 1
            Dim H As New MOD_StageHolders.StageHolder
            H.Water.DetectPathL = Box(100, 100)
            H.Water.DetectPathR = Box(200, 200)
            H.S.Add(New MOD_StageClass.Stage)
            HL.Add(H)
        Next
        HL(1).Water.DetectPathL.IsSelected = True
        ' a click on empty ground clears that selection
        Dim Changed As Boolean = False
        Assert.Equal(-1, MOD_NewDrawingFunctions.DetectWaterPixel(HL, 10, 10, Changed, 0))
        Assert.False(HL(1).Water.DetectPathL.IsSelected)
        Assert.True(Changed)
    End Sub

    <Fact>
    Public Sub AWallSurchargeOutlineReachesItsSecondPoint()
        ' a lateral load on the wall at X 0 from Z 0 down to Z -5, 2 per unit length at both ends
        Dim SU As New MOD_StripSurcharges.Surcharge With {.IsOnWall = True, .X1 = 0, .X2 = 0}
        SU.RedimPreserveStages(0)
        SU.Q(0).IsActive = True : SU.Q(0).Z1 = 0 : SU.Q(0).Z2 = -5 : SU.Q(0).qX1 = 2 : SU.Q(0).qX2 = 2
        Dim ST As New List(Of MOD_StageClass.Stage) From {New MOD_StageClass.Stage With {.SurfaceL = {New ModMain.Dpoint}}}
        Dim MyI As MODprojectInfo.ProjectInformation
        Dim DP As New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        Using bmp As New Bitmap(200, 200), g = Graphics.FromImage(bmp)
            MOD_NewDrawingFunctions.DrawSurchargeGeneral_Sprite(g, SU, ST, 0, Settings(), MyI, 1.0, 0, 0, DP)
        End Using
        ' the two base points of the outline are 5 m = 50 px apart, one under the other
        Assert.Equal(DP.X(0), DP.X(1))
        Assert.Equal(50, DP.Y(1) - DP.Y(0))
    End Sub

    <Fact>
    Public Sub TheRightWaterLineWithCustomLimitsStartsAtTheWall()
        Dim WT As New MODwater.GroundWaterStageData With {.Z = -2, .Zexc = -4}
        Dim WL As New MOD_WallTemplate.WallInstance With {.X = 0}
        Dim MyI As MODprojectInfo.ProjectInformation
        MyI.Top = 0 : MyI.Bottom = -20
        Dim DP As New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        Using bmp As New Bitmap(10, 10), g = Graphics.FromImage(bmp)
            DP.GenerateFromGroundWaterTable(g, WT, New MOD_StageClass.Stage, 0, Settings(), MyI, WL, True, -15.0, 15.0, 0, 0, DP, True, 0, New MOD_DesignSectionClass.DesignSection)
        End Using
        ' the line on the excavation side runs from the back of the wall to the right limit
        Assert.Equal(CInt((WL.X + WL.W() + 20) * 10), DP.Handle.X)
        Assert.False(DP.GRP.IsVisible(60, 40))
        Assert.True(DP.GRP.IsVisible(300, 40))
    End Sub

    <Fact>
    Public Sub AZeroPrescribedRotationStillGetsAnOutline()
        Dim P As New List(Of MOD_PrescribedConditions.PrescribedLoad)
        MOD_PrescribedConditions.PrescribedLoad.Add_PrescribedLoad(P, 0.0, 5.0, 0, -3.0, 0, 2, 0, 0)
        P(0).DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        Dim MyI As MODprojectInfo.ProjectInformation
        Using bmp As New Bitmap(10, 10), g = Graphics.FromImage(bmp)
            P(0).DetectPath.GenerateFromPrescribed(g, P(0), 0, 10.0, 10.0, 0.0, 0.0, MyI, 1.0, P(0).DetectPath)
        End Using
        ' the arc is drawn 20 px right of the point (50, 30)
        Assert.True(P(0).DetectPath.GRP.PointCount > 0)
        Dim R = P(0).DetectPath.GRP.GetBounds()
        Assert.InRange(R.Right, 65.0F, 80.0F)
    End Sub

    <Fact>
    Public Sub AWaleBeamOutlineLeavesTheSectionTypeAsStored()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvDX = 1
        ' a new wale section sets up its concrete section from the rebar table the program loads at start
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        ' a steel wale of one rectangular section
        Dim WS As New MOD_Wales.WaleSection With {.Type = 0, .nBeams = 1}
        WS.BM.Type = MOD_ConcreteDetailSection.BeamTypes.Rect : WS.BM.D = 0.3 : WS.BM.bf = 0.3
        Dim W As New MOD_WaleBeams.WaleBeam With {.WalerSectionType = 0, .Index = 0}
        W.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
        Dim MyI As MODprojectInfo.ProjectInformation
        MyI.ConvDX = 1
        W.DetectPath.GenerateFromWaleBeam(Nothing, W, New List(Of MOD_Wales.WaleSection) From {WS}, 0, Settings(), MyI, 0, 0, P3)
        Assert.Equal(CInt(MOD_ConcreteDetailSection.BeamTypes.Rect), WS.BM.Type)
    End Sub

    <Fact>
    Public Sub AHydraulicWaleWithoutMultipleBeamsIsOutlinedAsOneBeam()
        Dim keep = MOD_3D_Project.Project3D
        Try
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            ReDim P3.Steel(0)
            P3.GeneralInfo.ConvDX = 1
            MOD_3D_Project.Project3D = P3
            ' three beams are stored, but the section does not use multiple beams
            Dim HW As New MOD_HydraulicWales.HydraulicWale(0, False)
            HW.UseMultipleBeams = False : HW.nBeams = 3 : HW.Cclear = 1
            HW.MainSection.Type = MOD_ConcreteDetailSection.BeamTypes.Rect : HW.MainSection.D = 1 : HW.MainSection.bf = 1
            P3.HydraulicWalers.Add(HW)
            Dim SP As New MOD_Supports.Support With {.X = 0, .Z = -5, .IsActive = {True}}
            SP.DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
            Dim WP As New MOD_WaleBeams.WaleSupport With {.UseHydraulicWalers = True, .SectionIndex = 0}
            Dim MyI As MODprojectInfo.ProjectInformation
            MyI.ConvDX = 1
            SP.DetectPath.GenerateFromWaleBeamSupport(SP, WP, New List(Of MOD_Wales.WaleSection), 0, Settings(), MyI, 0, 0, P3)
            ' one 1 m section is 10 px tall at this scale; three of them 2 m apart would span 50 px
            Assert.InRange(SP.DetectPath.GRP.GetBounds().Height, 9.0F, 11.0F)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub ABelledStoneColumnOutlineKeepsEachSideOnItsSide()
        Dim keep = MOD_3D_Project.Project3D
        Try
            MOD_3D_Project.Project3D = New MOD_3D_Project.Project3D_Deep
            MOD_3D_Project.Project3D.StoneColumnSections.Add(New MOD_StoneColumn.StoneColumn With {.D = 1})
            ' a vertical column 10 long at X 0, diameter 1, with a bell of diameter 2 at its foot
            Dim C As New MOD_PILE_DEEPFND.Helical_Pile With {.GeneralType = 2, .X = 0, .Z = 0, .Angle = 90,
                .UseBelledCaisson = True, .BelledDiam = 2, .BelledHeight = 2, .BelledTbase = 1}
            C.Li.Add(New MOD_Lsection.Lsection(10, 0))
            Dim MyI As MODprojectInfo.ProjectInformation
            MyI.ConvDX = 1
            Dim DP As New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)
            DP.GenerateFromPile(C, 0, Settings(), MyI, DP, 0, 0, 1.0, Nothing)
            ' the axis is at pixel X 200; the outline runs down one side (4 points) and back up the other
            Assert.Equal(8, DP.PTS.Length)
            For i = 0 To 3
                Assert.True(DP.PTS(i).X < 200, "point " & i & " at " & DP.PTS(i).X)
                Assert.True(DP.PTS(i + 4).X > 200, "point " & (i + 4) & " at " & DP.PTS(i + 4).X)
            Next
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

End Class
