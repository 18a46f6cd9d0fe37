Imports System.Drawing
Imports DEEPEX2014

''' <summary>
''' The plan drawing of the 3D project (support reactions and rakers).
''' </summary>
Public Class PlanReactionAndRakerTests

    <Fact>
    Public Sub StrutReactionsShowAllPastTheLastActiveStage()
        ' the strut has an IsActive entry for stage 0 only; stage 3 reuses it instead of throwing
        Dim S3 As New List(Of MOD_Struts3D.Strut3DD) From {New MOD_Struts3D.Strut3DD With {.IsActive = {True}}}
        Dim P3 As New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation, .FmaxSupports = 100}
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 0, .Ymax = 10, .ScaleX = 10, .ScaleY = 10}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Using bmp As New Bitmap(50, 50), g = Graphics.FromImage(bmp)
            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_Strut_Reactions(3, g, S3, MyG, MyI, P3.WaleSegments, 0, 0, True, 0, P3, False)
        End Using
    End Sub

    <Fact>
    Public Sub RakerUnbracedTicksAtASmallScaleEnd()
        ' 0.3 px per unit: an unbraced length of 1 is under half a pixel, which gave a tick step of 0
        Dim SP As New MOD_Supports.Support With {.IsActive = {True}, .IsPrestressed = {False}, .X = 5,
            .Lfree = 10, .Angle = 0, .UseCustomUnbraced = True, .LuV = 1, .LuH = 1}
        Dim ST As New MOD_Struts.Strut
        Dim MyG As New MODgraphs.GraphSetting With {.Xmin = 0, .Xmax = 100, .Ymin = 0, .Ymax = 100, .ScaleX = 0.3, .ScaleY = 0.3, .ReverseX = True}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim draw = Threading.Tasks.Task.Run(
            Sub()
                Using bmp As New Bitmap(50, 50), g = Graphics.FromImage(bmp)
                    MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_Raker(g, SP, ST, 0, 0, 0, 5.0, MyG, MyI, Nothing, 5.0, 0.0, Nothing)
                End Using
            End Sub)
        Assert.True(draw.Wait(10000), "the raker drawing did not finish")
    End Sub

End Class
