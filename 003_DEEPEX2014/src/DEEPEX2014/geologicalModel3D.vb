' Builds a layered 3D soil model inside the project's rectangular model box from borehole logs,
' then turns it into finite-element volumes, draws it and can write a text export. Borehole
' records are grouped by soil index into layers that hold one top elevation per borehole. The
' layers are ordered from highest to lowest mean top, and points missing at a borehole are filled
' from the layer below. Each layer gets its own triangulated surface, whose z values are then
' resampled onto one shared triangle mesh by linear or bicubic evaluation, so every layer surface
' has the same triangles in the same order. Consecutive surfaces are paired triangle by triangle
' to form each layer's volume, cutting triangles where the surfaces cross and adding walls on the
' box sides; the lowest layer is closed by a flat surface at the box bottom.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SoilClass
Imports DEEPEX2014.MOD_RC_Slab
Namespace DEEPEX2014
''' <summary>
''' Call order matters: Layers stays Nothing until CreateVolumes has run, and updategraphics and
''' rendergraphics loop over Layers, so they need CreateVolumes first.
''' </summary>
Public Class geologicalModel3D
    ''' <summary>
    ''' Borehole entry 0 is never used for layer points, export points or drawing, because those
    ''' loops start at index 1; only the soil-presence scan in ExportBoringForGEMPY reads it.
    ''' </summary>
    Private Boreholes As New List(Of Boring)
    Private project As Project3D_Deep
    ''' <summary>
    ''' The four box bounds and boxZi are copied once in the constructor, so later edits to
    ''' FEM3D_modelproperties are not seen here. CheckVolumeBoundary compares triangle vertices to
    ''' these values with exact equality to decide which edges lie on a box side.
    ''' </summary>
    Private BoxXi As Double         'initial value for x
    Private BoxXf As Double         'final value for x
    Private BoxYi As Double
    Private BoxYf As Double
    ''' <summary>
    ''' Bottom of the box: the elevation given to filled-in points of the lowest layer, to the flat
    ''' surface that closes the lowest volume, and to the lower end of each borehole's last drawn
    ''' segment.
    ''' </summary>
    Private boxZi As Double
    ''' <summary>
    ''' Reaches CreateCubicPlains only when RestructureType is 1.
    ''' </summary>
    Dim NumSquares As Integer = 3   'number of bySquares of the mesh for the creation of triangle basis
    ''' <summary>
    ''' Multiplied by 4 in CalculateCubicTriangles, so each cubic plain receives a grid count of 16.
    ''' </summary>
    Dim NumSquares_PlotGrid As Integer = 4
    ''' <summary>
    ''' Set by CreateVolumes; after SortSoilLayers index 0 is the layer with the highest mean top
    ''' elevation and the last index the lowest.
    ''' </summary>
    Public Layers As List(Of layerGEO3D) 'soil layers
    ''' <summary>
    ''' CreateLayerVolumes appends one volume per layer; nothing in this class clears the list, so a
    ''' second CreateVolumes call adds a second set.
    ''' </summary>
    Public Volumes As New List(Of FEvolume3D)
    ''' <summary>
    ''' Both defaults are replaced by the constructor arguments. A value other than 0 or 1 makes
    ''' CreateLayerSurface build nothing and leaves redefineSurface with the shared mesh's z values.
    ''' </summary>
    Private ExtrapolationType As Integer = 1 'ExtrapolationType is 0 in Nearest Neighbour extrapolation and 1 in Linear
    Private RestructureType As Integer = 0 'RestrucureTypeType is 0 in Linear Interpolation and 1 in Cubic bicubic
    ''' <summary>
    ''' The box bounds are read before the borehole branch because PlanarStratigraphy places its new
    ''' borehole positions relative to them. With any count other than 3, the caller's list object
    ''' itself is kept, so later changes to that list show up here.
    ''' </summary>
    Friend Sub New(ByRef project As Project3D_Deep, ByRef inputBoreholes As List(Of Boring), ByRef ExtrapolationType As Integer, ByRef RestructureType As Integer)
        Me.project = project
        BoxXi = project.FEM3D_modelproperties.Xmin
        BoxXf = project.FEM3D_modelproperties.Xmax
        BoxYi = project.FEM3D_modelproperties.Ymin
        BoxYf = project.FEM3D_modelproperties.Ymax
        boxZi = project.FEM3D_modelproperties.Zmin

        If inputBoreholes.Count = 3 Then
            PlanarStratigraphy(inputBoreholes)
        Else
            Me.Boreholes = inputBoreholes
        End If
        Me.ExtrapolationType = ExtrapolationType
        Me.RestructureType = RestructureType
    End Sub
    ''' <summary>
    ''' Rebuilds the borehole list from three inputs. Entry 0 is copied unchanged, and boreholes 1
    ''' and 2 are each cloned twice and moved to four new plan positions, so their two logs are
    ''' spread over four points and their original positions are no longer used. The result is [copy
    ''' of 0, copy of 1 at (xx0,yy0), copy of 2 at (xx1,yy1), copy of 1 at (xx2,yy2), copy of 2 at
    ''' (xx3,yy3)].
    ''' </summary>
    Friend Sub PlanarStratigraphy(ByRef inputBoreholes As List(Of Boring))
        ' for the boreholes that we have only one we create planar stratigraphy
        Dim B As New List(Of Boring)
        B.Add(inputBoreholes(0).Clone(False, False))
        Dim xx1, xx2, yy1, yy2, m, b1, b2 As Double
        Dim xx, yy As New List(Of Double)

        xx1 = inputBoreholes(1).X : xx2 = inputBoreholes(2).X : yy1 = inputBoreholes(1).Y : yy2 = inputBoreholes(2).Y
        ' m is the negated slope of the line joining the two boreholes, and b1 and b2 are the
        ' intercepts of the parallel lines of slope m through borehole 1 and borehole 2. Example:
        ' boreholes at (2,2) and (6,4) give a joining slope of 0.5, so m = -0.5, b1 = 2 + 1 = 3
        ' and b2 = 4 + 3 = 7.
        m = -(yy1 - yy2) / (xx1 - xx2) : b1 = yy1 - m * xx1 : b2 = yy2 - m * xx2
        ' find points inside the limits
        If xx1 <= BoxXi Or xx1 >= BoxXf Or xx2 <= BoxXi Or xx2 >= BoxXf Or yy1 <= BoxYi Or yy1 >= BoxYf Or yy2 <= BoxYi Or yy2 >= BoxYf Then
            ' Used when either borehole lies on or beyond a box side; the new coordinates sit at
            ' one third and two thirds of each box extent.
            xx.Add(BoxXi + (BoxXf - BoxXi) / 3)
            xx.Add(BoxXi + (BoxXf - BoxXi) * 2 / 3)
            yy.Add(BoxYi + (BoxYf - BoxYi) / 3)
            yy.Add(BoxYi + (BoxYf - BoxYi) * 2 / 3)
        Else
            If xx1 = xx2 Then ' the borehole line is parallel to y axis
                ' Each branch offsets by d, a quarter of the smallest distance from any borehole
                ' coordinate to the matching box side. Because both boreholes are strictly inside
                ' the box here, moving a coordinate by ±d along the axis that gave d keeps it
                ' inside the box on that axis.
                Dim area_change As New List(Of Double)
                area_change.Add(System.Math.Abs(BoxXi - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXi - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy2) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy2) / 4)
                Dim min_change As Integer = -1
                ' Picks the index of the smallest of the eight quarter-distances; the strict
                ' comparison keeps the first one on ties. Example: a 0..10 box in both directions
                ' with boreholes at (2,2) and (6,4) gives 0.5, 1.5, 2, 1, 0.5, 1, 2, 1.5, so the
                ' index is 0 and d = 0.5.
                For i = 0 To area_change.Count - 1
                    If min_change = -1 Then
                        min_change = i
                    Else
                        If area_change(i) < area_change(min_change) Then
                            min_change = i
                        End If
                    End If
                Next
                ' Equal x: points are pushed d to each side in x at the original y values, giving
                ' (x1+d,y1), (x2+d,y2), (x1-d,y1) and (x2-d,y2).
                xx.Add(area_change(min_change) + xx1)
                xx.Add(area_change(min_change) + xx2)
                xx.Add(-area_change(min_change) + xx1)
                xx.Add(-area_change(min_change) + xx2)
                yy.Add(yy1)
                yy.Add(yy2)
                yy.Add(yy1)
                yy.Add(yy2)
            ElseIf yy1 = yy2 Then
                Dim area_change As New List(Of Double)
                area_change.Add(System.Math.Abs(BoxXi - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXi - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy2) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy2) / 4)
                Dim min_change As Integer = -1
                For i = 0 To area_change.Count - 1
                    If min_change = -1 Then
                        min_change = i
                    Else
                        If area_change(i) < area_change(min_change) Then
                            min_change = i
                        End If
                    End If
                Next
                ' Equal y: the same as above with the axes swapped; y moves by ±d and x is kept.
                yy.Add(area_change(min_change) + yy1)
                yy.Add(area_change(min_change) + yy2)
                yy.Add(-area_change(min_change) + yy1)
                yy.Add(-area_change(min_change) + yy2)
                xx.Add(xx1)
                xx.Add(xx2)
                xx.Add(xx1)
                xx.Add(xx2)
            Else
                Dim area_change As New List(Of Double)
                area_change.Add(System.Math.Abs(BoxXi - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXi - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx1) / 4)
                area_change.Add(System.Math.Abs(BoxXf - xx2) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYi - yy2) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy1) / 4)
                area_change.Add(System.Math.Abs(BoxYf - yy2) / 4)
                Dim min_change As Integer = -1
                For i = 0 To area_change.Count - 1
                    If min_change = -1 Then
                        min_change = i
                    Else
                        If area_change(i) < area_change(min_change) Then
                            min_change = i
                        End If
                    End If
                Next
                ' Below 4, x is offset and y is taken from the slope-m line through each borehole.
                ' Otherwise y is offset and x is solved from the same lines. m is finite and
                ' nonzero here because the equal-x and equal-y cases were handled above.
                If min_change < 4 Then
                    ' For the example above (index 0, d = 0.5): xx = 2.5, 6.5, 1.5, 5.5 and yy =
                    ' -0.5·2.5+3 = 1.75, -0.5·6.5+7 = 3.75, 2.25 and 4.25.
                    xx.Add(xx1 + area_change(min_change))
                    xx.Add(xx2 + area_change(min_change))
                    xx.Add(xx1 - area_change(min_change))
                    xx.Add(xx2 - area_change(min_change))
                    yy.Add(m * xx(0) + b1)
                    yy.Add(m * xx(1) + b2)
                    yy.Add(m * xx(2) + b1)
                    yy.Add(m * xx(3) + b2)
                Else
                    yy.Add(yy1 + area_change(min_change))
                    yy.Add(yy2 + area_change(min_change))
                    yy.Add(yy1 - area_change(min_change))
                    yy.Add(yy2 - area_change(min_change))
                    xx.Add((yy(0) - b1) / m)
                    xx.Add((yy(1) - b2) / m)
                    xx.Add((yy(2) - b1) / m)
                    xx.Add((yy(3) - b2) / m)
                End If
            End If

        End If
        B.Add(inputBoreholes(1).Clone(False, False))
        B.Add(inputBoreholes(2).Clone(False, False))

        ' Entries 1 and 2 take the first offset point of borehole 1 and borehole 2, and entries 3
        ' and 4 take the second. Each clone keeps its source log and only changes plan position.
        B(B.Count - 2).X = xx(0) : B(B.Count - 2).Y = yy(0) : B(B.Count - 1).X = xx(1) : B(B.Count - 1).Y = yy(1)
        B.Add(inputBoreholes(1).Clone(False, False))
        B.Add(inputBoreholes(2).Clone(False, False))
        B(B.Count - 2).X = xx(2) : B(B.Count - 2).Y = yy(2) : B(B.Count - 1).X = xx(3) : B(B.Count - 1).Y = yy(3)
        Me.Boreholes = B
    End Sub
    ''' <summary>
    ''' Despite the name, returns the plan distance between (x1,y1) and (x2,y2); note the argument
    ''' order x1, x2, y1, y2. Example: Det(0, 3, 0, 4) = 5.
    ''' </summary>
    Public Function Det(ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, ByVal y2 As Double) As Double
        Return Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2))
    End Function
    ''' <summary>
    ''' The order of steps is required. Layers must exist before sorting, and sorting must come
    ''' before FillingIn, which copies points from the next lower layer. Each layer's basic surface
    ''' must exist before resampling, and the cubic plains must be built before redefineSurface
    ''' calls getCubicZ. An empty layer list throws at Layers(0).
    ''' </summary>
    Public Sub CreateVolumes()
        FindDifBoreholes()
        Layers = SelectIncludedSoils()
        SortSoilLayers()
        FillingIn() 'filing in the missing points for each layer
        'For each soil layer we create a mesh
        For i = 0 To Layers.Count - 1
            CreateLayerSurface(Layers(i))
        Next
        'function for the creation of the first trimesh with small dimensions 
        Dim dim1 As Double = Math.Min((BoxXf - BoxXi) / 5, (BoxYf - BoxYi) / 5)
        ' One mesh is shared by all layers and is seeded with the top layer's plan points. Because
        ' every layer is resampled onto it, triangle j covers the same plan triangle in every
        ' layer, and CreateVolumeFromSurfaces depends on this.
        Dim TriMesh As New TriangleMeshGEO3D
        TriMesh.TriangleMeshCreation(dim1, Layers(0).x, Layers(0).y, project.FEM3D_modelproperties.Xmin, project.FEM3D_modelproperties.Xmax, project.FEM3D_modelproperties.Ymin, project.FEM3D_modelproperties.Ymax)
        'in case restructuretype is cubic we create continuous cubic surface
        If RestructureType = 1 Then
            CalculateCubicTriangles(Layers, NumSquares, BoxXi, BoxXf, BoxYi, BoxYf, NumSquares_PlotGrid)
        End If
        For i = 0 To Layers.Count - 1
            redefineSurface(TriMesh, Layers(i))
        Next
        CreateLayerVolumes()
    End Sub
    Public Sub FindDifBoreholes()
        Dim newpoints As New List(Of Dpoint)
    End Sub
    ''' <summary>
    ''' Groups borehole records by LayerIndx into one layerGEO3D each, adding a top point (borehole
    ''' x, y, record EL) for every record. A layer is created the first time its index appears, so
    ''' the list order here follows first appearance, and SortSoilLayers reorders it afterwards.
    ''' Borehole entry 0 and record 0 of each log are skipped.
    ''' </summary>
    Public Function SelectIncludedSoils() As List(Of layerGEO3D)
        Dim lys As New List(Of layerGEO3D)
        If Boreholes.Count = 2 Then

        ElseIf Boreholes.Count = 1 Then

        End If
        'for the creation of the surface bottom points for each soil we only take into account the points of the bottom 
        'of each borehole. We create two lists x_l and y_l. 
        For i = 1 To Boreholes.Count - 1   'at each borehole we check all layers
            For j = 1 To Boreholes(i).MyLayers.Count - 1
                'x_l(j-1) and y_l(j-1) are the x coordinate and y coordinate of the top point of the layer j
                ' the layer SoilIndex i-1 will correspond to the identification Boreholes(j).MyLayers(i).SoilIndex
                Dim bfound As Boolean = False

                ' Linear scan over the layers built so far; a matching index adds the point to
                ' that layer and stops the scan.
                For k = 0 To lys.Count - 1
                    If Boreholes(i).MyLayers(j).LayerIndx = lys(k).Soilindex Then
                        lys(k).AddTopPoint(Boreholes(i).X, Boreholes(i).Y, Boreholes(i).MyLayers(j).EL)
                        bfound = True
                        Exit For
                    End If
                Next
                If bfound = False Then
                    lys.Add(New layerGEO3D(Boreholes(i).MyLayers(j).LayerIndx))
                    lys(lys.Count - 1).AddTopPoint(Boreholes(i).X, Boreholes(i).Y, Boreholes(i).MyLayers(j).EL)
                End If
            Next
        Next
        Return lys
    End Function
    ''' <summary>
    ''' Reorders Layers by mean top elevation, highest first, using an index list that is sorted
    ''' together with the means. Example: means 5, 12, 8 give the sequence 1, 2, 0. Ties keep their
    ''' current order because the insertion sort shifts only strictly smaller values.
    ''' </summary>
    Public Sub SortSoilLayers()
        Dim sequence As New List(Of Integer)
        Dim array As New List(Of Double)
        ' calculate mean elevation for each layer
        For i = 0 To Layers.Count - 1
            Layers(i).calcZmean()
            sequence.Add(i)
            array.Add(Layers(i).Ztop_mean)
        Next
        SortByElevationId(array, sequence)
        Dim sortedLayers As New List(Of layerGEO3D)

        For i = 0 To sequence.Count - 1
            sortedLayers.Add(Layers(sequence(i)))
        Next
        Layers = sortedLayers
    End Sub
    ''' <summary>
    ''' Gives every layer a point at every borehole position so that all layer surfaces share the
    ''' same plan points. Layers are visited bottom up, so when a layer lacks a borehole, the layer
    ''' directly below already has a point there. The layer then copies that elevation and has zero
    ''' thickness at the borehole. Example: a log with soils 1 and 3 but not 2, ordered 1, 2, 3,
    ''' gives layer 2 the top elevation of layer 3 at that borehole.
    ''' </summary>
    Public Sub FillingIn()
        ' Layers out of the boreholes limits are supposed to have continue
        For i = 1 To Boreholes.Count - 1   ' for each borehole 
            Dim boreh As Boring = Boreholes(i)
            For j = 0 To Layers.Count - 1
                Dim jc As Integer = Layers.Count - 1 - j
                ' bfound is true if we have already the x,y coordinate at the layer
                Dim bfound As Boolean = False
                For k = 0 To Layers(jc).x.Count - 1
                    ' Matching uses exact Double equality of x and y, so a point counts only if it
                    ' has exactly the borehole's coordinates.
                    If Layers(jc).x(k) = boreh.X And Layers(jc).y(k) = boreh.Y Then
                        ' we already have x,y coordinate
                        bfound = True
                    End If
                Next
                If bfound = False Then ' in case x,y coordinate not found
                    ' The lowest layer has nothing below to copy from, so its missing point is
                    ' placed at the box bottom.
                    If jc = Layers.Count - 1 Then ' in case we are at the last layer
                        Layers(jc).x.Add(boreh.X)
                        Layers(jc).y.Add(boreh.Y)
                        Layers(jc).ztop.Add(boxZi)
                    Else
                        'if a point is added in layer j, the same point should be add in previous layers
                        For k = 0 To Layers(jc + 1).x.Count - 1
                            If Layers(jc + 1).x(k) = boreh.X And Layers(jc + 1).y(k) = boreh.Y Then
                                Layers(jc).x.Add(Layers(jc + 1).x(k))
                                Layers(jc).y.Add(Layers(jc + 1).y(k))
                                Layers(jc).ztop.Add(Layers(jc + 1).ztop(k))
                            End If
                        Next
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Insertion sort in descending order: the test -vertexlist(j) &gt; -key is the same as
    ''' vertexlist(j) &lt; key, so smaller entries move right. sequence is permuted in step, so
    ''' afterwards sequence(k) is the original position of the k-th largest value. Example: [5, 12,
    ''' 8] with [0, 1, 2] ends as [12, 8, 5] with [1, 2, 0].
    ''' </summary>
    Public Sub SortByElevationId(ByRef vertexlist As List(Of Double), ByRef sequence As List(Of Integer))
        ' Sort the elevations of the layers
        ' The sort is always from the largest value to the smallest
        ' The second list is an ID list that assigns an ID to the sorted array (i.e. not sorted)
        Dim j As Integer
        For i As Integer = 1 To vertexlist.Count - 1
            Dim key As Double = vertexlist(i)
            Dim cindx As Integer = sequence(i)
            j = i - 1
            While j >= 0 AndAlso (-vertexlist(j) > -key)  ' -vertexlist(j)>key  then the vertices are sorted descending
                vertexlist(j + 1) = vertexlist(j)
                sequence(j + 1) = sequence(j)
                j -= 1
            End While
            vertexlist(j + 1) = key
            sequence(j + 1) = cindx
        Next
    End Sub
    ' create triangle basis for each layer soils 
    Public Sub CreateLayerSurface(ByRef layer As layerGEO3D)
        If ExtrapolationType = 0 Then
            layer.CreateTriangleBasis_NNextrap(project.FEM3D_modelproperties.Xmin, project.FEM3D_modelproperties.Xmax, project.FEM3D_modelproperties.Ymin, project.FEM3D_modelproperties.Ymax)
        ElseIf ExtrapolationType = 1 Then
            layer.CreateTriangleBasis_LinearExtrap(project.FEM3D_modelproperties.Xmin, project.FEM3D_modelproperties.Xmax, project.FEM3D_modelproperties.Ymin, project.FEM3D_modelproperties.Ymax)
        End If

    End Sub
    ''' <summary>
    ''' Each copied triangle gets three new surfacePoint objects, so z edits here change neither
    ''' ConsistentMesh nor any other layer. Vertices shared by neighbouring triangles are separate
    ''' objects and each gets its own z. The triangle order matches ConsistentMesh.
    ''' </summary>
    Public Sub redefineSurface(ByRef ConsistentMesh As TriangleMeshGEO3D, ByRef layer As layerGEO3D)
        'function used for the adjustment of the surface triangles of each layer, according the
        'points of the basic surface ConsistentMesh

        layer.TriangleSmoothedMesh = New TriangleMeshGEO3D
        For Each T In ConsistentMesh.Triangles
            layer.TriangleSmoothedMesh.Triangles.Add(New surfaceTriangle(0, New surfacePoint(0, T.p1.x, T.p1.y, T.p1.z), New surfacePoint(0, T.p2.x, T.p2.y, T.p2.z), New surfacePoint(0, T.p3.x, T.p3.y, T.p3.z)))
        Next
        'linear interpolation
        If RestructureType = 0 Then
            For i = 0 To (layer.TriangleSmoothedMesh.Triangles.Count - 1)
                layer.TriangleSmoothedMesh.Triangles(i).p1.z = layer.TriangleBasicMesh.getZ(layer.TriangleSmoothedMesh.Triangles(i).p1.x, layer.TriangleSmoothedMesh.Triangles(i).p1.y)
                layer.TriangleSmoothedMesh.Triangles(i).p2.z = layer.TriangleBasicMesh.getZ(layer.TriangleSmoothedMesh.Triangles(i).p2.x, layer.TriangleSmoothedMesh.Triangles(i).p2.y)
                layer.TriangleSmoothedMesh.Triangles(i).p3.z = layer.TriangleBasicMesh.getZ(layer.TriangleSmoothedMesh.Triangles(i).p3.x, layer.TriangleSmoothedMesh.Triangles(i).p3.y)
            Next

            layer.TriangleSmoothedMesh.ResetPlaneCoordinates()
        ElseIf RestructureType = 1 Then
            For i = 0 To (layer.TriangleSmoothedMesh.Triangles.Count - 1)
                layer.TriangleSmoothedMesh.Triangles(i).p1.z = layer.getCubicZ(layer.TriangleSmoothedMesh.Triangles(i).p1.x, layer.TriangleSmoothedMesh.Triangles(i).p1.y)
                layer.TriangleSmoothedMesh.Triangles(i).p2.z = layer.getCubicZ(layer.TriangleSmoothedMesh.Triangles(i).p2.x, layer.TriangleSmoothedMesh.Triangles(i).p2.y)
                layer.TriangleSmoothedMesh.Triangles(i).p3.z = layer.getCubicZ(layer.TriangleSmoothedMesh.Triangles(i).p3.x, layer.TriangleSmoothedMesh.Triangles(i).p3.y)
            Next
            layer.TriangleSmoothedMesh.ResetPlaneCoordinates()
        End If
    End Sub
    ''' <summary>
    ''' Each layer's volume lies between its own surface (top) and the next lower layer's surface.
    ''' The lowest layer is closed by a copy of its surface at the single elevation boxZi. In total,
    ''' Layers.Count volumes are appended.
    ''' </summary>
    Public Sub CreateLayerVolumes()
        For i = 0 To Layers.Count - 2
            Volumes.Add(CreateVolumeFromSurfaces(Layers(i), Layers(i).TriangleSmoothedMesh, Layers(i + 1).TriangleSmoothedMesh))
        Next
        Dim linearSurface As TriangleMeshGEO3D = Layers.Last.TriangleSmoothedMesh.singleElevationCopy(boxZi)
        Volumes.Add(CreateVolumeFromSurfaces(Layers(Layers.Count - 1), Layers(Layers.Count - 1).TriangleSmoothedMesh, linearSurface))
    End Sub
    ''' <summary>
    ''' surf1 is the top surface and surf2 the bottom, matched by triangle index, so both must come
    ''' from the same shared mesh. If a pair has the top at or below the bottom at all three
    ''' vertices, nothing is added, because the layer is absent there. Otherwise only the parts
    ''' where the top lies above the bottom are kept, once on each surface. Each kept pair also goes
    ''' through CheckVolumeBoundary so that edges on the box sides get walls.
    ''' </summary>
    Public Function CreateVolumeFromSurfaces(ByRef layer As layerGEO3D, ByVal surf1 As TriangleMeshGEO3D, ByRef surf2 As TriangleMeshGEO3D)
        Dim Vol As New FEvolume3D
        ' Material id is one less than Soilindex, while Soils is indexed by Soilindex directly to
        ' fetch KoNC.
        Vol.matid = layer.Soilindex - 1
        Vol.Ko = project.Soils(layer.Soilindex).KoNC
        For j = 0 To surf1.Triangles.Count - 1
            Dim tr1 As surfaceTriangle = surf1.Triangles(j)
            Dim tr2 As surfaceTriangle = surf2.Triangles(j)
            If Not (tr1.p1.z <= tr2.p1.z And tr1.p2.z <= tr2.p2.z And tr1.p3.z <= tr2.p3.z) Then
                ' Two vertices with the top below the bottom means the surfaces cross inside the
                ' triangle. The kept piece is the triangle between the crossing segment P1-P2 and
                ' the third vertex, here p3, where the top is above. The next two branches do the
                ' same with p2 and then p1 as the kept vertex.
                If tr1.p1.z < tr2.p1.z And tr1.p2.z < tr2.p2.z Then
                    Dim P1 As New surfacePoint, P2 As New surfacePoint
                    CalculateIntersectionTriangles(P1, P2, tr1, tr2)

                    Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p3))
                    Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p3))
                    CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))

                ElseIf tr1.p1.z < tr2.p1.z And tr1.p3.z < tr2.p3.z Then
                    Dim P1 As New surfacePoint, P2 As New surfacePoint
                    CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                    Vol.meshTriangles.Add(New surfaceTriangle(0, P2, tr1.p2, P1))
                    Vol.meshTriangles.Add(New surfaceTriangle(0, P2, tr2.p2, P1))
                    CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                ElseIf tr1.p2.z < tr2.p2.z And tr1.p3.z < tr2.p3.z Then
                    Dim P1 As New surfacePoint, P2 As New surfacePoint
                    CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                    Vol.meshTriangles.Add(New surfaceTriangle(0, tr1.p1, P1, P2))
                    Vol.meshTriangles.Add(New surfaceTriangle(0, tr2.p1, P1, P2))
                    CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                Else
                    ' Only one vertex has the top below the bottom. If another vertex has equal z
                    ' on both surfaces, the crossing passes through it and one triangle is kept on
                    ' each surface. Otherwise the kept part is a quadrilateral of P1, P2 and the
                    ' two other vertices, split in two with the original triangle's plane. When no
                    ' vertex has the top below the bottom, both whole triangles are kept.
                    If tr1.p1.z < tr2.p1.z Then
                        If tr1.p2.z = tr2.p2.z Or tr1.p3.z = tr2.p3.z Then
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            If tr1.p2.z = tr2.p2.z Then
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p3))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p3))
                            Else
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p2))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p2))
                            End If

                            CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                        Else
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            Dim trlist1 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr1.p2, tr1.p3}, trlist1, tr1.plane)
                            Dim trlist2 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr2.p2, tr2.p3}, trlist2, tr2.plane)
                            For j1 = 0 To trlist1.Count - 1
                                Vol.meshTriangles.Add(trlist1(j1))
                                Vol.meshTriangles.Add(trlist2(j1))
                                CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                            Next
                        End If
                    ElseIf tr1.p2.z < tr2.p2.z Then
                        If tr1.p1.z = tr2.p1.z Or tr1.p3.z = tr2.p3.z Then
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            If tr1.p1.z = tr2.p1.z Then
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p3))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p3))
                            Else
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p1))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p1))
                            End If
                            CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                        Else
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            Dim trlist1 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr1.p3, tr1.p1}, trlist1, tr1.plane)
                            Dim trlist2 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr2.p3, tr2.p1}, trlist2, tr2.plane)
                            For j1 = 0 To trlist1.Count - 1
                                Vol.meshTriangles.Add(trlist1(j1))
                                Vol.meshTriangles.Add(trlist2(j1))
                                CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                            Next
                        End If

                    ElseIf tr1.p3.z < tr2.p3.z Then
                        If tr1.p1.z = tr2.p1.z Or tr1.p2.z = tr2.p2.z Then
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            If tr1.p1.z = tr2.p1.z Then
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p2))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p2))
                            Else
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr1.p1))
                                Vol.meshTriangles.Add(New surfaceTriangle(0, P1, P2, tr2.p1))
                            End If
                            CheckVolumeBoundary(Vol.meshTriangles, Vol.meshTriangles(Vol.meshTriangles.Count - 2), Vol.meshTriangles(Vol.meshTriangles.Count - 1))
                        Else
                            Dim P1 As New surfacePoint, P2 As New surfacePoint
                            CalculateIntersectionTriangles(P1, P2, tr1, tr2)
                            Dim trlist1 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr1.p1, tr1.p2}, trlist1, tr1.plane)
                            Dim trlist2 As New List(Of surfaceTriangle)
                            Create_2_Triangles_From_Plane({P1, P2, tr2.p1, tr2.p2}, trlist2, tr2.plane)
                            For j1 = 0 To trlist1.Count - 1
                                Vol.meshTriangles.Add(trlist1(j1))
                                Vol.meshTriangles.Add(trlist2(j1))
                                CheckVolumeBoundary(Vol.meshTriangles, trlist1(j1), trlist2(j1))
                            Next
                        End If

                    Else
                        ' in case we have the same triangle in both surfaces
                        Vol.meshTriangles.Add(surf1.Triangles(j))
                        Vol.meshTriangles.Add(surf2.Triangles(j))
                        CheckVolumeBoundary(Vol.meshTriangles, surf1.Triangles(j), surf2.Triangles(j))
                    End If
                End If
            End If
        Next
        Vol.calculateMinMaxCord()
        Vol.SortTrianglesOnBoundaries(BoxXi, BoxXf, BoxYi, BoxYf)
        Return Vol
    End Function
    ''' <summary>
    ''' Splits the four points of Plane, whose corner order is not known in advance, into two
    ''' triangles by choosing the shared diagonal from segment-crossing tests, and gives both
    ''' triangles the supplied plane. If neither pair of opposite sides of 0-1-2-3 crosses, the
    ''' outline is used as is and the diagonal is 0-2. If only 1-2 and 0-3 do not cross, the
    ''' diagonal is 0-1; otherwise it is 1-2. It is Shared and uses no instance state.
    ''' </summary>
    Shared Sub Create_2_Triangles_From_Plane(ByRef Plane() As surfacePoint, ByRef Triangles As List(Of surfaceTriangle), ByRef PlaneType As FEplane3D)
        ' this function can take control of 3 cases

        Dim tc As New PlaneSectionGraphics(2, 1)
        If tc.SegmentsNotIntersecting({Plane(1), Plane(2)}, {Plane(3), Plane(0)}) And
            tc.SegmentsNotIntersecting({Plane(0), Plane(1)}, {Plane(2), Plane(3)}) Then
            ' In this case only one case is possible
            Triangles.Add(New surfaceTriangle(0, Plane(0), Plane(1), Plane(2)))
            Triangles.Add(New surfaceTriangle(0, Plane(2), Plane(3), Plane(0)))
            Triangles(Triangles.Count - 1).plane = PlaneType
            Triangles(Triangles.Count - 2).plane = PlaneType
        ElseIf tc.SegmentsNotIntersecting({Plane(1), Plane(2)}, {Plane(0), Plane(3)}) Then
            ' 2nd case
            Triangles.Add(New surfaceTriangle(0, Plane(0), Plane(1), Plane(2)))
            Triangles.Add(New surfaceTriangle(0, Plane(0), Plane(1), Plane(3)))
            Triangles(Triangles.Count - 1).plane = PlaneType
            Triangles(Triangles.Count - 2).plane = PlaneType
        Else
            Triangles.Add(New surfaceTriangle(0, Plane(1), Plane(2), Plane(0)))
            Triangles.Add(New surfaceTriangle(0, Plane(1), Plane(2), Plane(3)))
            Triangles(Triangles.Count - 1).plane = PlaneType
            Triangles(Triangles.Count - 2).plane = PlaneType
        End If
    End Sub
    ''' <summary>
    ''' Finds where the top and bottom triangles cross by testing each edge pair (p1-p2, p2-p3,
    ''' p3-p1) for equal z. A crossing through a vertex is found on two edges, so identical points
    ''' are dropped before two distinct ones are returned. If only one is found, PC2 keeps the
    ''' object the caller passed in.
    ''' </summary>
    Public Sub CalculateIntersectionTriangles(ByRef PC1 As surfacePoint, ByRef PC2 As surfacePoint, ByRef Triangle1 As surfaceTriangle, ByRef Triangle2 As surfaceTriangle)
        ' PC1 and Pc2 are the 2 intersection points of the 2 surface triangles
        ' calculate the cutting point between line p1 p2 and line PP1 PP2
        Dim C1 As surfacePoint = calculate_Intersection_Between_Surface_Points_With_Same_X_Y(Triangle1.p1, Triangle1.p2, Triangle2.p1, Triangle2.p2)
        Dim C2 As surfacePoint = calculate_Intersection_Between_Surface_Points_With_Same_X_Y(Triangle1.p2, Triangle1.p3, Triangle2.p2, Triangle2.p3)
        Dim C3 As surfacePoint = calculate_Intersection_Between_Surface_Points_With_Same_X_Y(Triangle1.p3, Triangle1.p1, Triangle2.p3, Triangle2.p1)
        If C1 IsNot Nothing And C2 IsNot Nothing Then
            ' Equality is exact, so points that differ only by rounding are both kept.
            If C1.x = C2.x And C1.y = C2.y And C1.z = C2.z Then
                C2 = Nothing
            End If
        End If
        If C1 IsNot Nothing And C3 IsNot Nothing Then
            If C1.x = C3.x And C1.y = C3.y And C1.z = C3.z Then
                C3 = Nothing
            End If
        End If
        If C2 IsNot Nothing And C3 IsNot Nothing Then
            If C2.x = C3.x And C2.y = C3.y And C2.z = C3.z Then
                C3 = Nothing
            End If
        End If
        ' Pairs are returned as (C1,C2), (C2,C3) or (C3,C1), following the edge order around the
        ' triangle.
        If C1 IsNot Nothing And C2 IsNot Nothing Then
            PC1 = C1
            PC2 = C2
        ElseIf C2 IsNot Nothing And C3 IsNot Nothing Then
            PC1 = C2
            PC2 = C3
        ElseIf C1 IsNot Nothing And C3 IsNot Nothing Then
            PC1 = C3
            PC2 = C1
        ElseIf C1 IsNot Nothing Then
            PC1 = C1
        ElseIf C2 IsNot Nothing Then
            PC1 = C2
        ElseIf C3 IsNot Nothing Then
            PC1 = C3
        End If
    End Sub
    ''' <summary>
    ''' Assumes both edges have the same plan endpoints, as matching triangles of the shared mesh
    ''' do. With edge A written as P_A1 + t·NA, the z gap to edge B is (A1z - B1z) + t(NAz - NBz),
    ''' which is zero at the t computed here. Example: A rising from 2 to 6 and B falling from 4 to
    ''' 0 give t = 0.25 and z = 3. The point is returned only if its x and y lie between A's
    ''' endpoints. Parallel edges give an infinite or NaN t, which fails that test, so Nothing is
    ''' returned.
    ''' </summary>
    Public Function calculate_Intersection_Between_Surface_Points_With_Same_X_Y(ByRef P_A1 As surfacePoint, ByRef P_A2 As surfacePoint, ByRef P_B1 As surfacePoint, ByRef P_B2 As surfacePoint)
        Dim NA As New Node3D(P_A2.x - P_A1.x, P_A2.y - P_A1.y, P_A2.z - P_A1.z) : Dim NB As New Node3D(P_B2.x - P_B1.x, P_B2.y - P_B1.y, P_B2.z - P_B1.z)
        Dim t1 As Double = (P_A1.z - P_B1.z) / (NB.Z - NA.Z)
        Dim POINT_x As Double = t1 * NA.X + P_A1.x : Dim POINT_y As Double = t1 * NA.Y + P_A1.y : Dim POINT_z As Double = t1 * NA.Z + P_A1.z
        If (POINT_x - P_A1.x) * (POINT_x - P_A2.x) <= 0 And
            (POINT_y - P_A1.y) * (POINT_y - P_A2.y) <= 0 Then
            Return New surfacePoint(0, POINT_x, POINT_y, POINT_z)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' General form for two 3D segments that need not share plan positions. B's parameter is
    ''' written through x as t1 + t·t2, which requires NB.X to be nonzero. The z equation is then
    ''' solved, or the y equation when z agrees at both ends. Nothing is returned when both z and y
    ''' agree at both ends, or when the point falls outside the plan extent of either segment.
    ''' </summary>
    Public Function calculate_Intersection_Between_Surface_Points(ByRef P_A1 As surfacePoint, ByRef P_A2 As surfacePoint, ByRef P_B1 As surfacePoint, ByRef P_B2 As surfacePoint)
        Dim NA As New Node3D(P_A2.x - P_A1.x, P_A2.y - P_A1.y, P_A2.z - P_A1.z) : Dim NB As New Node3D(P_B2.x - P_B1.x, P_B2.y - P_B1.y, P_B2.z - P_B1.z)
        Dim t1 As Double = (P_A1.x - P_B1.x) / NB.X, t2 As Double = NA.X / NB.X, t3 As Double = (P_A1.x + NA.X - P_B1.x) / NB.X, t As Double = 0
        'first find which components between z and y do not have the same point
        If (Not (P_A1.z = P_B1.z) Or Not (P_A2.z = P_B2.z)) Then
            t = (P_A1.z - P_B1.z - NB.Z * t1) / (NB.Z * t2 - NA.Z) 'find t thats the common point in the line
        ElseIf (Not (P_A1.y = P_B1.y) Or Not (P_A2.y = P_B2.y)) Then
            t = (P_A1.y - P_B1.y - NB.Y * t1) / (NB.Y * t2 - NA.Y) 'find t thats the common point in the line
        Else
            Return Nothing
        End If
        Dim POINT_x As Double = t * NA.X + P_A1.x : Dim POINT_y As Double = t * NA.Y + P_A1.y : Dim POINT_z As Double = t * NA.Z + P_A1.z
        If (POINT_x - P_A1.x) * (POINT_x - P_A2.x) <= 0 And
            (POINT_y - P_A1.y) * (POINT_y - P_A2.y) <= 0 And
            (POINT_x - P_B1.x) * (POINT_x - P_B2.x) <= 0 And
            (POINT_y - P_B1.y) * (POINT_y - P_B2.y) <= 0 Then
            Return New surfacePoint(0, POINT_x, POINT_y, POINT_z)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' For each of the four box sides, if two vertices of tr1 lie exactly on that side, the
    ''' vertical strip between that edge and the matching edge of tr2 is closed. One triangle is
    ''' used when the two surfaces meet at one end of the edge, and two triangles otherwise. tr2
    ''' must list its vertices in the same order as tr1. The sides are checked independently, so a
    ''' corner triangle can get walls on two sides, but only the first matching edge per side is
    ''' used.
    ''' </summary>
    Public Sub CheckVolumeBoundary(ByRef triangles As List(Of surfaceTriangle), ByRef tr1 As surfaceTriangle, ByRef tr2 As surfaceTriangle)
        ' in this function we check if a side of the volume surfaces is on the borders of the box
        ' in this case we create new triangles for accurately creating the surfaces of the volumes on the boundaries
        If tr1.p1.x = BoxXi And tr1.p2.x = BoxXi Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
            ElseIf tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            End If
        ElseIf tr1.p1.x = BoxXi And tr1.p3.x = BoxXi Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            End If
        ElseIf tr1.p2.x = BoxXi And tr1.p3.x = BoxXi Then
            If tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            End If
        End If
        'x=x_max//////////////////
        If tr1.p1.x = BoxXf And tr1.p2.x = BoxXf Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
            ElseIf tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            End If
        ElseIf tr1.p1.x = BoxXf And tr1.p3.x = BoxXf Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            End If
        ElseIf tr1.p2.x = BoxXf And tr1.p3.x = BoxXf Then
            If tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            End If
        End If
        ' y=ymin //////////////////
        If tr1.p1.y = BoxYi And tr1.p2.y = BoxYi Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
            ElseIf tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            End If
        ElseIf tr1.p1.y = BoxYi And tr1.p3.y = BoxYi Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            End If
        ElseIf tr1.p2.y = BoxYi And tr1.p3.y = BoxYi Then
            If tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            End If
        End If
        ' y=y_max
        If tr1.p1.y = BoxYf And tr1.p2.y = BoxYf Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
            ElseIf tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p2, tr2.p2))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p2))
            End If
        ElseIf tr1.p1.y = BoxYf And tr1.p3.y = BoxYf Then
            If tr1.p1.z = tr2.p1.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p1, tr2.p1, tr2.p3))
            End If
        ElseIf tr1.p2.y = BoxYf And tr1.p3.y = BoxYf Then
            If tr1.p2.z = tr2.p2.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
            ElseIf tr1.p3.z = tr2.p3.z Then
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            Else
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr1.p3, tr2.p3))
                triangles.Add(New surfaceTriangle(0, tr1.p2, tr2.p2, tr2.p3))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Collects, per soil index, one point per borehole record at the borehole's x, y and the EL of
    ''' the next record, then writes them through outputGEMPY. The presence flags include borehole 0
    ''' and record 0, but the point loops skip them. The record loop stops one short so that j + 1
    ''' stays in range, and the last record of each log adds no point.
    ''' </summary>
    Friend Sub ExportBoringForGEMPY()
        ' Sized to the soil list so that any LayerIndx from 0 to Soils.Count - 1 can be flagged.
        Dim areSoilsIncluded(project.Soils.Count - 1) As Boolean
        For i = 0 To Boreholes.Count - 1
            For j = 0 To Boreholes(i).MyLayers.Count - 1
                areSoilsIncluded(Boreholes(i).MyLayers(j).LayerIndx) = True
            Next
        Next

        Dim AllSurfaces(areSoilsIncluded.GetUpperBound(0)) As List(Of point3d)
        For i = 1 To project.Soils.Count - 1
            If areSoilsIncluded(i) = True Then
                AllSurfaces(i) = New List(Of point3d)
            End If

        Next
        For i = 1 To Boreholes.Count - 1
            'at each borehole we check all layers
            For j = 1 To Boreholes(i).MyLayers.Count - 2
                'x_l(j-1) and y_l(j-1) are the x coordinate and y coordinate of the top point of the layer j
                'GEMPY does not work for the top and bottom layers, that is why we do not add points belonging to these layers
                Dim ilayer As Integer = Boreholes(i).MyLayers(j).LayerIndx
                If areSoilsIncluded(ilayer) = True Then
                    ' The stored z is the next record's EL, the same level renderBorings uses as
                    ' the lower end of this record's segment.
                    AllSurfaces(ilayer).Add(New point3d(Boreholes(i).X, Boreholes(i).Y, Boreholes(i).MyLayers(j + 1).EL, 0))
                End If
            Next
        Next
        outputGEMPY(AllSurfaces, areSoilsIncluded)
    End Sub
    ''' <summary>
    ''' Writes one geo_model.add_surfaces line that names every included soil as 'surfaceN', then
    ''' one add_surface_points line per point. Example: soils 1 and 3 give
    ''' geo_model.add_surfaces(['surface1', 'surface3', ]), and a soil 3 point at (10, 20, -3) gives
    ''' geo_model.add_surface_points(X = 10, Y = 20, Z = -3, Surface ='surface3'). The file in the
    ''' startup folder is overwritten on each call and closed by the Using block before
    ''' Process.Start opens it.
    ''' </summary>
    Public Sub outputGEMPY(ByVal SurfaceBottomPoints() As List(Of point3d), ByRef SoilsIncluded() As Boolean)
        'this function is used for the creation of the txt file outGEOLOGI. The outgeologi file can be
        'used  as an input for the creation of the geological model with gempy package
        'all points added to surfaceBottomPoints list form different soil layers in a single text file
        Using outputer As New IO.StreamWriter(Application.StartupPath & Convert.ToString("/outGEOLOGI.txt"))
            Dim ly As String = "geo_model.add_surfaces(["
            For i = 1 To project.Soils.Count - 1
                If SoilsIncluded(i) = True Then
                    ly += "'surface" & i & "', "
                End If
            Next
            ly += "])"
            outputer.WriteLine(ly)

            For i = 1 To SurfaceBottomPoints.GetUpperBound(0)
                If SoilsIncluded(i) = True Then
                    For j = 0 To SurfaceBottomPoints(i).Count - 1
                        outputer.WriteLine("geo_model.add_surface_points(X = " & SurfaceBottomPoints(i)(j).x & ", Y = " & SurfaceBottomPoints(i)(j).y & ", Z = " & SurfaceBottomPoints(i)(j).z & ", Surface ='surface" & i & "')")
                    Next
                End If
            Next


        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outGEOLOGI.txt"))
    End Sub

    ''' <summary>
    ''' Passes each layer its soil colour and a flag saying whether the bicubic surfaces are in use
    ''' (RestructureType 1).
    ''' </summary>
    Public Sub updategraphics()
        For Each lyr In Layers
            lyr.updateGraphics(project.Soils(lyr.Soilindex).Color, RestructureType = 1)
        Next
    End Sub

    ''' <summary>
    ''' Layer surfaces are drawn first, then the borehole columns.
    ''' </summary>
    Public Sub rendergraphics()
        For Each layer In Layers
            layer.renderGraphics()
        Next
        renderBorings()
    End Sub
    ''' <summary>
    ''' Draws one segment per borehole record, from its EL down to the next record's EL, in that
    ''' record's soil colour. Borehole 0 and record 0 are skipped, matching the layer-building
    ''' loops.
    ''' </summary>
    Public Sub renderBorings()
        For i = 1 To Boreholes.Count - 1
            For j = 1 To Boreholes(i).MyLayers.Count - 1
                Dim bor As New GraphicsObjectInt
                Dim circle As Gr3D_Circle
                Dim zBottom As Double
                circle = New Gr3D_Circle(1, 0, project.Soils(Boreholes(i).MyLayers(j).LayerIndx).Color)
                zBottom = boxZi
                ' The last record has no next EL, so its segment runs to the box bottom.
                If j < Boreholes(i).MyLayers.Count - 1 Then zBottom = Boreholes(i).MyLayers(j + 1).EL
                bor = circle.createGraphics(Boreholes(i).X, Boreholes(i).Y, Boreholes(i).MyLayers(j).EL, Boreholes(i).X, Boreholes(i).Y, zBottom)
                bor.drawWire()
                bor.drawGraphicsLight()
            Next
        Next
    End Sub
    ''' <summary>
    ''' Named values for the ExtrapolationType field; the class itself compares the field against
    ''' the plain numbers.
    ''' </summary>
    Public Enum ExtrapolationTypes
        extrapolationType_NN = 0
        extrapolationType_Linear = 1
    End Enum
    ''' <summary>
    ''' Named values for the RestructureType field, likewise compared as plain numbers.
    ''' </summary>
    Public Enum RestructureTypes
        Restructure_Linear = 0
        Restructure_bicubic = 1
    End Enum
    ''' <summary>
    ''' Each step runs over all layers before the next one starts: plains first, then their grids,
    ''' then the triangles. With the class values, NumOfSquares is 3 and GenTrianglesfromGrid
    ''' receives 4 × 4 = 16.
    ''' </summary>
    Public Sub CalculateCubicTriangles(ByRef GeoLayers As List(Of layerGEO3D), ByRef NumOfSquares As Integer, ByRef Xmin As Double, ByRef Xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double, ByRef NumberOfNewGrid As Integer)
        ' step 1: for each layergeo3D we create a list of plains where in each plain the surface is continuous
        For Each lly As layerGEO3D In GeoLayers
            lly.CreateCubicPlains(Xmin, Xmax, Ymin, Ymax, NumOfSquares)
        Next

        'step 2 : for each plain we calculate number of new squares and trangles
        CalculateForEachPoint(GeoLayers, 4 * NumberOfNewGrid)

        'step 3 : for each plain we calculte the new triangles
        For Each lly As layerGEO3D In GeoLayers
            lly.CreateCubicTriangles()
        Next

    End Sub
    ''' <summary>
    ''' Calls GenTrianglesfromGrid with the same grid count for every cubic plain of every layer.
    ''' </summary>
    Public Sub CalculateForEachPoint(ByRef GeoLayers As List(Of layerGEO3D), ByRef NumberOfNewGrid As Integer)
        For Each lly As layerGEO3D In GeoLayers
            For Each plan1 In lly.CubicInterpolationPlains
                'we create a number of triangles for each initial square
                plan1.GenTrianglesfromGrid(NumberOfNewGrid)
            Next
        Next
    End Sub
End Class
End Namespace
