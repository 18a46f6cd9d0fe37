' Imports a DXF drawing into a design section. It reads soil boundary lines, water lines and soil
' nails from layers chosen by name, then splits the ground surface into left and right surfaces
' around one or two walls. ImportToDesignSection drives the process: it checks the layers, clears
' the section, and then calls the layer-line, water and nail importers in turn. It then passes the
' placement values read from FRM_ImportDXF to AdjustStageSurfaces. ImportPolylineDXFtoSurfaceLine
' turns one named layer's polyline into a SurfaceLine for both the boundary and water importers.
' LayerLines(0) must be filled before AdjustStageSurfaces runs, because it is the ground surface
' that gets cut.
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Header
Imports MathNet.Numerics.LinearAlgebra.Single
Imports Microsoft.SqlServer.Server
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports System.Text.Json
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module ModBorings

    Partial Public Class ImportDXFslope
        ''' <summary>
        ''' Nothing in DS changes if the dialog is cancelled or the drawing has no SURFACE or LAYER_
        ''' layer. Past that check, the existing walls, loads, supports and staging are discarded
        ''' before the new geometry is read in.
        ''' </summary>
        Public Sub ImportToDesignSection(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Soils As List(Of MODsoils.Soil))
            Dim OFD As New OpenFileDialog
            Dim DXFimporter As sgXCVlib.dxfImport
            OFD.Filter = "DXF Files (*.dxf)|*.dxf|All Files (*.*)|*.*"
            If OFD.ShowDialog() = DialogResult.OK Then
                Dim FN As String = OFD.FileName
                DXFimporter = New sgXCVlib.dxfImport
                Dim import_dxf = DXFimporter.importDxfFile(FN)
                Dim MyLayers = DXFimporter.getLayers
                ' The layer check comes before any clearing, so a drawing without boundary layers
                ' leaves the current section untouched.
                If Not HasLineLayer(MyLayers) Then Exit Sub

                ' Setting the wall count to 0 here means only the first wall is kept, as the
                ' 0-based loop in AdjustStageSurfaces shows. Placement type 3 raises the count to
                ' 1 when a second wall is added.
                DS.SetNumberOfWalls(0)
                DS.RedimPreserveStaging(0)
                DS.Supports.Clear()
                DS.LineLoads.Clear()
                DS.WallElements.Clear()
                DS.PrescribedLoads.Clear()
                DS.Surcharges.Clear()
                DS.MomentLoads.Clear()
                DS.LinkIndex = 0
                DS.LinkToDesignSection = False
                DS.IsCalculated = False

                DS.UseRightWall = False


                ImportToLayerLinesAndSurface(DXFimporter, MyLayers, DS, Soils)

                ImportToWaterLayer(DXFimporter, MyLayers, DS, Soils)

                ImportSoilNails(DXFimporter, MyLayers, DS)

                ' The flag is cleared when the surface's first point is lower than its last. For
                ' example, PT(0).Y = 10 and PT(N).Y = 12 gives False, while 12 then 10 gives True.
                ' This reads LayerLines(0), so at least one line must have been imported.
                Dim Setting_Left_N_Right As Boolean = True
                Dim N As Integer = DS.LayerLines(0).PT.GetUpperBound(0)
                If DS.LayerLines(0).PT(0).Y < DS.LayerLines(0).PT(N).Y Then Setting_Left_N_Right = False

                Dim Xmin = DS.LayerLines(0).ReturnMinX()
                Dim Xmax = DS.LayerLines(0).ReturnMaxX()
                ' The form is built with the surface's X extent and the side flag. Its PlaceType,
                ' Xwall1 and Xwall2 are read straight away to place the wall or walls.
                Dim IDXF_settings As New FRM_ImportDXF(Xmin, Xmax, Setting_Left_N_Right)
                Dim AdjustSW As Boolean = True
                AdjustStageSurfaces(AdjustSW, DS, IDXF_settings.PlaceType, IDXF_settings.Xwall1, IDXF_settings.Xwall2)

                Dim NumberOfLines As Integer = DXFimporter.countPolylinesInLayer("layer_1")
            End If
        End Sub

        ''' <summary>
        ''' Returns True as soon as one layer is named SURFACE or starts with LAYER_, compared
        ''' without regard to case. Scanning starts at index 1, so element 0 is never tested. A
        ''' Nothing array gives False.
        ''' </summary>
        Private Function HasLineLayer(ByVal MyLayers() As String) As Boolean
            If MyLayers Is Nothing Then Return False
            For i As Integer = 1 To MyLayers.GetUpperBound(0)
                If MyLayers(i).ToUpper = "SURFACE" OrElse MyLayers(i).ToUpper.StartsWith("LAYER_") Then Return True
            Next i
            Return False
        End Function

        ''' <summary>
        ''' Builds DS.LayerLines in two passes. The first pass adds a line for each SURFACE or
        ''' LAYER_0 layer and remembers the last such position in M. The second pass adds every
        ''' other LAYER_ layer in list order, so the surface lines always come first.
        ''' UseCustomLineMode ends up True only when at least one line was kept.
        ''' </summary>
        Public Sub ImportToLayerLinesAndSurface(ByRef D As sgXCVlib.dxfImport, ByRef MyLayers() As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Soils As List(Of MODsoils.Soil))
            Dim i, K, L, N, M As Integer
            Dim LineIdx As Integer
            N = Soils.Count - 1
            M = -1
            LineIdx = -1
            L = DS.GetNumberOfStages
            If MyLayers Is Nothing Then Exit Sub
            K = MyLayers.GetUpperBound(0)
            DS.LayerLines.Clear()
            DS.UseCustomLineMode = False

            i = 1
            Do Until i > K
                If MyLayers(i).ToUpper = "SURFACE" Or MyLayers(i).ToUpper = "LAYER_0" Then
                    LineIdx = LineIdx + 1
                    DS.LayerLines.Add(New SurfaceLine)
                    ' The fallback polyline index is the layer's position minus one, but never
                    ' below 1. ImportPolylineDXFtoSurfaceLine replaces it with the first polyline
                    ' whose layer matches the name.
                    L = i - 1
                    L = Math.Max(L, 1)

                    ImportPolylineDXFtoSurfaceLine(D, MyLayers(i), L, DS.LayerLines(LineIdx))
                    M = i
                    ' L is reused from here on as the stage count for the property-name reset.
                    L = DS.GetNumberOfStages
                    DS.LayerLines(LineIdx).MyName = "Surface layer"
                    DS.LayerLines(LineIdx).ResetPropertyNamesIndexST(L)
                    DS.LayerLines(LineIdx).GeneralType = 1
                    DS.LayerLines(LineIdx).Index = 1
                    DS.LayerLines(LineIdx).UseAllStages = False
                    DS.LayerLines(LineIdx).ReverseIfRequired()
                End If
                i += 1
            Loop
            i = 0
            i = 1
            Do Until i > K
                If MyLayers(i).ToUpper.StartsWith("LAYER_") Then
                    ' This skips the layer already taken as the surface; LAYER_0 would otherwise
                    ' match StartsWith a second time.
                    If i <> M Then
                        LineIdx = LineIdx + 1
                        Try
                            If LineIdx > DS.LayerLines.Count - 1 Then DS.LayerLines.Add(New SurfaceLine)
                            L = i - 1
                            L = Math.Max(L, 1)
                            ImportPolylineDXFtoSurfaceLine(D, MyLayers(i), L, DS.LayerLines(LineIdx))

                            L = DS.GetNumberOfStages
                            DS.LayerLines(LineIdx).MyName = MyLayers(i)
                            DS.LayerLines(LineIdx).ResetPropertyNamesIndexST(L)
                            DS.LayerLines(LineIdx).GeneralType = 1
                            ' Each boundary line's Index is its list position plus one, capped at
                            ' the last soil index. For example, with 3 soils (N = 2), LineIdx 1
                            ' gives 2 and LineIdx 3 also gives 2.
                            DS.LayerLines(LineIdx).Index = Math.Min(LineIdx + 1, N)
                            DS.LayerLines(LineIdx).UseAllStages = False
                            DS.LayerLines(LineIdx).ReverseIfRequired()
                        Catch ex As Exception
                            LineIdx += -1
                            If LineIdx >= 0 Then
                                Do Until DS.LayerLines.Count - 1 >= LineIdx
                                    DS.LayerLines.Add(New SurfaceLine)
                                Loop
                            Else
                                DS.LayerLines.Clear()
                            End If
                        End Try
                    End If
                End If
                i += 1
            Loop
            ' AdjustStageSurfaces exits at once unless this flag is set, so a failed import leaves
            ' the stage surfaces as they were.
            If LineIdx >= 0 Then DS.UseCustomLineMode = True

        End Sub

        ''' <summary>
        ''' Fills the custom water surfaces of the first wall's stages. A layer named exactly WATER
        ''' goes to stage 0 and is copied to every stage from 1 to the stage count. A layer named
        ''' WATER_n then replaces stage n's line alone, whatever the WATER layer set. That second
        ''' loop runs after the first, so the per-stage layers win.
        ''' </summary>
        Public Sub ImportToWaterLayer(ByRef D As sgXCVlib.dxfImport, ByRef MyLayers() As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Soils As List(Of MODsoils.Soil))
            Dim i, K, L, N, M As Integer
            Dim WaterStageIndex As Integer
            N = Soils.Count - 1
            M = -1
            WaterStageIndex = -1
            L = DS.GetNumberOfStages
            If MyLayers Is Nothing Then Exit Sub
            K = MyLayers.GetUpperBound(0)
            Dim ImportIndex, N2, S_ind As Integer
            i = 1
            Do Until i > K
                If MyLayers(i).ToUpper = "WATER" Then
                    ' WaterStageIndex only counts WATER layers in this loop. The second loop
                    ' overwrites it with the parsed stage number.
                    WaterStageIndex += 1
                    ImportIndex = i - 1
                    ImportPolylineDXFtoSurfaceLine(D, MyLayers(i), ImportIndex, DS.Staging(0).S(0).Water.CustomSurface)
                    M = i
                    L = DS.GetNumberOfStages
                    DS.Staging(0).S(0).Water.CustomSurface.MyName = "Water stage " & 0
                    DS.Staging(0).S(0).Water.CustomSurface.ResetPropertyNamesIndexST(L)
                    DS.Staging(0).S(0).Water.CustomSurface.GeneralType = 1
                    DS.Staging(0).S(0).Water.CustomSurface.Index = 0
                    DS.Staging(0).S(0).Water.CustomSurface.UseAllStages = False

                    DS.Staging(0).S(0).Water.CustomSurface.ReverseIfRequired()

                    DS.Staging(0).S(0).Water.UseCustomSurface = True
                    ' Each later stage gets a fresh SurfaceLine filled by Copy from stage 0. Only
                    ' the name is made stage-specific, and the Index is reset to 0.
                    If L > 0 Then
                        N2 = L
                        For S_ind = 1 To N2
                            DS.Staging(0).S(S_ind).Water.CustomSurface = New SurfaceLine
                            DS.Staging(0).S(0).Water.CustomSurface.Copy(DS.Staging(0).S(0).Water.CustomSurface, DS.Staging(0).S(S_ind).Water.CustomSurface)
                            DS.Staging(0).S(S_ind).Water.CustomSurface.MyName = "Water stage " & S_ind
                            DS.Staging(0).S(S_ind).Water.UseCustomSurface = True
                            DS.Staging(0).S(S_ind).Water.CustomSurface.Index = 0
                        Next S_ind

                    End If
                End If
                i += 1
            Loop
            Dim WaterStageNum As String
            i = 1
            Do Until i > K
                If MyLayers(i).ToUpper.StartsWith("WATER_") Then
                    If i <> M Then
                        N2 = MyLayers(i).Length - 1
                        ' The stage number is the text after the six characters of WATER_. For
                        ' example, "WATER_3" has length 7, so N2 = 6 and Substring(6, 1) = "3",
                        ' which targets S(3).
                        WaterStageNum = MyLayers(i).Substring(6, N2 - 5)
                        WaterStageIndex = WaterStageNum
                        ' Unlike the plain WATER layer, the fallback index here is the layer's own
                        ' position, not the position minus one.
                        ImportIndex = i
                        ImportPolylineDXFtoSurfaceLine(D, MyLayers(i), ImportIndex, DS.Staging(0).S(WaterStageIndex).Water.CustomSurface)
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.ReverseIfRequired()
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.MyName = MyLayers(i)
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.ResetPropertyNamesIndexST(L)
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.GeneralType = 0 'As a mark that this level is from the custom-water
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.Index = 0 '0 = Generic waterline 
                        DS.Staging(0).S(WaterStageIndex).Water.CustomSurface.UseAllStages = False
                    End If
                End If
                i += 1
            Loop

        End Sub

        ''' <summary>
        ''' PlaceSelectType selects the wall layout. With -1 the imported surface lies right of the
        ''' wall, with 1 it lies left, and 0 does nothing. With 2 one wall is cut into the surface
        ''' at Xwall1, and with 3 a second wall is also cut in at Xwall2. The results are written to
        ''' stage 0 and copied to the other stages of the first wall. The project and view extents
        ''' are then set from the surfaces and the wall depth.
        ''' </summary>
        Public Sub AdjustStageSurfaces(ByRef UseWallsB As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef PlaceSelectType As Integer,
                                       ByRef Xwall1 As Double, ByRef Xwall2 As Double)
            Dim T As Integer
            Dim Xmax, Xmin, Ymax, Ymin As Double
            Dim DW, Z As Double
            Dim J As Integer
            Dim I As Integer
            Dim L As Integer
            Dim M As Integer
            ' Xwall1 and Xwall2 are ByRef, so this swap also reorders the caller's values. It runs
            ' even when the method exits on the next check.
            If PlaceSelectType = 3 Then
                If Xwall1 > Xwall2 Then
                    Z = Xwall1
                    Xwall1 = Xwall2
                    Xwall2 = Z
                End If
            End If
            If Not DS.UseCustomLineMode Then Exit Sub
            Xmax = DS.LayerLines(0).ReturnMaxX()
            Xmin = DS.LayerLines(0).ReturnMinX()
            Ymax = DS.LayerLines(0).ReturnMaxZ()
            ' Ymax is the surface's highest point and Ymin is the lowest point of the last
            ' boundary line, which is taken as the deepest one.
            Ymin = DS.LayerLines(DS.LayerLines.Count - 1).ReturnMinZ()

            T = DS.GetNumberOfStages

            Select Case PlaceSelectType
                ' The wall stands at the surface's left end, and a flat 5-unit left surface is
                ' added at the surface's first height. For example, Xmin = 0 and W = 0.5 give
                ' SurfaceL X values of -5.5 and -0.5, with the wall at -0.5. The -5.5 point is
                ' also inserted at the start of the surface line.
                Case -1
                    L = DS.LayerLines(0).PT.GetUpperBound(0)
                    PassToDpoints(0, L, DS.LayerLines(0), DS.Staging(0).S(0).SurfaceR)
                    ReDim DS.Staging(0).S(0).SurfaceL(1)
                    DS.Staging(0).S(0).SurfaceL(1).X = Xmin - DS.Staging(0).MyWall.W
                    DS.Staging(0).S(0).SurfaceL(0).X = DS.Staging(0).S(0).SurfaceL(1).X - 5
                    DS.Staging(0).S(0).SurfaceL(0).Y = DS.LayerLines(0).PT(0).Y
                    DS.Staging(0).S(0).SurfaceL(1).Y = DS.Staging(0).S(0).SurfaceL(0).Y
                    DS.Staging(0).MyWall.X = DS.Staging(0).S(0).SurfaceL(1).X
                    DS.Staging(0).MyWall.Top = DS.Staging(0).S(0).SurfaceL(1).Y
                    DS.LayerLines(0).InsertPoint(DS.LayerLines(0), 0, DS.Staging(0).S(0).SurfaceL(0).X, DS.Staging(0).S(0).SurfaceL(0).Y)
                    If T > 0 Then
                        For I = 1 To T
                            Copy_Surface(DS.Staging(0).S(0).SurfaceL, DS.Staging(0).S(I).SurfaceL)
                            Copy_Surface(DS.Staging(0).S(0).SurfaceR, DS.Staging(0).S(I).SurfaceR)
                        Next I
                    End If
                    ' Each boundary line that starts right of the new left edge is extended there
                    ' at its own first height. The surface line already starts there, so the
                    ' strict comparison skips it.
                    For Each S As SurfaceLine In DS.LayerLines
                        L = S.PT.GetUpperBound(0)
                        If S.PT(0).X > DS.Staging(0).S(0).SurfaceL(0).X Then
                            Z = S.PT(0).Y
                            S.InsertPoint(S, 0, DS.Staging(0).S(0).SurfaceL(0).X, Z)
                        End If
                    Next S
                Case 0

                ' This is the mirror of case -1. The right surface starts one wall width past Xmax
                ' and runs 5 units further at the surface's last height. The wall's X is set to
                ' Xmax itself, and the surface line gets the same two points appended.
                Case 1
                    L = DS.LayerLines(0).PT.GetUpperBound(0)
                    PassToDpoints(0, L, DS.LayerLines(0), DS.Staging(0).S(0).SurfaceL)
                    ReDim DS.Staging(0).S(0).SurfaceR(1)
                    DS.Staging(0).S(0).SurfaceR(0).X = Xmax + DS.Staging(0).MyWall.W
                    DS.Staging(0).S(0).SurfaceR(1).X = DS.Staging(0).S(0).SurfaceR(0).X + 5
                    DS.Staging(0).S(0).SurfaceR(0).Y = DS.LayerLines(0).PT(L).Y
                    DS.Staging(0).S(0).SurfaceR(1).Y = DS.Staging(0).S(0).SurfaceR(0).Y
                    DS.Staging(0).MyWall.X = Xmax
                    DS.Staging(0).MyWall.Top = DS.Staging(0).S(0).SurfaceR(0).Y
                    ReDim Preserve DS.LayerLines(0).PT(L + 2)
                    DS.LayerLines(0).PT(L + 1).X = DS.Staging(0).S(0).SurfaceR(0).X
                    DS.LayerLines(0).PT(L + 2).X = DS.Staging(0).S(0).SurfaceR(1).X
                    DS.LayerLines(0).PT(L + 1).Y = DS.LayerLines(0).PT(L).Y
                    DS.LayerLines(0).PT(L + 2).Y = DS.LayerLines(0).PT(L).Y
                    If T > 0 Then
                        For I = 1 To T
                            Copy_Surface(DS.Staging(0).S(0).SurfaceL, DS.Staging(0).S(I).SurfaceL)
                            Copy_Surface(DS.Staging(0).S(0).SurfaceR, DS.Staging(0).S(I).SurfaceR)
                        Next I
                    End If
                    ' Boundary lines that end short of the new right edge gain one point there at
                    ' their last height. The surface line now ends exactly at that edge and is not
                    ' extended again.
                    For Each S As SurfaceLine In DS.LayerLines
                        L = S.PT.GetUpperBound(0)
                        If S.PT(L).X < DS.Staging(0).S(0).SurfaceR(1).X Then
                            ReDim Preserve S.PT(L + 1)
                            S.PT(L + 1).X = DS.Staging(0).S(0).SurfaceR(1).X
                            S.PT(L + 1).Y = S.PT(L).Y
                        End If
                    Next S
                Case 2
                    L = DS.LayerLines(0).PT.GetUpperBound(0)

                    ' This finds the segment with PT(J).X < Xwall1 <= PT(J+1).X. The left surface
                    ' keeps points 0 to J and ends at Xwall1 at the interpolated surface height.
                    ' If Xwall1 lies outside the surface, no segment matches and SurfaceL keeps
                    ' its previous content.
                    For J = 0 To L - 1
                        If Xwall1 > DS.LayerLines(0).PT(J).X And Xwall1 <= DS.LayerLines(0).PT(J + 1).X Then
                            ReDim DS.Staging(0).S(0).SurfaceL(J + 1)
                            For I = 0 To J
                                DS.Staging(0).S(0).SurfaceL(I).X = DS.LayerLines(0).PT(I).X
                                DS.Staging(0).S(0).SurfaceL(I).Y = DS.LayerLines(0).PT(I).Y
                            Next I
                            DS.Staging(0).S(0).SurfaceL(J + 1).X = Xwall1
                            DS.Staging(0).S(0).SurfaceL(J + 1).Y = DS.LayerLines(0).Y_Surface(Xwall1)
                            DS.Staging(0).MyWall.X = DS.Staging(0).S(0).SurfaceL(J + 1).X
                            DS.Staging(0).MyWall.Top = DS.Staging(0).S(0).SurfaceL(J + 1).Y
                            Exit For
                        End If
                    Next J

                    ' The right surface starts one wall width past Xwall1 and then takes the
                    ' remaining surface points. For example, with points at X 0, 10, 20, Xwall1 =
                    ' 12 and W = 1: J = 1 gives SurfaceL {0, 10, 12}, and DW = 13 gives SurfaceR
                    ' {13, 20}.
                    DW = Xwall1 + DS.Staging(0).MyWall.W
                    For J = 0 To L - 1
                        If DW >= DS.LayerLines(0).PT(J).X And DW < DS.LayerLines(0).PT(J + 1).X Then
                            ReDim DS.Staging(0).S(0).SurfaceR(L - J)
                            DS.Staging(0).S(0).SurfaceR(0).X = DW
                            DS.Staging(0).S(0).SurfaceR(0).Y = DS.LayerLines(0).Y_Surface(DW)
                            For I = 1 To L - J
                                DS.Staging(0).S(0).SurfaceR(I).X = DS.LayerLines(0).PT(I + J).X
                                DS.Staging(0).S(0).SurfaceR(I).Y = DS.LayerLines(0).PT(I + J).Y
                            Next I
                            Exit For
                        End If
                    Next J
                    If T > 0 Then
                        For I = 1 To T
                            Copy_Surface(DS.Staging(0).S(0).SurfaceL, DS.Staging(0).S(I).SurfaceL)
                            Copy_Surface(DS.Staging(0).S(0).SurfaceR, DS.Staging(0).S(I).SurfaceR)
                        Next I
                    End If
                Case 3
                    L = DS.LayerLines(0).PT.GetUpperBound(0)

                    For J = 0 To L - 1
                        If Xwall1 > DS.LayerLines(0).PT(J).X And Xwall1 <= DS.LayerLines(0).PT(J + 1).X Then
                            ReDim DS.Staging(0).S(0).SurfaceL(J + 1)
                            For I = 0 To J
                                DS.Staging(0).S(0).SurfaceL(I).X = DS.LayerLines(0).PT(I).X
                                DS.Staging(0).S(0).SurfaceL(I).Y = DS.LayerLines(0).PT(I).Y
                            Next I
                            DS.Staging(0).S(0).SurfaceL(J + 1).X = Xwall1
                            DS.Staging(0).S(0).SurfaceL(J + 1).Y = DS.LayerLines(0).Y_Surface(Xwall1)
                            DS.Staging(0).MyWall.X = DS.Staging(0).S(0).SurfaceL(J + 1).X
                            DS.Staging(0).MyWall.Top = DS.Staging(0).S(0).SurfaceL(J + 1).Y
                            Exit For
                        End If
                    Next J

                    ' The first wall is cut exactly as in case 2. The right surface built here is
                    ' then shortened to the ground between the two walls.
                    DW = Xwall1 + DS.Staging(0).MyWall.W
                    For J = 0 To L - 1
                        If DW >= DS.LayerLines(0).PT(J).X And DW < DS.LayerLines(0).PT(J + 1).X Then
                            ReDim DS.Staging(0).S(0).SurfaceR(L - J)
                            DS.Staging(0).S(0).SurfaceR(0).X = DW
                            DS.Staging(0).S(0).SurfaceR(0).Y = DS.LayerLines(0).Y_Surface(DW)
                            For I = 1 To L - J
                                DS.Staging(0).S(0).SurfaceR(I).X = DS.LayerLines(0).PT(J + I).X
                                DS.Staging(0).S(0).SurfaceR(I).Y = DS.LayerLines(0).PT(J + I).Y
                            Next I
                            Exit For
                        End If
                    Next J
                    M = DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    DS.UseRightWall = True


                    ' A second staging entry is made, and the first wall's properties and water
                    ' are copied into it under the name "Right wall".
                    DS.SetNumberOfWalls(1)
                    DS.RedimPreserveStaging(0, DS.Staging(1).S, 1)
                    DS.Staging(0).MyWall.Copy(DS.Staging(1).MyWall, False, True)
                    DS.Staging(1).MyWall.L = DS.Staging(0).MyWall.L
                    DS.Staging(1).MyWall.Name = "Right wall"
                    Call CopyWater(DS.Staging(0).Water, DS.Staging(1).Water, True, True)

                    ' The point that closes the segment holding Xwall2 is moved onto Xwall2, and
                    ' the array is cut there. For example, SurfaceR {13, 20, 30} with Xwall2 = 25
                    ' becomes {13, 25}.
                    For J = 0 To M - 1
                        If Xwall2 > DS.Staging(0).S(0).SurfaceR(J).X And Xwall2 <= DS.Staging(0).S(0).SurfaceR(J + 1).X Then
                            DS.Staging(0).S(0).SurfaceR(J + 1).X = Xwall2
                            DS.Staging(0).S(0).SurfaceR(J + 1).Y = DS.LayerLines(0).Y_Surface(Xwall2)
                            ReDim Preserve DS.Staging(0).S(0).SurfaceR(J + 1)
                            DS.Staging(1).MyWall.X = DS.Staging(0).S(0).SurfaceR(J + 1).X
                            DS.Staging(1).MyWall.Top = DS.Staging(0).S(0).SurfaceR(J + 1).Y
                            Exit For
                        End If
                    Next J
                    ' The ground between the walls becomes the second wall's left surface, copied
                    ' element by element.
                    M = DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)
                    ReDim DS.Staging(1).S(0).SurfaceL(M)
                    For I = 0 To M
                        DS.Staging(1).S(0).SurfaceL(I) = DS.Staging(0).S(0).SurfaceR(I)
                    Next I


                    ' The second wall's right surface starts one wall width past Xwall2 and runs
                    ' to the end of the surface line, using the same search as the first wall.
                    DW = Xwall2 + DS.Staging(1).MyWall.W
                    For J = 0 To L - 1
                        If DW >= DS.LayerLines(0).PT(J).X And DW < DS.LayerLines(0).PT(J + 1).X Then
                            ReDim DS.Staging(1).S(0).SurfaceR(L - J)
                            DS.Staging(1).S(0).SurfaceR(0).X = DW
                            DS.Staging(1).S(0).SurfaceR(0).Y = DS.LayerLines(0).Y_Surface(DW)
                            For I = 1 To L - J
                                DS.Staging(1).S(0).SurfaceR(I).X = DS.LayerLines(0).PT(J + I).X
                                DS.Staging(1).S(0).SurfaceR(I).Y = DS.LayerLines(0).PT(J + I).Y
                            Next I
                            Exit For
                        End If
                    Next J
                    If T > 0 Then
                        For I = 1 To T
                            Copy_Surface(DS.Staging(0).S(0).SurfaceL, DS.Staging(0).S(I).SurfaceL)
                            Copy_Surface(DS.Staging(0).S(0).SurfaceR, DS.Staging(0).S(I).SurfaceR)
                        Next I
                    End If

            End Select
            ' The bottom is lowered to the first wall's toe (Top minus L) when that lies below the
            ' deepest boundary line.
            Ymin = Math.Min(Ymin, DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L)

            ' A 10-unit margin is added above and below. For example, Ymax = 5 and Ymin = -20 give
            ' a top of 15 and a bottom of -30.
            DS.ProjectInfo.Top = Ymax + 10
            DS.ProjectInfo.Bottom = Ymin - 10

            ' The left edge is the first point of the first wall's left surface and the right edge
            ' is the last point of its right surface. With a second wall, the right edge is moved
            ' to the end of that wall's right surface.
            DS.ProjectInfo.Left = DS.Staging(0).S(0).SurfaceL(0).X
            DS.ProjectInfo.Right = DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X
            ' Each wall's stage-0 custom water surface gets an empty detection path if it has
            ' none. Any exception in this loop is swallowed.
            Try
                For I = 0 To DS.GetNumberOfWalls
                    If DS.Staging(I).S(0).Water.CustomSurface.DetectPath Is Nothing Then
                        DS.Staging(I).S(0).Water.CustomSurface.DetectPath = New DetectionPath(0, 0, 0, 0)
                    End If
                Next I
            Catch ex As Exception
            End Try
            If DS.UseRightWall Then
                DS.ProjectInfo.Right = DS.Staging(1).S(0).SurfaceR(DS.Staging(1).S(0).SurfaceR.GetUpperBound(0)).X
                DS.Staging(0).S(0).Copy_Methods(DS.Staging(1).S(0), True, True, False, False, True)

            End If
            ' MyInfo takes the same extents as ProjectInfo.
            DS.MyInfo.Left = DS.ProjectInfo.Left
            DS.MyInfo.Right = DS.ProjectInfo.Right
            DS.MyInfo.Top = DS.ProjectInfo.Top
            DS.MyInfo.Bottom = DS.ProjectInfo.Bottom
        End Sub

        ''' <summary>
        ''' Copies points i1 to i2 of the surface line into DP, resizing it to i2 - i1 + 1 elements.
        ''' For example, i1 = 0 and i2 = 3 give four points. DP is ByRef, so the caller's array is
        ''' replaced.
        ''' </summary>
        Public Sub PassToDpoints(ByRef i1 As Integer, ByRef i2 As Integer, ByRef S As SurfaceLine, ByRef DP() As Dpoint)
            Dim I As Integer
            Dim L1, L2 As Integer
            L1 = S.PT.GetUpperBound(0)
            L2 = i2 - i1
            ReDim DP(L2)
            L2 = -1
            For I = i1 To i2
                L2 += 1
                DP(L2).X = S.PT(I).X
                DP(L2).Y = S.PT(I).Y
            Next I
        End Sub

        ''' <summary>
        ''' Existing nails are cleared first. Only the first layer whose name starts with NAILS (in
        ''' any case) is read; if there is none, the section is left with no nails. Lines are read
        ''' by 1-based index up to the layer's line count.
        ''' </summary>
        Public Sub ImportSoilNails(ByRef D As sgXCVlib.dxfImport, ByRef MyLayers() As String, ByRef DS As MOD_DesignSectionClass.DesignSection)
            Dim I, K, Ki, Li, L, M As Integer
            Dim X1, Y1, X2, Y2 As Double
            DS.SoilNails.Clear()
            K = MyLayers.GetUpperBound(0)
            Dim S As String
            For I = 1 To K
                If MyLayers(I).ToUpper.StartsWith("NAILS") Then S = MyLayers(I) : GoTo Label0
            Next I
            Exit Sub
Label0:
            Ki = D.countlinesInLayer(S)
            M = -1
            K = DS.GetNumberOfStages
            L = 0
            For I = 1 To Ki
                ' Fresh two-element arrays are declared for each line, and getLinesFromLayer fills
                ' them with the line's two ends.
                Dim xi(1) As Double
                Dim zi(1) As Double
                Li = I
                Dim LineResult As String = D.getLinesFromLayer(S, Li, xi, zi)
                ' The higher end becomes (X1, Y1), and on a level line the larger X does. For
                ' example, (2, 5) to (8, 3) gives X1 = 2, Y1 = 5, X2 = 8, Y2 = 3.
                If zi(1) = zi(0) Then
                    If xi(0) > xi(1) Then
                        X1 = xi(0) : Y1 = zi(0) : X2 = xi(1) : Y2 = zi(1)
                    Else
                        X1 = xi(1) : Y1 = zi(1) : X2 = xi(0) : Y2 = zi(0)
                    End If
                ElseIf zi(1) < zi(0) Then
                    X1 = xi(0) : Y1 = zi(0) : X2 = xi(1) : Y2 = zi(1)
                Else
                    X1 = xi(1) : Y1 = zi(1) : X2 = xi(0) : Y2 = zi(0)
                End If
                Call AddSoilNail(DS, L, X1, Y1, X2, Y2)
            Next I
        End Sub

        ''' <summary>
        ''' MyIndex is ByVal, so replacing it with the 1-based position of the first polyline on the
        ''' named layer affects only this call. When no polyline matches, the caller's fallback
        ''' index is used.
        ''' </summary>
        Public Sub ImportPolylineDXFtoSurfaceLine(ByRef D As sgXCVlib.dxfImport, ByRef MyName As String, ByVal MyIndex As Integer, ByRef S As SurfaceLine)
            Dim M() As Double = {0, 0}
            Dim MM() As Double = {0, 0}
            Dim J As String
            Dim l, n As Integer

            If D.polylineArray IsNot Nothing Then
                n = D.polylineArray.GetUpperBound(0)
                For l = 1 To n
                    If D.polylineArray(l) IsNot Nothing Then
                        If D.polylineArray(l).layer.ToUpper = MyName.ToUpper Then MyIndex = l : Exit For
                    End If
                Next
            End If

            ' M and MM are filled by getPolylinesFromLayer. S is replaced with a new SurfaceLine
            ' only when the call returns "OK". Because S is ByRef, the new line is written back to
            ' the caller's variable or list element. On any other result, the caller's line stays
            ' as it was.
            J = D.getPolylinesFromLayer(MyName, MyIndex, M, MM)
            If J = "OK" Then
                S = New SurfaceLine
                S.GenerateFromXYvalues(M, MM, False, 0, 0)
            End If
        End Sub

    End Class

    Public Structure Cluster
        Public IsAuto As Boolean
        Public TouchesWall As Boolean
        Public Px() As Double
        Public Pz() As Double
        Public SoilN As Integer
    End Structure

    Public Structure Surface
        Public IsAuto As Boolean
        Public Px() As Object
        Public Pz() As Object
    End Structure
End Module
End Namespace
