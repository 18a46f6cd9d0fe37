' Rebuilds the DetectionPath of each object shown in one design section at stage MyN, so each path
' matches the current graph setting MyG and pixel origin Xo, Yo. It walks the walls, wall
' elements, ground surfaces, supports, wales, lines, nails, reinforcements, loads, footings, water
' tables, slope search items, the 3D loads and buildings held in P3, the boring, and finally the
' stages. Most groups follow one pattern: create the path if it is Nothing, call its Generate
' method, and on an exception replace it with New DetectionPath(nDES, 0, 0, 0) and call once more.
' Nearly every group has its own Try, so a failure ends only that group, while the boring retry,
' the boring position step and the final stage step run outside any Try and their exceptions reach
' the caller. It also reads the module-level flags DrawMyResults, Show_SliceResults, Show_ToeFS,
' Show_Assumptions and ShowBoringOnSide.
Option Explicit On
Imports System.Drawing.Imaging

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' Fills paths in place and returns nothing; the results are stored on the objects inside
        ''' DS and P3. nDES is handed to each new DetectionPath. SCLload reaches supports,
        ''' surcharges, prescribed, moment and uniform area loads; SCLLOADx is used only for
        ''' surcharges; SCLlineLoad serves line loads and 3D point loads; limYmin and limYmax reach
        ''' only point loads and vehicles; MyFont and MyFontC reach only the boring. All parameters
        ''' are ByRef, yet the body reassigns none of them.
        ''' </summary>
        Public Shared Sub UpdateDetectionPaths(ByRef DS As DesignSection, ByRef nDES As Integer, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer, ByRef g As Graphics, ByRef SCLload As Double, ByRef limYmin As Double, ByRef limYmax As Double, ByRef MyFont As Font, ByRef MyFontC As Font, ByRef SCLlineLoad As Double, ByRef MyViewInfo As ProjectInformation, ByRef SCLLOADx As Double, ByRef P3 As Project3D_Deep)

            Dim i As Integer
            Dim n As Integer
            ' A negative stage index returns before any path is touched, leaving existing paths
            ' unchanged; every S(MyN) lookup below needs MyN of at least 0.
            If MyN < 0 Then Exit Sub

            Try
                ' The loop runs 0 To n inclusive, so it visits n + 1 staging entries: with
                ' GetNumberOfWalls = 1 it handles Staging(0) and Staging(1). The later stage loops
                ' use the same count with j running from 1 to nStg.
                n = DS.GetNumberOfWalls
                For i = 0 To n
                    ' The path must exist before the Generate call, which is made on the path
                    ' itself and also receives that path as an argument.
                    If DS.Staging(i).MyWall.DetectPath Is Nothing Then DS.Staging(i).MyWall.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    ' Rail-track walls are built from the stage's RT_Wal object; any other wall
                    ' type is built from MyWall together with its section from GetWallSection(i,
                    ' P3).
                    If DS.Staging(i).MyWall.WallType <> WallType.Rail_Track Then
                        Try
                            DS.Staging(i).MyWall.DetectPath.GenerateFromWall(DS.Staging(i).MyWall, MyG, DS.Staging(i).MyWall.DetectPath, Xo, Yo, DS.GetWallSection(i, P3))
                        Catch ex As Exception
                            ' Retry pattern used throughout: discard the failing path, start from
                            ' a fresh DetectionPath(nDES, 0, 0, 0) and generate once more. If the
                            ' retry also throws, the exception leaves this inner Catch and is
                            ' swallowed by the outer one, which ends the loop, so later walls keep
                            ' their old paths.
                            DS.Staging(i).MyWall.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.Staging(i).MyWall.DetectPath.GenerateFromWall(DS.Staging(i).MyWall, MyG, DS.Staging(i).MyWall.DetectPath, Xo, Yo, DS.GetWallSection(i, P3))
                        End Try
                    Else
                        Try
                            DS.Staging(i).MyWall.DetectPath.GenerateFromRTWall(DS.Staging(i).RT_Wal, MyG, DS.Staging(i).MyWall.DetectPath, Xo, Yo)
                        Catch ex As Exception
                            DS.Staging(i).MyWall.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.Staging(i).MyWall.DetectPath.GenerateFromRTWall(DS.Staging(i).RT_Wal, MyG, DS.Staging(i).MyWall.DetectPath, Xo, Yo)
                        End Try
                    End If
                Next i
            Catch ex As Exception
            End Try

            Try
                ' The Count check only avoids an empty loop; with Count = 0, n would be -1 and For
                ' 0 To -1 would not run anyway.
                If DS.WallElements.Count > 0 Then
                    n = DS.WallElements.Count - 1
                    For i = 0 To n
                        If DS.WallElements(i).DetectPath Is Nothing Then DS.WallElements(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        Try
                            ' The section is chosen per stage: WallProperty(MyN) gives the index
                            ' into P3.WallSections, so the element is generated with the section
                            ' assigned for stage MyN.
                            DS.WallElements(i).DetectPath.GenerateFromWallElement(DS.WallElements(i), P3.WallSections(DS.WallElements(i).WallProperty(MyN)), MyG, DS.WallElements(i).DetectPath, Xo, Yo)
                        Catch ex As Exception
                            ' A failure here, or a section index outside P3.WallSections, throws
                            ' again on the retry and ends the wall element loop through the outer
                            ' Catch.
                            DS.WallElements(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.WallElements(i).DetectPath.GenerateFromWallElement(DS.WallElements(i), P3.WallSections(DS.WallElements(i).WallProperty(MyN)), MyG, DS.WallElements(i).DetectPath, Xo, Yo)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try


            Try
                ' Left ground surface points of stage 0 at stage MyN. GetUpperBound(0) is -1 for
                ' an empty array, so no point is visited; a Nothing array throws and the outer
                ' Catch skips the whole left surface.
                n = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                For i = 0 To n
                    If DS.Staging(0).S(MyN).SurfaceL(i).DetectPath Is Nothing Then DS.Staging(0).S(MyN).SurfaceL(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    ' The coordinates are read into locals before the Try so the retry in the
                    ' Catch uses the same point.
                    Dim D1 As Double = DS.Staging(0).S(MyN).SurfaceL(i).X
                    Dim D2 As Double = DS.Staging(0).S(MyN).SurfaceL(i).Y
                    Try
                        ' Each surface point gets its own path through GenerateFromPoint with
                        ' SurfaceSettings(0); the right surface and the later stages use the same
                        ' setting.
                        DS.Staging(0).S(MyN).SurfaceL(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(0).S(MyN).SurfaceL(i).DetectPath)
                    Catch ex As Exception
                        DS.Staging(0).S(MyN).SurfaceL(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        DS.Staging(0).S(MyN).SurfaceL(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(0).S(MyN).SurfaceL(i).DetectPath)
                    End Try
                Next i
            Catch ex As Exception
            End Try

            Try
                ' Same per-point treatment for the right ground surface of stage 0.
                n = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                For i = 0 To n
                    If DS.Staging(0).S(MyN).SurfaceR(i).DetectPath Is Nothing Then DS.Staging(0).S(MyN).SurfaceR(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    Dim D1 As Double = DS.Staging(0).S(MyN).SurfaceR(i).X
                    Dim D2 As Double = DS.Staging(0).S(MyN).SurfaceR(i).Y
                    Try
                        DS.Staging(0).S(MyN).SurfaceR(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(0).S(MyN).SurfaceR(i).DetectPath)
                    Catch ex As Exception
                        DS.Staging(0).S(MyN).SurfaceR(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        DS.Staging(0).S(MyN).SurfaceR(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(0).S(MyN).SurfaceR(i).DetectPath)
                    End Try
                Next i
            Catch ex As Exception
            End Try

            ' Later stages contribute only their right surface points; their left surfaces are not
            ' visited here.
            If DS.GetNumberOfWalls > 0 Then
                Dim nStg As Integer = DS.GetNumberOfWalls
                For j = 1 To nStg
                    ' The Try sits inside the stage loop, so a failure on one stage ends only that
                    ' stage's points and the next stage still runs.
                    Try
                        n = DS.Staging(j).S(MyN).SurfaceR.GetUpperBound(0)
                        For i = 0 To n
                            Dim D1 As Double = DS.Staging(j).S(MyN).SurfaceR(i).X
                            Dim D2 As Double = DS.Staging(j).S(MyN).SurfaceR(i).Y
                            Try
                                ' There is no Nothing check here: a missing path raises inside the
                                ' Try, and the Catch then creates it and retries, so the Catch
                                ' also covers first-time creation.
                                DS.Staging(j).S(MyN).SurfaceR(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(j).S(MyN).SurfaceR(i).DetectPath)
                            Catch ex As Exception
                                DS.Staging(j).S(MyN).SurfaceR(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                                DS.Staging(j).S(MyN).SurfaceR(i).DetectPath.GenerateFromPoint(g, DS.SurfaceSettings(0), MyG, D1, D2, Xo, Yo, DS.Staging(j).S(MyN).SurfaceR(i).DetectPath)
                            End Try
                        Next i
                    Catch ex As Exception
                    End Try
                Next j
            End If

            Try
                If DS.Supports.Count > 0 Then
                    n = DS.Supports.Count - 1
                    For i = 0 To n
                        Try
                            ' Supports have no Nothing check either; a missing path is created by
                            ' the Catch after the first call fails. The generator receives DS and
                            ' P3 as well as the load scale SCLload.
                            DS.Supports(i).DetectPath.GenerateFromSupport(DS.Supports(i), MyN, MyG, MyViewInfo, DS.Supports(i).DetectPath, Xo, Yo, SCLload, DS, P3)
                        Catch ex As Exception
                            DS.Supports(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.Supports(i).DetectPath.GenerateFromSupport(DS.Supports(i), MyN, MyG, MyViewInfo, DS.Supports(i).DetectPath, Xo, Yo, SCLload, DS, P3)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try

            Try
                If DS.SupportElements.Count > 0 Then
                    n = DS.SupportElements.Count - 1
                    For i = 0 To n
                        ' Coil tie-backs are skipped, so the path on their MySupport is neither
                        ' created nor refreshed by this method.
                        If DS.SupportElements(i).Type <> TieBackType.Coil Then
                            Try
                                DS.SupportElements(i).MySupport.DetectPath.GenerateFromSupport(DS.SupportElements(i).MySupport, MyN, MyG, MyViewInfo, DS.SupportElements(i).MySupport.DetectPath, Xo, Yo, SCLload, DS, P3)
                            Catch ex As Exception
                                DS.SupportElements(i).MySupport.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                                DS.SupportElements(i).MySupport.DetectPath.GenerateFromSupport(DS.SupportElements(i).MySupport, MyN, MyG, MyViewInfo, DS.SupportElements(i).MySupport.DetectPath, Xo, Yo, SCLload, DS, P3)
                            End Try
                        End If
                    Next i
                End If
            Catch ex As Exception
            End Try
            Try
                If DS.WaleBeams.Count > 0 Then
                    n = DS.WaleBeams.Count - 1
                    For i = 0 To n
                        If DS.WaleBeams(i).DetectPath Is Nothing Then DS.WaleBeams(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        ' Wale beams have no retry: an exception ends the whole wale loop through
                        ' the outer Catch, and later beams keep their old paths. The generator
                        ' receives every wale section in P3.WaleSections plus P3 itself.
                        DS.WaleBeams(i).DetectPath.GenerateFromWaleBeam(g, DS.WaleBeams(i), P3.WaleSections, MyN, MyG, MyViewInfo, Xo, Yo, P3)
                    Next
                End If
            Catch ex As Exception
            End Try

            Try

                ' Layer lines are refreshed only in custom line mode. A new path gets the line
                ' index i as its third argument, unlike most paths here, which pass 0.
                If DS.UseCustomLineMode = True Then
                    For i = 0 To DS.LayerLines.Count - 1
                        If DS.LayerLines(i).DetectPath Is Nothing Then DS.LayerLines(i).DetectPath = New DetectionPath(nDES, 0, i, 0)
                        ' The line builds its own path through GenerateDetectionPaths with
                        ' LayerLineSettings(0); the same lines are processed again further down
                        ' through GenerateFromSurfaceLine.
                        DS.LayerLines(i).GenerateDetectionPaths(Xo, Yo, MyG, DS.LayerLines(i).DetectPath, DS.LayerLineSettings(0), nDES, g)
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                If DS.FEM_sectionLines.Count > 0 Then
                    For i = 0 To DS.FEM_sectionLines.Count - 1
                        ' FEM section lines are handled through their inner myline in the same way
                        ' as layer lines, with the same LayerLineSettings(0), regardless of custom
                        ' line mode.
                        If DS.FEM_sectionLines(i).myline.DetectPath Is Nothing Then DS.FEM_sectionLines(i).myline.DetectPath = New DetectionPath(nDES, 0, i, 0)
                        DS.FEM_sectionLines(i).myline.GenerateDetectionPaths(Xo, Yo, MyG, DS.FEM_sectionLines(i).myline.DetectPath, DS.LayerLineSettings(0), nDES, g)
                    Next
                End If
            Catch ex As Exception
            End Try


            Try
                ' Pore pressure lines are refreshed in every mode and share LayerLineSettings(0);
                ' with no per-line Try, one failing line ends the rest of this group.
                For Each l1 As SurfaceLine In DS.PorePressureLines
                    If l1.DetectPath Is Nothing Then l1.DetectPath = New DetectionPath(nDES, 0, i, 0)
                    l1.GenerateDetectionPaths(Xo, Yo, MyG, l1.DetectPath, DS.LayerLineSettings(0), nDES, g)
                Next
            Catch ex As Exception
            End Try

            Try
                If DS.SoilNails.Count > 0 Then
                    n = DS.SoilNails.Count - 1
                    For i = 0 To n
                        Try
                            ' Each nail's tieback is looked up by its TiebackIndex in P3.Tiebacks;
                            ' an index outside that list throws on both attempts and the outer
                            ' Catch ends the nail loop.
                            DS.SoilNails(i).DetectPath.GenerateFromNail(DS.SoilNails(i), P3.Tiebacks(DS.SoilNails(i).TiebackIndex), MyN, MyG, MyViewInfo, DS.SoilNails(i).DetectPath, Xo, Yo)
                        Catch ex As Exception
                            DS.SoilNails(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.SoilNails(i).DetectPath.GenerateFromNail(DS.SoilNails(i), P3.Tiebacks(DS.SoilNails(i).TiebackIndex), MyN, MyG, MyViewInfo, DS.SoilNails(i).DetectPath, Xo, Yo)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try
            Try
                ' This group tests for Nothing rather than Count; an empty list gives n = -1, so
                ' the loop body never runs. Every reinforcement is generated against
                ' P3.Tiebacks(0).
                If DS.SoilReinforcements Is Nothing = False Then
                    n = DS.SoilReinforcements.Count - 1
                    For i = 0 To n
                        Try
                            DS.SoilReinforcements(i).DetectPath.GenerateFromSoilReinforcement(DS.SoilReinforcements(i), P3.Tiebacks(0), MyN, MyG, MyViewInfo, DS.SoilReinforcements(i).DetectPath, Xo, Yo)
                        Catch ex As Exception
                            DS.SoilReinforcements(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.SoilReinforcements(i).DetectPath.GenerateFromSoilReinforcement(DS.SoilReinforcements(i), P3.Tiebacks(0), MyN, MyG, MyViewInfo, DS.SoilReinforcements(i).DetectPath, Xo, Yo)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try

            Try
                If DS.SoilNailFacings.Count > 0 Then
                    n = DS.SoilNailFacings.Count - 1

                    For i = 0 To n
                        Try
                            ' Facings follow the same retry pattern, with only stage, graph
                            ' setting, view and origin as inputs.
                            DS.SoilNailFacings(i).DetectPath.GenerateFromSoilNailFacing(DS.SoilNailFacings(i), MyN, MyG, MyViewInfo, DS.SoilNailFacings(i).DetectPath, Xo, Yo)
                        Catch ex As Exception
                            DS.SoilNailFacings(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.SoilNailFacings(i).DetectPath.GenerateFromSoilNailFacing(DS.SoilNailFacings(i), MyN, MyG, MyViewInfo, DS.SoilNailFacings(i).DetectPath, Xo, Yo)

                        End Try
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                If DS.Surcharges.Count > 0 Then
                    n = DS.Surcharges.Count - 1
                    For i = 0 To n
                        Try
                            ' Each surcharge receives the whole stage-0 S array rather than a
                            ' single stage entry, together with both load scales SCLload and
                            ' SCLLOADx.
                            DS.Surcharges(i).DetectPath.GenerateFromSurcharge(DS.Surcharges(i), DS.Staging(0).S, MyN, MyG, MyViewInfo, SCLload, Xo, Yo, DS.Surcharges(i).DetectPath, SCLLOADx)
                        Catch ex As Exception
                            DS.Surcharges(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.Surcharges(i).DetectPath.GenerateFromSurcharge(DS.Surcharges(i), DS.Staging(0).S, MyN, MyG, MyViewInfo, SCLload, Xo, Yo, DS.Surcharges(i).DetectPath, SCLLOADx)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try

            Try
                If DS.LineLoads.Count > 0 Then
                    n = DS.LineLoads.Count - 1
                    For i = 0 To n
                        Try
                            ' Line loads are scaled by SCLlineLoad and also receive the Graphics
                            ' object g.
                            DS.LineLoads(i).DetectPath.GenerateFromLineLoad(g, DS.LineLoads(i), MyN, MyG, MyViewInfo, SCLlineLoad, Xo, Yo, DS.LineLoads(i).DetectPath)
                        Catch ex As Exception
                            DS.LineLoads(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.LineLoads(i).DetectPath.GenerateFromLineLoad(g, DS.LineLoads(i), MyN, MyG, MyViewInfo, SCLlineLoad, Xo, Yo, DS.LineLoads(i).DetectPath)
                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try

            Try
                If P3.Footings.Count > 0 Then
                    n = P3.Footings.Count - 1
                    For i = 0 To n
                        Try
                            ' Footings come from P3 and are placed relative to the stage-0 wall
                            ' position MyWall.X, MyWall.Y and DS.AngleFromY; both True arguments
                            ' are fixed for every footing.
                            P3.Footings(i).DetectPath.GenerateFromFooting(g, MyG.ScaleX, MyG.ScaleY, P3.Footings(i), MyG, MyN, MyViewInfo, True, True, Xo, Yo, P3.Footings(i).DetectPath, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY)
                        Catch ex As Exception
                            P3.Footings(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            P3.Footings(i).DetectPath.GenerateFromFooting(g, MyG.ScaleX, MyG.ScaleY, P3.Footings(i), MyG, MyN, MyViewInfo, True, True, Xo, Yo, P3.Footings(i).DetectPath, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY)

                        End Try
                    Next i
                End If
            Catch ex As Exception
            End Try


            Try
                ' When the water surface is not custom, left and right water-table paths are
                ' generated per stage between horizontal limits computed here; otherwise the
                ' single custom water surface of stage 0 is built as a line.
                If DS.Water(0, MyN).UseCustomSurface = False Then
                    ' Default right limit is the X of the last right-surface point: with SurfaceR
                    ' points from X = 10 to X = 30, myX1 starts at 30.
                    Dim myX1 As Double = DS.Staging(0).S(MyN).SurfaceR(DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)).X
                    Dim myX2 As Double

                    If DS.UseRightWall = True Then
                        myX2 = DS.Staging(0).S(MyN).SurfaceR(0).X
                        If DS.Staging(1).S(MyN).UseDifferentCenterWaterEL Then
                            ' With a right wall and a different center water elevation in stage 1,
                            ' the right water path of stage 0 stops at 40 % of the surface span:
                            ' for X = 10 to 30, myX1 = 10 + 0.4 × 20 = 18, and myX2 = 10 + 0.6 ×
                            ' 20 = 22.
                            myX1 = DS.Staging(0).S(MyN).SurfaceR(0).X + 0.4 * (DS.Staging(0).S(MyN).SurfaceR(DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)).X - DS.Staging(0).S(MyN).SurfaceR(0).X)
                            myX2 = DS.Staging(0).S(MyN).SurfaceR(0).X + 0.6 * (DS.Staging(0).S(MyN).SurfaceR(DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)).X - DS.Staging(0).S(MyN).SurfaceR(0).X)
                        End If
                    End If
                    Try
                        ' The left water path of stage 0 runs from the first left-surface X of
                        ' surface entry S(0) to the wall X; the right one below runs from the
                        ' first right-surface X to myX1. The two calls differ in the boolean after
                        ' the path, False here and True there, and both pass stage index 0.
                        If DS.Staging(0).Water.DetectPathL Is Nothing Then DS.Staging(0).Water.DetectPathL = New DetectionPath(nDES, 0, 0, 0)

                        DS.Staging(0).Water.DetectPathL.GenerateFromGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(0).MyWall, True, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).MyWall.X, Xo, Yo, DS.Staging(0).Water.DetectPathL, False, 0, DS)
                    Catch ex As Exception
                        DS.Staging(0).Water.DetectPathL = New DetectionPath(nDES, 0, 0, 0)
                        DS.Staging(0).Water.DetectPathL.GenerateFromGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(0).MyWall, True, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).MyWall.X, Xo, Yo, DS.Staging(0).Water.DetectPathL, False, 0, DS)
                    End Try
                    Try

                        If DS.Staging(0).Water.DetectPathR Is Nothing Then DS.Staging(0).Water.DetectPathR = New DetectionPath(nDES, 0, 0, 0)

                        DS.Staging(0).Water.DetectPathR.GenerateFromGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(0).MyWall, True, DS.Staging(0).S(MyN).SurfaceR(0).X, myX1, Xo, Yo, DS.Staging(0).Water.DetectPathR, True, 0, DS)
                    Catch ex As Exception
                        DS.Staging(0).Water.DetectPathR = New DetectionPath(nDES, 0, 0, 0)
                        DS.Staging(0).Water.DetectPathR.GenerateFromGroundWaterTable(g, DS.Staging(0).S(MyN).Water, DS.Staging(0).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(0).MyWall, True, DS.Staging(0).S(MyN).SurfaceR(0).X, myX1, Xo, Yo, DS.Staging(0).Water.DetectPathR, True, 0, DS)
                    End Try

                    If DS.GetNumberOfWalls > 0 Then
                        Dim nStg As Integer = DS.GetNumberOfWalls
                        For j = 1 To nStg
                            ' For stage j the left water limit is the first right-surface X of the
                            ' previous stage, so stage j's left path starts where stage j - 1's
                            ' right surface begins.
                            myX2 = DS.Staging(j - 1).S(MyN).SurfaceR(0).X
                            ' The left water path of stage j is regenerated only when that stage
                            ' uses a different center water elevation; otherwise its existing left
                            ' path stays as it is. There is no Nothing check, so a missing path is
                            ' created by the Catch.
                            If DS.Staging(j).S(MyN).UseDifferentCenterWaterEL = False Then
                            Else
                                Try
                                    DS.Staging(j).Water.DetectPathL.GenerateFromGroundWaterTable(g, DS.Staging(j).S(MyN).Water, DS.Staging(j).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(j).MyWall, True, myX2, DS.Staging(j).MyWall.X, Xo, Yo, DS.Staging(j).Water.DetectPathL, False, j, DS)
                                Catch ex As Exception
                                    DS.Staging(j).Water.DetectPathL = New DetectionPath(nDES, 0, 0, 0)
                                    DS.Staging(j).Water.DetectPathL.GenerateFromGroundWaterTable(g, DS.Staging(j).S(MyN).Water, DS.Staging(j).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(j).MyWall, True, myX2, DS.Staging(j).MyWall.X, Xo, Yo, DS.Staging(j).Water.DetectPathL, False, j, DS)
                                End Try
                            End If
                            Try
                                ' The right water path of stage j runs from its first
                                ' right-surface X to the stage's GetRightXLimit and passes the
                                ' stage index j.
                                DS.Staging(j).Water.DetectPathR.GenerateFromGroundWaterTable(g, DS.Staging(j).S(MyN).Water, DS.Staging(j).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(j).MyWall, True, DS.Staging(j).S(MyN).SurfaceR(0).X, DS.Staging(j).S(MyN).GetRightXLimit, Xo, Yo, DS.Staging(j).Water.DetectPathR, True, j, DS)
                            Catch ex As Exception
                                DS.Staging(j).Water.DetectPathR = New DetectionPath(nDES, 0, 0, 0)
                                DS.Staging(j).Water.DetectPathR.GenerateFromGroundWaterTable(g, DS.Staging(j).S(MyN).Water, DS.Staging(j).S(MyN), MyN, MyG, MyViewInfo, DS.Staging(j).MyWall, True, DS.Staging(j).S(MyN).SurfaceR(0).X, DS.Staging(j).S(MyN).GetRightXLimit, Xo, Yo, DS.Staging(j).Water.DetectPathR, True, j, DS)
                            End Try
                        Next j
                    End If
                Else
                    ' The custom water surface path passes MyN as its fourth argument, unlike the
                    ' other new paths here, and is built through the line's own
                    ' GenerateDetectionPaths with LayerLineSettings(0).
                    If DS.Staging(0).S(MyN).Water.CustomSurface.DetectPath Is Nothing Then DS.Staging(0).S(MyN).Water.CustomSurface.DetectPath = New DetectionPath(nDES, 0, 0, MyN)
                    DS.Staging(0).S(MyN).Water.CustomSurface.GenerateDetectionPaths(Xo, Yo, MyG, DS.Staging(0).S(MyN).Water.CustomSurface.DetectPath, DS.LayerLineSettings(0), nDES, g)
                End If
            Catch ex As Exception
            End Try

            ' In custom line mode the layer lines are processed a second time, now through their
            ' path's GenerateFromSurfaceLine with SurfaceSettings(0) and nDES, acting on the same
            ' DetectPath objects that GenerateDetectionPaths filled above.
            If DS.UseCustomLineMode = True Then
                Try
                    For Each l1 As SurfaceLine In DS.LayerLines
                        If l1.DetectPath Is Nothing Then l1.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        l1.DetectPath.GenerateFromSurfaceLine(g, l1, MyN, MyG, MyViewInfo, Xo, Yo, l1.DetectPath, nDES, DS.SurfaceSettings(0))
                    Next
                Catch ex As Exception
                End Try
            End If
            Try
                ' Custom slope surface lines of stage 0 at stage MyN use the same surface-line
                ' generator; one failing line ends the rest of this group.
                For Each l1 As SurfaceLine In DS.Staging(0).S(MyN).CustomSlopeSurface
                    If l1.DetectPath Is Nothing Then l1.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    l1.DetectPath.GenerateFromSurfaceLine(g, l1, MyN, MyG, MyViewInfo, Xo, Yo, l1.DetectPath, nDES, DS.SurfaceSettings(0))
                Next
            Catch ex As Exception
            End Try

            Try
                ' The auto-search start line is built only when slope stability is analyzed,
                ' automatic search is on in SlopeSR(0), the stage asks for a start surface, and
                ' that surface's PT is not Nothing.
                If DS.Staging(0).S(MyN).AnalyzeSlopeStability Then
                    If DS.SlopeSR(0).AUTO_Use Then
                        If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then
                            If DS.Staging(0).S(MyN).SlopeAutoSearchStart.PT IsNot Nothing Then
                                If DS.Staging(0).S(MyN).SlopeAutoSearchStart.DetectPath Is Nothing Then DS.Staging(0).S(MyN).SlopeAutoSearchStart.DetectPath = New DetectionPath(nDES, 0, 0, 0)
                                DS.Staging(0).S(MyN).SlopeAutoSearchStart.DetectPath.GenerateFromSurfaceLine(g, DS.Staging(0).S(MyN).SlopeAutoSearchStart, MyN, MyG, MyViewInfo, Xo, Yo, DS.Staging(0).S(MyN).SlopeAutoSearchStart.DetectPath, nDES, DS.SurfaceSettings(0))
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                ' An empty list jumps to skipper, which lies inside the same Try, so it acts as a
                ' Count > 0 guard. Prescribed loads have no retry; an exception ends the loop.
                If DS.PrescribedLoads.Count = 0 Then GoTo skipper
                n = DS.PrescribedLoads.Count - 1
                For i = 0 To n
                    If DS.PrescribedLoads(i).DetectPath Is Nothing Then DS.PrescribedLoads(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    DS.PrescribedLoads(i).DetectPath.GenerateFromPrescribed(g, DS.PrescribedLoads(i), MyN, MyG.ScaleX, MyG.ScaleY, Xo, Yo, MyViewInfo, SCLload, DS.PrescribedLoads(i).DetectPath)
                Next
skipper:
            Catch ex As Exception
            End Try

            Try
                If DS.MomentLoads.Count > 0 Then
                    n = DS.MomentLoads.Count - 1
                    For i = 0 To n
                        Try
                            ' Moment loads take ScaleX and ScaleY separately instead of MyG, plus
                            ' SCLload.
                            DS.MomentLoads(i).DetectPath.GenerateFromMoment(g, DS.MomentLoads(i), MyN, MyG.ScaleX, MyG.ScaleY, Xo, Yo, MyViewInfo, SCLload, DS.MomentLoads(i).DetectPath)
                        Catch ex As Exception
                            DS.MomentLoads(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.MomentLoads(i).DetectPath.GenerateFromMoment(g, DS.MomentLoads(i), MyN, MyG.ScaleX, MyG.ScaleY, Xo, Yo, MyViewInfo, SCLload, DS.MomentLoads(i).DetectPath)
                        End Try

                    Next

                End If
            Catch ex As Exception
            End Try
            'PATHS3D
            Try
                ' 3D uniform area surcharges marked LoadIsGlobalOnly are skipped on the first
                ' attempt; position uses the stage-0 wall Y.
                If P3.UniformAreaSurcharges Is Nothing = False Then
                    n = P3.UniformAreaSurcharges.Count - 1
                    For i = 0 To n
                        Try
                            If P3.UniformAreaSurcharges(i).LoadIsGlobalOnly = False Then P3.UniformAreaSurcharges(i).DetectPath.GenerateFromUniformSurcharge(MyN, P3.UniformAreaSurcharges(i), DS.Staging(0).MyWall.Y, Xo, Yo, MyG, MyViewInfo, SCLload, P3.UniformAreaSurcharges(i).DetectPath)
                        Catch ex As Exception
                            P3.UniformAreaSurcharges(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            P3.UniformAreaSurcharges(i).DetectPath.GenerateFromUniformSurcharge(MyN, P3.UniformAreaSurcharges(i), DS.Staging(0).MyWall.Y, Xo, Yo, MyG, MyViewInfo, SCLload, P3.UniformAreaSurcharges(i).DetectPath)
                        End Try

                    Next i
                End If
            Catch ex As Exception
            End Try
            'PATHS3D
            Try
                ' A Nothing array jumps to skipper5, after End Try; leaving a Try block with GoTo
                ' is allowed in Visual Basic. Point loads are an array, so GetUpperBound(0) gives
                ' the last index.
                If P3.PointLoads Is Nothing Then GoTo skipper5
                n = P3.PointLoads.GetUpperBound(0)
                For i = 0 To n
                    Try
                        ' Point loads are generated in 2D using SCLlineLoad, the vertical limits
                        ' limYmin and limYmax, and P3.GeneralInfo.
                        P3.PointLoads(i).DetectPath.GenerateFromPointLoad2D(g, P3.PointLoads(i), MyN, Xo, Yo, MyG, SCLlineLoad, limYmin, limYmax, P3.PointLoads(i).DetectPath, P3.GeneralInfo)
                    Catch ex As Exception
                        P3.PointLoads(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        P3.PointLoads(i).DetectPath.GenerateFromPointLoad2D(g, P3.PointLoads(i), MyN, Xo, Yo, MyG, SCLlineLoad, limYmin, limYmax, P3.PointLoads(i).DetectPath, P3.GeneralInfo)
                    End Try
                Next i

            Catch ex As Exception
            End Try
skipper5:
            'PATHS3D
            Try
                ' Vehicles use the same Nothing check and GoTo pattern and also receive limYmin
                ' and limYmax.
                If P3.Vehicles Is Nothing Then GoTo skipperSS
                n = P3.Vehicles.GetUpperBound(0)
                For i = 0 To n
                    Try
                        P3.Vehicles(i).DetectPath.GenerateFromVehicle(g, P3.Vehicles(i), MyN, MyG, Xo, Yo, MyViewInfo, P3.Vehicles(i).DetectPath, limYmin, limYmax)

                    Catch ex As Exception
                        P3.Vehicles(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        P3.Vehicles(i).DetectPath.GenerateFromVehicle(g, P3.Vehicles(i), MyN, MyG, Xo, Yo, MyViewInfo, P3.Vehicles(i).DetectPath, limYmin, limYmax)
                    End Try
                Next i

            Catch ex As Exception
            End Try
skipperSS:
            'PATHS3D
            Try
                If P3.Buildings Is Nothing Then GoTo skippU
                n = P3.Buildings.Count - 1
                For i = 0 To n
                    Try
                        ' Buildings are placed from the stage-0 wall X and Y and DS.AngleFromY, as
                        ' footings are.
                        P3.Buildings(i).DetectPath.GenerateFromBuilding(P3.Buildings(i), MyN, DS.Staging(0).MyWall.Y, Xo, Yo, MyG, P3.Buildings(i).DetectPath, DS.Staging(0).MyWall.X, DS.AngleFromY)
                    Catch ex As Exception
                        P3.Buildings(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                        P3.Buildings(i).DetectPath.GenerateFromBuilding(P3.Buildings(i), MyN, DS.Staging(0).MyWall.Y, Xo, Yo, MyG, P3.Buildings(i).DetectPath, DS.Staging(0).MyWall.X, DS.AngleFromY)
                    End Try
                Next i

            Catch ex As Exception
            End Try
skippU:
            'PATHS3D
            Try
                If Not DS.MSEwalls Is Nothing Then
                    n = DS.MSEwalls.GetUpperBound(0)
                    For i = 0 To n
                        Try
                            If DS.MSEwalls(i).DetectPath Is Nothing Then DS.MSEwalls(i).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            ' MSE walls have no retry; the per-wall Try swallows a failure so the
                            ' next wall still runs.
                            DS.MSEwalls(i).DetectPath.GenerateFromMSEwall(DS.MSEwalls(i), MyN, MyG, Xo, Yo)
                        Catch ex As Exception
                        End Try
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                ' Slice results need both SlopeStabIsCalculated and IsCalculated at stage MyN; And
                ' evaluates both operands, so both properties are read even when the first is
                ' False.
                If DS.Staging(0).S(MyN).SlopeStabIsCalculated And DS.Staging(0).S(MyN).IsCalculated Then
                    If DrawMyResults(18) Or DrawMyResults(19) Then
                        If Show_SliceResults Then
                            Dim MyPath As DetectionPath = New DetectionPath(0, 0, 0, 0)
                            Try
                                MyPath.GenerateFromSlopeSurface(DS.Staging(0).S(MyN).SlopeSur, MyN, Xo, Yo, MyG, nDES)
                            Catch ex As Exception
                                i = i
                            End Try
                        End If
                    End If
                End If
                If DS.Staging(0).S(MyN).IsCalculated Then
                    If Show_SliceResults And Show_ToeFS Then
                        ' The circular toe surface of stage 0 is used only when circular FS is
                        ' enabled and ToeFS_Circular is positive.
                        If DS.Staging(0).S(MyN).Use_FS_Circular And DS.Staging(0).S(MyN).ToeFS_Circular > 0 Then
                            Dim MyPath As DetectionPath = New DetectionPath(0, 0, 0, 0)
                            Try
                                MyPath.GenerateFromSlopeSurface(DS.Staging(0).S(MyN).CircSurface, MyN, Xo, Yo, MyG, nDES)
                            Catch ex As Exception
                                i = i
                            End Try
                        End If
                        ' With a right wall, the circular surface of Staging(1) is handled by the
                        ' same rule.
                        If DS.UseRightWall = True Then
                            If DS.Staging(1).S(MyN).Use_FS_Circular And DS.Staging(1).S(MyN).ToeFS_Circular > 0 Then
                                Dim MyPath As DetectionPath = New DetectionPath(0, 0, 0, 0)
                                Try
                                    MyPath.GenerateFromSlopeSurface(DS.Staging(1).S(MyN).CircSurface, MyN, Xo, Yo, MyG, nDES)
                                Catch ex As Exception
                                    i = i
                                End Try
                            End If
                        End If
                    End If
                End If


            Catch ex As Exception
            End Try
            ' Slope search assumptions are refreshed only when Show_Assumptions is set and slope
            ' stability is analyzed for stage MyN; this test sits outside any Try, so a missing
            ' stage entry throws to the caller.
            If Show_Assumptions And DS.Staging(0).S(MyN).AnalyzeSlopeStability Then

                If DS.SlopeSR(0).AUTO_Use = False Then
                    ' In manual mode the grid and radius-limit paths are not refreshed while the
                    ' PushAddSlopeRect command is active.
                    If Not (DeepCommandManager.IsActive("PushAddSlopeRect")) Then
                        Try
                            If DS.SlopeSR(0).DetectPath Is Nothing Then DS.SlopeSR(0).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.SlopeSR(0).DetectPath.GenerateFromSlopeGrid(g, DS.SlopeSR(0), MyG, MyViewInfo, Xo, Yo, DS, 0)
                        Catch ex As Exception
                            DS.SlopeSR(0).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                            DS.SlopeSR(0).DetectPath.GenerateFromSlopeGrid(g, DS.SlopeSR(0), MyG, MyViewInfo, Xo, Yo, DS, 0)
                        End Try

                        Try
                            ' The radius-limit path DetectPathR has no Nothing check; the Catch
                            ' creates it after the first failure.
                            DS.SlopeSR(0).DetectPathR.GenerateFromSlopeRadiusLimits(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0)
                        Catch ex As Exception
                            DS.SlopeSR(0).DetectPathR = New DetectionPath(nDES, 0, 0, 0)
                            DS.SlopeSR(0).DetectPathR.GenerateFromSlopeRadiusLimits(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0)
                        End Try
                    End If
                Else
                    ' In automatic mode the manual grid path is replaced by an empty DetectionPath
                    ' on each call, then the left and right auto-limit paths are generated, each
                    ' with P3.
                    DS.SlopeSR(0).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    Try
                        DS.SlopeSR(0).DetectPath_AutoL.GenerateFromSlopeAutoLimitLeft(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0, P3)
                    Catch ex As Exception
                        DS.SlopeSR(0).DetectPath_AutoL = New DetectionPath(nDES, 0, 0, 0)
                        DS.SlopeSR(0).DetectPath_AutoL.GenerateFromSlopeAutoLimitLeft(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0, P3)
                    End Try
                    Try
                        DS.SlopeSR(0).DetectPath_AutoR.GenerateFromSlopeAutoLimitRight(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0, P3)
                    Catch ex As Exception
                        DS.SlopeSR(0).DetectPath_AutoR = New DetectionPath(nDES, 0, 0, 0)
                        DS.SlopeSR(0).DetectPath_AutoR.GenerateFromSlopeAutoLimitRight(g, DS.SlopeSR(0), MyN, MyG, MyViewInfo, Xo, Yo, DS, 0, P3)
                    End Try
                End If
            End If
            ' Xb is the pixel X passed to the boring section; it starts at the origin Xo, and
            ' FoundTop stays False unless one of the tests below moves it.
            Dim FoundTop As Boolean = False
            Dim Xb As Integer = Xo
            If DS.UseRightWall = False Then
                ' Without a right wall: when the last left-surface point has a smaller Y than the
                ' first right-surface point, Xb moves to the last right-surface X of S(0),
                ' converted as Xo + (X - Xmin) × ScaleX. For Xo = 50, X = 30, Xmin = 0 and ScaleX
                ' = 10, Xb = 50 + 300 = 350.
                If DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y < DS.Staging(0).S(MyN).SurfaceR(0).Y Then
                    Xb = CInt(Xo + (DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X - MyG.Xmin) * MyG.ScaleX)
                    FoundTop = True
                End If
            Else
                ' Y1 and Y2 are the smaller of the last left Y and the first right Y for stages 0
                ' and 1; when Y1 < Y2, Xb moves to the last right-surface X of Staging(1).S(0).
                ' These lookups sit outside any Try, so an empty surface array throws to the
                ' caller.
                Dim Y1 As Double = Math.Min(DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(0).S(MyN).SurfaceR(0).Y)
                Dim Y2 As Double = Math.Min(DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y, DS.Staging(1).S(MyN).SurfaceR(0).Y)

                If Y1 < Y2 Then
                    Xb = CInt(Xo + (DS.Staging(1).S(0).SurfaceR(DS.Staging(1).S(0).SurfaceR.GetUpperBound(0)).X - MyG.Xmin) * MyG.ScaleX)
                    FoundTop = True
                End If
            End If

            Try
                ' The boring path is skipped when ShowBoringOnSide is at least BoringShow_OnSide
                ' in custom line mode; the Catch repeats this test before its retry. The retry
                ' sits in the Catch with no enclosing Try, so a second failure propagates out of
                ' this method.
                If ShowBoringOnSide >= BoringShow_OnSide And DS.UseCustomLineMode = True Then
                Else
                    ' The boring chosen by DS.BoringIndex is generated at Xb with both fonts, the
                    ' FoundTop flag and the soil list P3.Soils.
                    P3.Borings(DS.BoringIndex).DetectPath.GenerateFromBoringSection(g, P3.Borings(DS.BoringIndex), MyG, MyN, DS, Xb, Yo, P3.Borings(DS.BoringIndex).DetectPath, MyFont, MyFontC, ShowBoringOnSide, FoundTop, P3.Soils)
                End If
            Catch ex As Exception
                If ShowBoringOnSide >= BoringShow_OnSide And DS.UseCustomLineMode = True Then
                Else
                    P3.Borings(DS.BoringIndex).DetectPath = New DetectionPath(nDES, 0, 0, 0)
                    P3.Borings(DS.BoringIndex).DetectPath.GenerateFromBoringSection(g, P3.Borings(DS.BoringIndex), MyG, MyN, DS, Xb, Yo, P3.Borings(DS.BoringIndex).DetectPath, MyFont, MyFontC, ShowBoringOnSide, FoundTop, P3.Soils)
                End If
            End Try
            ' Stage paths are generated last, on a fresh DetectionPath and outside any Try, so an
            ' exception there reaches the caller.
            Dim Mypath2 As DetectionPath = New DetectionPath(0, 0, 0, 0)
            Mypath2.GeneratePathsStagesDS(g, DS, MyN, MyG, Xo, Yo)
        End Sub

    End Class
End Module

End Namespace
