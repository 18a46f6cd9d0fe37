' Highlights whatever the user has selected in a design section by checking each object's
' detection path and re-tracing the selected ones on the supplied Graphics in the given colour.
' There are two ways of drawing. Some detection paths expose a raw GraphicsPath (GRP), which is
' stroked with a 2-pixel pen created here. Others are asked to draw themselves with the colour
' through Draw(g, MyColor). Each kind of object has its own Try with an empty Catch, so a missing
' collection or a bad index skips only that kind, and drawing then moves on to the next one.
' Because the kinds are drawn in order on the same Graphics, later highlights paint over earlier
' ones.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports netDxf
Imports Clipper2Lib
Imports DEEPEX2014.MOD_DeepExE2D
Imports System.Data.Odbc
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports GeometryLibNet
Imports DEEPEX2014.DEEPEX2014
Imports DEEPEX2014.MOD_SoilPartV2
Imports System.Linq
Imports GeometryLib
Imports OpenTK.Graphics.OpenGL4
Imports OpenTK
Imports Triangle

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' DS is the section being drawn and iST is the stage index into each staging's S array. P3
        ''' supplies the project-wide objects: footings, borings, surcharges, loads, vehicles and
        ''' buildings. nDES is used only to look up the calculated flag in P3.DesignSections. Some
        ''' categories are also gated by DrawMyResults, Show_Assumptions and Show_SliceResults,
        ''' which are read without qualification. No ByRef argument is reassigned here.
        ''' </summary>
        Public Shared Sub DrawSelectedPaths(ByRef g As Graphics, ByRef DS As DesignSection, ByRef nDES As Integer, ByRef iST As Integer, ByRef MyColor As Color, ByRef P3 As Project3D_Deep)
            ' This pen is used only for the GRP branches. Objects drawn through DetectPath.Draw
            ' receive MyColor and do their own stroking.
            Dim myPen As New Pen(MyColor)
            myPen.Width = 2
            Dim i As Integer

            'WALLS --------------
            Try
                ' The loop runs 0 To NumberWalls inclusive, so it visits NumberWalls + 1 staging
                ' entries. For example, 1 wall visits Staging(0) and Staging(1). If Staging is
                ' shorter than that, the exception ends the whole wall block.
                Dim NumberWalls As Integer = DS.GetNumberOfWalls
                For i = 0 To NumberWalls
                    If DS.Staging(i).MyWall.DetectPath.IsSelected = True Then
                        g.DrawPath(myPen, DS.Staging(i).MyWall.DetectPath.GRP)
                    End If
                Next
            Catch ex As Exception
            End Try
            Try
                ' If WallElements is Nothing, reading Count throws, and the empty Catch treats
                ' that like an empty list.
                If DS.WallElements.Count > 0 Then
                    For i = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(i).DetectPath.IsSelected = True Then
                            g.DrawPath(myPen, DS.WallElements(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            Try
                If DS.WaleBeams.Count > 0 Then
                    For i = 0 To DS.WaleBeams.Count - 1
                        If DS.WaleBeams(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.WaleBeams(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            'GROUND SURFACE-----------
            Try
                ' Stage-specific ground surface to the left, taken only from Staging(0). The array
                ' is walked with GetUpperBound, so an array that was never created throws and is
                ' skipped.
                For i = 0 To DS.Staging(0).S(iST).SurfaceL.GetUpperBound(0)
                    If DS.Staging(0).S(iST).SurfaceL(i).DetectPath.IsSelected Then
                        g.DrawPath(myPen, DS.Staging(0).S(iST).SurfaceL(i).DetectPath.GRP)
                    End If
                Next
            Catch
            End Try
            Try
                ' Right-hand surfaces of Staging(0) for the same stage. Each additional wall
                ' contributes only its right-hand surfaces, in the loop below.
                For i = 0 To DS.Staging(0).S(iST).SurfaceR.GetUpperBound(0)
                    If DS.Staging(0).S(iST).SurfaceR(i).DetectPath.IsSelected Then
                        g.DrawPath(myPen, DS.Staging(0).S(iST).SurfaceR(i).DetectPath.GRP)
                    End If
                Next
            Catch
            End Try
            ' With no additional walls, the jump skips the per-wall surface loop entirely and goes
            ' straight to the layer section.
            If DS.GetNumberOfWalls < 1 Then GoTo Dont_Draw_Ground_Surface
            Try
                ' Walls are numbered 1 to GetNumberOfWalls here because Staging(0) was handled
                ' above. An exception in one wall's surfaces abandons all the walls after it.
                For iWall = 1 To DS.GetNumberOfWalls
                    For i = 0 To DS.Staging(iWall).S(iST).SurfaceR.GetUpperBound(0)
                        If DS.Staging(iWall).S(iST).SurfaceR(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.Staging(iWall).S(iST).SurfaceR(i).DetectPath.GRP)
                        End If
                    Next
                Next
            Catch
            End Try
Dont_Draw_Ground_Surface:
            '---Layers 
            Try

                ' Layer lines are only highlighted in custom line mode. Otherwise their detection
                ' paths are not consulted at all.
                If DS.UseCustomLineMode = True Then
                    For Each Layer In DS.LayerLines
                        If Layer.DetectPath.IsSelected Then
                            Layer.DetectPath.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch EX As Exception
            End Try

            Try
                ' Pore pressure lines draw themselves through DetectPath.Draw rather than through
                ' the pen above.
                If DS.PorePressureLines.Count > 0 Then
                    For Each ppLine In DS.PorePressureLines
                        If ppLine.DetectPath.IsSelected Then
                            ppLine.DetectPath.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch EX As Exception

            End Try

            Try
                ' Both the user slope surfaces and the auto-search start surface are considered
                ' only when slope stability is analysed for this stage. The surface settings are
                ' always read from SlopeSR(0).
                If DS.Staging(0).S(iST).AnalyzeSlopeStability Then
                    If DS.SlopeSR(0).UseUserSurface Then
                        If DS.Staging(0).S(iST).CustomSlopeSurface.Count > 0 Then
                            For Each SL In DS.Staging(0).S(iST).CustomSlopeSurface
                                If SL.DetectPath.IsSelected Then
                                    SL.DetectPath.Draw(g, MyColor)
                                End If
                            Next
                        End If
                    End If

                    ' This uses And rather than AndAlso, so both conditions are evaluated. If
                    ' SlopeSR(0) cannot be read, the whole slope block ends in the Catch.
                    If DS.SlopeSR(0).AUTO_Use And DS.Staging(0).S(iST).UseSlopeAutoSearchStartSurface Then
                        ' The auto-search start object can be Nothing even when auto search is
                        ' switched on, so it is checked before its path is used.
                        If Not DS.Staging(0).S(iST).SlopeAutoSearchStart Is Nothing Then
                            If DS.Staging(0).S(iST).SlopeAutoSearchStart.DetectPath.IsSelected Then
                                DS.Staging(0).S(iST).SlopeAutoSearchStart.DetectPath.Draw(g, MyColor)
                            End If
                        End If
                    End If


                End If
            Catch Ex As Exception

            End Try
            '--heelblocks-
            Try
                If DS.HeelBlocks.Count > 0 Then
                    For i = 0 To DS.HeelBlocks.Count - 1
                        ' Heel blocks keep their detection path in MyDetect rather than
                        ' DetectPath, but it is still stroked through GRP with the pen.
                        If DS.HeelBlocks(i).MyDetect.IsSelected Then
                            g.DrawPath(myPen, DS.HeelBlocks(i).MyDetect.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

            'SUPPORTS-----
            Try
                If DS.Supports.Count > 0 Then
                    For i = 0 To DS.Supports.Count - 1
                        If DS.Supports(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.Supports(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            'supports
            Try
                If DS.SupportElements.Count > 0 Then
                    For i = 0 To DS.SupportElements.Count - 1
                        ' For a pile-type support element, the detection path sits three MyPile
                        ' levels deep. Every other type uses MySupport.DetectPath.
                        If DS.SupportElements(i).Type = SupportElement.SupportElementTypes.Pile Then
                            If DS.SupportElements(i).MyPile.MyPile.MyPile.DetectPath.IsSelected Then
                                g.DrawPath(myPen, DS.SupportElements(i).MyPile.MyPile.MyPile.DetectPath.GRP)
                            End If
                        Else
                            If DS.SupportElements(i).MySupport.DetectPath.IsSelected Then
                                g.DrawPath(myPen, DS.SupportElements(i).MySupport.DetectPath.GRP)
                            End If
                        End If
                    Next
                End If
            Catch :End Try
            '---------SOIL NAILS-----------------'
            Try
                If DS.SoilNails.Count > 0 Then
                    For i = 0 To DS.SoilNails.Count - 1
                        If DS.SoilNails(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.SoilNails(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try
            '---------Soil Reinforcements-----------------'
            Try
                ' Soil reinforcements are guarded by a Nothing check instead of Count. An empty
                ' list makes the loop run zero times.
                If DS.SoilReinforcements IsNot Nothing Then
                    For i = 0 To DS.SoilReinforcements.Count - 1
                        If DS.SoilReinforcements(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.SoilReinforcements(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try

            '---------NAIL WALL FACING-----------------'
            Try
                If DS.SoilNailFacings.Count > 0 Then
                    For i = 0 To DS.SoilNailFacings.Count - 1
                        If DS.SoilNailFacings(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.SoilNailFacings(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try
            '---------SURCHARGES-----------------'
            Try
                If DS.Surcharges.Count > 0 Then
                    For i = 0 To DS.Surcharges.Count - 1
                        If DS.Surcharges(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.Surcharges(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try

            '---------LINE LOADS-----------------'
            Try
                If DS.LineLoads.Count > 0 Then
                    For i = 0 To DS.LineLoads.Count - 1
                        If DS.LineLoads(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, DS.LineLoads(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try

            '---------FOOTING----------'
            Try
                ' Footings belong to the project P3 rather than to the section, so every section
                ' draws the same footing selection.
                If P3.Footings.Count > 0 Then
                    For i = 0 To P3.Footings.Count - 1
                        If P3.Footings(i).DetectPath.IsSelected Then
                            g.DrawPath(myPen, P3.Footings(i).DetectPath.GRP)
                        End If
                    Next
                End If
            Catch
            End Try

            '----------BORING-----------------'
            Try
                ' Only the boring referenced by DS.BoringIndex is considered. An index outside
                ' P3.Borings throws and is swallowed.
                If P3.Borings(DS.BoringIndex).DetectPath.IsSelected = True Then
                    g.DrawPath(myPen, P3.Borings(DS.BoringIndex).DetectPath.GRP)
                End If
            Catch ex As Exception
            End Try


            '------Groundwater-----'
            Try
                ' The water setting for staging 0 at this stage decides which path is used. Either
                ' the default left and right water lines are drawn, plus the right line of each
                ' additional wall, or a single custom surface is drawn.
                If Not DS.Water(0, iST).UseCustomSurface Then
                    If DS.Staging(0).Water.DetectPathL.IsSelected Then
                        DS.Staging(0).Water.DetectPathL.Draw(g, MyColor)
                    End If

                    If DS.Staging(0).Water.DetectPathR.IsSelected Then
                        DS.Staging(0).Water.DetectPathR.Draw(g, MyColor)
                    End If
                    If DS.GetNumberOfWalls > 0 Then
                        For iWall = 1 To DS.GetNumberOfWalls
                            If DS.Staging(iWall).Water.DetectPathR.IsSelected Then
                                DS.Staging(iWall).Water.DetectPathR.Draw(g, MyColor)
                            End If
                        Next
                    End If
                Else
                    If DS.Water(0, iST).CustomSurface.DetectPath.IsSelected Then
                        DS.Water(0, iST).CustomSurface.DetectPath.Draw(g, MyColor)
                    End If
                End If
            Catch
            End Try
            '--------PrescribedLoads---------
            Try
                If DS.PrescribedLoads.Count > 0 Then
                    For I = 0 To DS.PrescribedLoads.Count - 1
                        Try
                            If DS.PrescribedLoads(I).DetectPath.IsSelected = True Then
                                DS.PrescribedLoads(I).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try
            '--------MomentLoads---------
            Try
                If DS.MomentLoads.Count > 0 Then
                    ' Moment loads follow the same per-item pattern as prescribed loads: any item
                    ' that fails is skipped and the loop continues.
                    For I = 0 To DS.MomentLoads.Count - 1
                        Try
                            If DS.MomentLoads(I).DetectPath.IsSelected = True Then
                                DS.MomentLoads(I).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try

            '-------Uniform Area Surcharges--------'
            Try
                If P3.UniformAreaSurcharges IsNot Nothing Then
                    For i = 0 To P3.UniformAreaSurcharges.Count - 1
                        Try
                            ' Surcharges marked global-only are never highlighted here. For the
                            ' others, a path with no points is skipped. Both operands of And are
                            ' still evaluated, so a Nothing GRP throws into the per-item Catch.
                            If Not P3.UniformAreaSurcharges(i).LoadIsGlobalOnly Then
                                If P3.UniformAreaSurcharges(i).DetectPath.GRP.PointCount > 0 And _
                                        P3.UniformAreaSurcharges(i).DetectPath.IsSelected Then
                                    P3.UniformAreaSurcharges(i).DetectPath.Draw(g, MyColor)
                                End If
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try
            '---------Point LOADS-----------------'
            Try
                If P3.PointLoads IsNot Nothing Then
                    ' PointLoads is an array walked with GetUpperBound, while Buildings further
                    ' down is walked with Count. In both cases every item has its own Try.
                    For i = 0 To P3.PointLoads.GetUpperBound(0)
                        Try
                            If P3.PointLoads(i).DetectPath.GRP.PointCount > 0 And
                                P3.PointLoads(i).DetectPath.IsSelected Then
                                P3.PointLoads(i).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try

            '----------VEHICLES----------
            Try
                If P3.Vehicles IsNot Nothing Then
                    ' Vehicles use the same guard: the path must have points and be selected, and
                    ' a failure affects only that vehicle.
                    For i = 0 To P3.Vehicles.GetUpperBound(0)
                        Try
                            If P3.Vehicles(i).DetectPath.GRP.PointCount > 0 And _
                                    P3.Vehicles(i).DetectPath.IsSelected Then
                                P3.Vehicles(i).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try
            '----------MSE WALL----------
            Try
                If DS.MSEwalls IsNot Nothing Then
                    ' MSE walls belong to the section DS rather than the project. Each one is
                    ' checked individually, just like the project loads.
                    For i = 0 To DS.MSEwalls.GetUpperBound(0)
                        Try
                            If DS.MSEwalls(i).DetectPath.GRP.PointCount > 0 And _
                                   DS.MSEwalls(i).DetectPath.IsSelected Then
                                DS.MSEwalls(i).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try
            '----------BULDING----------
            Try
                If P3.Buildings IsNot Nothing Then
                    For i = 0 To P3.Buildings.Count - 1
                        Try
                            If P3.Buildings(i).DetectPath.GRP.PointCount > 0 And _
                                    P3.Buildings(i).DetectPath.IsSelected Then
                                P3.Buildings(i).DetectPath.Draw(g, MyColor)
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try
            '------------SLOPE STABILITY SR LINES----'
            Try
                ' Slope search-range lines are shown only while slope stability is analysed for
                ' this stage and assumptions are being displayed.
                If DS.Staging(0).S(iST).AnalyzeSlopeStability And Show_Assumptions Then
                    For i = 0 To DS.SlopeSR.GetUpperBound(0)

                        ' The main DetectPath is checked for every search range. AUTO_Use then
                        ' decides between the single right-hand path and the pair of auto-search
                        ' paths.
                        If DS.SlopeSR(i).DetectPath.IsSelected Then
                            DS.SlopeSR(i).DetectPath.Draw(g, MyColor)
                        End If
                        If Not DS.SlopeSR(i).AUTO_Use Then
                            If DS.SlopeSR(i).DetectPathR.IsSelected Then
                                DS.SlopeSR(i).DetectPathR.Draw(g, MyColor)
                            End If
                        Else
                            If DS.SlopeSR(i).DetectPath_AutoL.IsSelected Then
                                DS.SlopeSR(i).DetectPath_AutoL.Draw(g, MyColor)
                            End If
                            If DS.SlopeSR(i).DetectPath_AutoR.IsSelected Then
                                DS.SlopeSR(i).DetectPath_AutoR.Draw(g, MyColor)
                            End If
                        End If
                    Next
                End If
            Catch EX As Exception

            End Try

            '---------SLOPE STABILITY SLICES----'
            'To select and draw selected slices
            Try


                ' Slices are highlighted only when the stage has both slope stability and general
                ' results calculated, result view 18 or 19 is on, and slice results are shown.
                ' With a 0-based upper bound of 9, for example, the loop checks ten slices.
                If DS.Staging(0).S(iST).SlopeStabIsCalculated And DS.Staging(0).S(iST).IsCalculated Then
                    If DrawMyResults(18) = True Or DrawMyResults(19) = True Then
                        If Show_SliceResults = True Then
                            For i = 0 To DS.Staging(0).S(iST).SlopeSur.Slices.GetUpperBound(0)
                                If DS.Staging(0).S(iST).SlopeSur.Slices(i).DetectPath.IsSelected = True Then
                                    DS.Staging(0).S(iST).SlopeSur.Slices(i).DetectPath.Draw(g, MyColor)
                                End If
                            Next
                        End If
                    End If
                End If
                ' The earth-pressure part has its own Try, so a failure there leaves the slices
                ' already drawn. A failure in the slice loop, however, jumps to the outer Catch
                ' and skips this part too.
                Try
                    If DrawMyResults(38) Then
                        ' This is the only place nDES is used. The calculated flag comes from
                        ' P3.DesignSections(nDES) instead of DS.
                        If P3.DesignSections(nDES).IsCalculated Then

                            ' Active and passive objects are optional. Each one draws its own
                            ' selected paths through DrawDetectedPaths.
                            If Not DS.Staging(0).S(iST).ActiveCFS Is Nothing Then
                                DS.Staging(0).S(iST).ActiveCFS.DrawDetectedPaths(g, MyColor)
                            End If
                            If Not DS.Staging(0).S(iST).PassiveCFS Is Nothing Then
                                DS.Staging(0).S(iST).PassiveCFS.DrawDetectedPaths(g, MyColor)
                            End If

                            'NOW THE RIGHT WALLS

                            If DS.UseRightWall Then
                                ' When the right-wall option is on, the same active and passive
                                ' drawing is repeated for Staging(1).
                                If Not DS.Staging(1).S(iST).ActiveCFS Is Nothing Then
                                    DS.Staging(1).S(iST).ActiveCFS.DrawDetectedPaths(g, MyColor)
                                End If
                                If Not DS.Staging(1).S(iST).PassiveCFS Is Nothing Then
                                    DS.Staging(1).S(iST).PassiveCFS.DrawDetectedPaths(g, MyColor)
                                End If
                            End If

                        End If
                    End If
                Catch ex As Exception

                End Try

            Catch
            End Try


            '--------CROSS SECTION OUTLINE / WALL -----'
            Try
                ' Exit Try leaves the whole outline block when GRP_L is missing, so GRP_R and the
                ' per-wall outlines are skipped as well.
                If DS.Staging(0).S(iST).GRP_L Is Nothing Then Exit Try
                If DS.Staging(0).S(iST).GRP_L.IsSelected Then
                    DS.Staging(0).S(iST).GRP_L.Draw(g, MyColor)
                End If
                If DS.Staging(0).S(iST).GRP_R.IsSelected Then
                    DS.Staging(0).S(iST).GRP_R.Draw(g, MyColor)
                End If
                If DS.GetNumberOfWalls > 0 Then
                    ' As with the ground surface, each additional wall contributes only its
                    ' right-hand outline, GRP_R.
                    For iWall = 1 To DS.GetNumberOfWalls
                        If DS.Staging(iWall).S(iST).GRP_R.IsSelected Then
                            DS.Staging(iWall).S(iST).GRP_R.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch
            End Try

            '--------READ IN PATHS-----'
            Try
                ' With no trains the block exits early. Each selected train draws itself in
                ' MyColor.
                If DS.Trains.Count = 0 Then Exit Try
                For iTrain = 0 To DS.Trains.Count - 1
                    If DS.Trains(iTrain).DetectPath.IsSelected Then
                        DS.Trains(iTrain).DetectPath.Draw(g, MyColor)
                    End If
                Next
            Catch
            End Try
            '-----soil refinement zones----'
            Try
                If DS.SoilZones.Count > 0 Then
                    ' Soil zones keep their detection path in MyDetect and draw themselves.
                    For Each SoilZ In DS.SoilZones
                        If SoilZ.MyDetect.IsSelected Then
                            SoilZ.MyDetect.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch
            End Try
            Try
                If DS.StoneColumns.Count > 0 Then
                    ' Stone columns are selected through the detection path of the zone they own,
                    ' MyZone.MyDetect.
                    For Each StnClm In DS.StoneColumns
                        If StnClm.MyZone.MyDetect.IsSelected Then
                            StnClm.MyZone.MyDetect.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch
            End Try
            Try
                If DS.MeshRefinements.Count > 0 Then
                    ' Mesh refinement zones are the last category drawn, so their highlight sits
                    ' on top of everything else.
                    For Each MeshRef In DS.MeshRefinements
                        If MeshRef.MyDetect.IsSelected Then
                            MeshRef.MyDetect.Draw(g, MyColor)
                        End If
                    Next
                End If
            Catch
            End Try

            ' Every category catches its own exceptions, so control reaches this line and the pen
            ' created at the start is released.
            myPen.Dispose()
        End Sub
    End Class
End Module
End Namespace
