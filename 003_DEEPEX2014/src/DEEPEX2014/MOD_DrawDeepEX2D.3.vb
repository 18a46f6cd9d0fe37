' Draws stage geometry onto a Graphics surface: the ground surface lines of a stage and its walls.
' The surface routine sets the first surface setting of the design section from the global display
' flags. It then draws the left and right surface point arrays through DrawDataSeries with that
' one setting. The wall routine picks the inclined or the vertical drawing path, and adds a base
' footing only on the vertical one.
Imports DEEPEX2014.Console
Imports DEEPEX2014.DeepExSoilMat

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D


#Region " Geometry draw"


        Public Shared Sub DrawStageSurface(
            ByRef g As Graphics,
            ByVal MyXo As Integer, ByVal MyZo As Integer,
            ByRef MyS As MOD_StageClass.Stage,
            ByRef MyI As MODprojectInfo.ProjectInformation,
            ByRef MyG As MODgraphs.GraphSetting,
            ByRef DS As MOD_DesignSectionClass.DesignSection,
            ByRef MyFont As Font)

            ' Draw surface

            Const ind0 As Integer = 0
            ' The flags are written into DS itself, so they stay set after this call and affect
            ' later drawing that uses this setting.
            If Show_XY = True Then
                DS.SurfaceSettings(ind0).ShowYvalues = True
                DS.SurfaceSettings(ind0).ShowXvalues = True
            Else
                DS.SurfaceSettings(ind0).ShowYvalues = False
                DS.SurfaceSettings(ind0).ShowXvalues = False
            End If

            ' The upper bound, not the length, is passed on; a 5-point array gives 4.
            Dim MaxP As Integer = MyS.SurfaceL.GetUpperBound(0)
            ' MarkStyle is forced to 0 only in paper style; otherwise the stored style is kept.
            If OptionDrawPaperStyle = True Then
                DS.SurfaceSettings(ind0).MarkStyle = 0
            End If

            DrawDataSeries(g, MyXo, MyZo, DS.SurfaceSettings(ind0), MyG, MyS.SurfaceL, MaxP, MyFont)

            MaxP = MyS.SurfaceR.GetUpperBound(0)
            ' The right surface reuses the same setting, so both sides share marks and axis-value
            ' flags.
            DrawDataSeries(g, MyXo, MyZo, DS.SurfaceSettings(ind0), MyG, MyS.SurfaceR, MaxP, MyFont)
        End Sub

        Public Shared Sub DrawMyWall(ByRef g As Graphics,
                     ByRef MyWW As MOD_WallTemplate.WallInstance,
                     ByRef MyG As MODgraphs.GraphSetting,
                     ByVal Xo As Double, ByVal Yo As Double,
                     ByRef ShowTransparentB As Boolean,
                     ByRef TranLevel1 As Integer,
                     ByRef MyFont As Font,
                     ByRef MyN As Integer,
                     ByRef ST As MOD_StageClass.Stage,
                     ByRef DS As MOD_DesignSectionClass.DesignSection,
                     ByRef Wsec As MOD_Walls.Wall)

            If MyWW.WallIsInclined = True Then
                ' The wall angle is converted from degrees to radians; 30 degrees gives about
                ' 0.5236.
                Dim BetaRadius As Double = MyWW.BetaWall * Math.PI / 180.0
                DrawMyWallInclined(g, MyWW,
                        MyG, Xo, Yo, ShowTransparentB, TranLevel1, MyFont, MyN, ST, DS, BetaRadius, Wsec)
            Else
                DrawMyWall_BASE(g, MyWW, MyG, Xo, Yo, ShowTransparentB, TranLevel1, MyFont, MyN, ST, DS, Wsec)

                ' A footing is drawn only on this branch, after the wall body, so an inclined wall
                ' never gets one here.
                If MyWW.HasBaseFooting Then
                    DrawMyWallBaseFooting(g, MyWW, MyG, Xo, Yo, ShowTransparentB, TranLevel1, MyFont, MyN, ST, DS, Wsec)
                End If
            End If

        End Sub
#End Region
    End Class
End Module
End Namespace
