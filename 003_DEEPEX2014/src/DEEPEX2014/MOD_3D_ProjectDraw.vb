Imports DeepEx
Imports GeometryLibNet
Imports GeometryLibNet.Classes
Imports GeometryLibNet.PolygonOperations
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports OpenTK.Input
Imports OpenTK.Platform.Windows

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw
    Public D3_ShowAllLevels As Boolean = False 'show and draw all levels with opaque (not transparent)
    Public D3_ShowBlackWhite As Boolean = False
    'in this class we try to put all the public variables valid for common drawing for other structures, like anchors and tendon structures for example
    Partial Public Class ProjectPlanDraw

        ''' <summary>
        ''' Without an initializer this starts False. Being Shared, one value covers every
        ''' ProjectPlanDraw drawing.
        ''' </summary>
        Public Shared ShowDebugStrutGen As Boolean
        Public Shared ShowIntersectingAnchors As Boolean = False
        Public Shared ShowIntersectingAnchorCones As Boolean = False
        ''' <summary>
        ''' The only flag here that starts True, so perimeters show unless switched off.
        ''' </summary>
        Public Shared Perimeters3Dvisible As Boolean = True

    End Class
End Module
End Namespace
