' Draws the stress-check overlay of each wale segment that is active at stage MyN, and tests
' whether a pixel point lies inside the plotted graph area. With OptShowAll every active segment
' is drawn. Otherwise only segments whose Z passes a tolerance test against the project's lowest
' level and viewing height are drawn. Each segment draws itself through DrawStressCheck, using
' sections, perimeters, nodes and hydraulic walers taken from P3.
Imports System.Drawing.Drawing2D
Imports Networker.NetLogger
Imports DEEPEX.Combinations
Imports DEEPEX.Types
Namespace DEEPEX2014


Partial Module MOD_3D_ProjectDraw

    Partial Public Class ProjectPlanDraw

        Public Shared Sub DrawPlan_WalerStressChecks(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting,
                                                 ByRef MyI As MODprojectInfo.ProjectInformation,
                                                 ByRef W3 As List(Of MOD_Wales3D.WaleSegment), ByRef MyN As Integer, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef Xo As Integer, ByRef Yo As Integer,
                                                             ByRef OptShowAll As Boolean, ByRef MyCurrentLevel As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim i As Integer
            Dim SS1 As Integer
            Dim IsOnViewingLevel As Boolean

            If OptShowAll Then
                For i = 0 To W3.Count - 1
                    ' Clamps the stage index to the last entry of IsActive, so a later stage
                    ' reuses the last flag. For example, with an upper bound of 4 and MyN 7, SS1
                    ' is 4.
                    SS1 = Math.Min(W3(i).IsActive.GetUpperBound(0), MyN)
                    If W3(i).IsActive(SS1) Then
                        W3(i).DrawStressCheck(g, MyN,
                                              P3.WaleSections,
                                              P3.WallPerimeters,
                                              P3.NODES,
                                                 MyG, MyI, Xo, Yo, P3.NODES_VAR, P3.HydraulicWalers, P3)
                    End If

                Next

            Else
                Dim MyZ As Double
                ' Viewing height from the project, used as the tolerance reference for every
                ' segment below.
                MyZ = P3.ViewingHeight

                Dim LZ As Double
                ' A failing lowest-level lookup draws nothing. A segment that fails is skipped
                ' and the remaining segments are still drawn.
                Try
                    ' Computed once before the loop, so all segments are compared against the same
                    ' level.
                    LZ = MOD_3D_Project.Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)


                    For i = 0 To W3.Count - 1
                        Try
                        SS1 = Math.Min(MyN, W3(i).IsActive.GetUpperBound(0))
                        If W3(i).IsActive(SS1) Then
                            IsOnViewingLevel = False
                            ' The segment is on the viewing level when its Z is within tolerance
                            ' of LZ and the viewing height.
                            If Mod_Math.VAL_IsWithinTolerance(W3(i).Z, LZ, MyZ) Then IsOnViewingLevel = True
                            If IsOnViewingLevel Then
                                W3(i).DrawStressCheck(g, MyN,
                                                  P3.WaleSections,
                                                  P3.WallPerimeters,
                                                  P3.NODES,
                                                 MyG, MyI, Xo, Yo, P3.NODES_VAR, P3.HydraulicWalers, P3)
                            End If
                        End If
                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception

                End Try
            End If
        End Sub

        Public Shared Function IsWithinGraphLimits(ByRef MyG As MODgraphs.GraphSetting, ByRef x1 As Integer, ByRef y1 As Integer) As Boolean

            ' A zero scale gives a zero-size area, so the point is accepted rather than rejected.
            If MyG.ScaleX = 0 Then Return True
            If MyG.ScaleY = 0 Then Return True

            Dim x0x As Integer
            Dim X1x As Integer
            Dim y0 As Integer
            Dim Y1x As Integer

            x0x = 0
            ' The right limit in pixels is the scaled data span. For example, ScaleX 2, Xmin 0 and
            ' Xmax 100 give 200, so x1 = 200 passes and x1 = 201 fails.
            X1x = CInt(MyG.ScaleX * (MyG.Xmax - MyG.Xmin))

            If x1 < x0x Then Return False
            If x1 > X1x Then Return False

            y0 = 0
            ' The top limit is computed in the same way from the Y span, and both ends of each
            ' range are inclusive.
            Y1x = CInt(MyG.ScaleY * (MyG.Ymax - MyG.Ymin))


            If y1 < y0 Then Return False

            If y1 > Y1x Then Return False


            Return True

        End Function

    End Class


End Module
End Namespace
