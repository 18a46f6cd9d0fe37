' Chooses how soil layers are drawn for a stage's wall: inclined walls take a separate routine
' that also receives the wall angle in radians, while all other walls use the base routine with
' the same arguments.
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallTemplate
Imports System.Drawing

Namespace DEEPEX2014


Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

#Region "DrawLayers"


        ''' <summary>
        ''' Holds no drawing logic itself, so a change to layer rendering belongs in the two
        ''' routines it calls.
        ''' </summary>
        Public Shared Sub DrawLayers(ByRef g As Graphics,
                                       ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyST As Stage, ByRef MyW As WallInstance,
                                       ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                       ByVal myXo As Integer, ByVal MyYo As Integer, ByRef MyBindex As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                                       ByRef DoNotDrawRightSideB As Boolean, ByRef BotEL As Double, ByRef P3 As Project3D_Deep)


            If MyW.WallIsInclined Then
                ' Converts the wall angle from degrees to radians, so 30 degrees becomes 30 × π /
                ' 180 ≈ 0.5236.
                Dim MyBetaWall As Double = MyW.BetaWall * Math.PI / 180.0
                DrawLayersInclinedWall(g, MyWidth, MyHeight, MyST, MyW, MyG, MyI, myXo, MyYo, MyBindex,
                     MyBetaWall, ShowTransparentB, TranLevel, DoNotDrawRightSideB, BotEL, P3)
            Else
                ' A wall that is not inclined has no angle to pass.
                DrawLayers_BASE(g, MyWidth, MyHeight, MyST, MyW, MyG, MyI, myXo, MyYo, MyBindex, ShowTransparentB, TranLevel,
                                DoNotDrawRightSideB, BotEL, P3)

            End If


        End Sub
#End Region

    End Class

End Module
End Namespace
