' Converts drawings between DXF files, read and written through netDxf, and the program's own
' entity types. These include layers, lines, polylines, arcs, circles, texts, points, hatches,
' dimensions, block definitions and block references. On import, a loaded DxfDocument is filtered
' by layout name and each entity goes through a read* function into the project's collections;
' block definitions and their inserts become project blocks and block references. On export,
' exportToDoc builds layers, line types, dimension styles and blocks in a DxfDocument and turns
' the project's entities into netDxf entities through entityToNetDxfEntity. The three
' dimension-style fields are filled by exportToDoc and read by entityToNetDxfEntity, so dimensions
' must be converted after exportToDoc has set them. A shared function also turns mesh entities
' into lightweight terrain models of vertices and triangles.
Imports netDxf
Imports netDxf.Blocks
Imports netDxf.Collections
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Objects
Imports netDxf.Tables
Imports netDxf.Tables.AppId
Imports DEEPEX2014.calnotoCad.classEntitiesCollection

Namespace DEEPEX2014.CalnotoCad
Friend Class netDXF_IO
#Region "basic property"
    Private s_LineBreak As String = Environment.NewLine
    Private noLocale As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' Set by exportToDoc only when the project has linear or angular dimensions, then passed by
    ''' entityToNetDxfEntity to each dimension it builds. dimStyleNoExt replaces dimStyle when
    ''' extension lines are off, and dimStyleAng serves angular dimensions.
    ''' </summary>
    Private dimStyle As Tables.DimensionStyle
    Private dimStyleNoExt As Tables.DimensionStyle
    Private dimStyleAng As Tables.DimensionStyle
#End Region
#Region "read from dxf basic"
    ''' <summary>
    ''' Copies a netDxf layer entry into a new sLayerClass. The colour goes through its string form:
    ''' Val reads the leading number of that text, or gives 0 when it starts with none, and Math.Abs
    ''' keeps the stored index non-negative.
    ''' </summary>
    Public Function readLayer(ByVal inlayer As Tables.Layer) As sLayerClass
        Dim out As New sLayerClass
        out.acadColor = Math.Abs(Val(inlayer.Color.ToString))

        out.name = inlayer.Name
        out.isLayerLocked = inlayer.IsLocked
        out.isLayerON = inlayer.IsVisible
        out.isLayerFrozen = inlayer.IsFrozen
        out.lineWeight = inlayer.Lineweight.Value
        out.linetype = inlayer.LineType.Name

        Return out
    End Function

    ''' <summary>
    ''' Fills the properties shared by all entity kinds: colour through inColor, so a ByLayer colour
    ''' becomes 256, then layer name, line weight value, line type name and line type scale. Each
    ''' read* function below calls it before setting geometry.
    ''' </summary>
    Public Function readBase(ByRef inEntity As sEntityGeneric, ByRef inDxfEntity As EntityObject) As Boolean
        inEntity.color = inColor(inDxfEntity.Color.ToString)
        inEntity.layer = inDxfEntity.Layer.Name
        inEntity.lineWeight = inDxfEntity.Lineweight.Value
        inEntity.lineType = inDxfEntity.LineType.Name
        inEntity.lineTypeScale = inDxfEntity.LineTypeScale

    End Function

    ''' <summary>
    ''' Start and end angles are copied unchanged; entityToNetDxfEntity treats them as degrees when
    ''' writing them back.
    ''' </summary>
    Public Function readArc(ByVal inEntity As Arc) As sArcType
        Dim out As New sArcType
        readBase(out, inEntity)
        out.center.x = inEntity.Center.X
        out.center.y = inEntity.Center.Y
        out.center.z = inEntity.Center.Z

        out.radius = inEntity.Radius
        out.startAngle = inEntity.StartAngle
        out.endAngle = inEntity.EndAngle

        Return out
    End Function
    ''' <summary>
    ''' vertex(0) receives the start point and vertex(1) the end point of the netDxf line.
    ''' </summary>
    Public Function readLine(ByVal inline As Line) As slineType
        Dim out As New slineType
        readBase(out, inline)
        out.vertex(0).x = inline.StartPoint.X
        out.vertex(0).y = inline.StartPoint.Y
        out.vertex(0).z = inline.StartPoint.Z
        out.vertex(1).x = inline.EndPoint.X
        out.vertex(1).y = inline.EndPoint.Y
        out.vertex(1).z = inline.EndPoint.Z

        Return out
    End Function

    ''' <summary>
    ''' Lightweight polyline vertices are 2D, so each vertex gets z = 0 and the shared height goes
    ''' to elevation instead. Each vertex keeps its bulge, which entityToNetDxfEntity writes back on
    ''' export.
    ''' </summary>
    Public Function readLwPolyline(ByVal inPoly As LwPolyline) As sPolylineType
        Dim out As New sPolylineType
        readBase(out, inPoly)
        For Each lwv In inPoly.Vertexes
            Dim Pvertex As New sPolylineVertexType(lwv.Location.X, lwv.Location.Y, 0.0)
            Pvertex.bulge = lwv.Bulge

            out.addVertex(Pvertex)
        Next
        out.closed = inPoly.IsClosed
        out.elevation = inPoly.Elevation

        Return out
    End Function

    ''' <summary>
    ''' Unlike readLwPolyline, each vertex keeps its own z, no bulge is read and elevation is not
    ''' set.
    ''' </summary>
    Public Function readPolyline(ByVal inPoly As Polyline) As sPolylineType
        Dim out As New sPolylineType
        readBase(out, inPoly)
        For Each vertex In inPoly.Vertexes
            Dim Pvertex As New sPolylineVertexType(vertex.Location.X, vertex.Location.Y, vertex.Location.Z)

            out.addVertex(Pvertex)
        Next
        out.closed = inPoly.IsClosed

        Return out
    End Function
    ''' <summary>
    ''' The center keeps all three coordinates and the radius is copied unchanged.
    ''' </summary>
    Public Function readCircle(ByVal inCircle As Circle) As sCircleType

        Dim out As New sCircleType
        readBase(out, inCircle)

        out.center.x = inCircle.Center.X
        out.center.y = inCircle.Center.Y
        out.center.z = inCircle.Center.Z

        out.radius = inCircle.Radius

        Return (out)

    End Function
    ''' <summary>
    ''' Height and rotation are narrowed to Single when stored.
    ''' </summary>
    Public Function readText(ByVal inText As Text) As sTextType
        Dim out As New sTextType
        readBase(out, inText)
        out.insertP.x = inText.Position.X
        out.insertP.y = inText.Position.Y
        out.insertP.z = inText.Position.Z

        out.ht = CSng(inText.Height)
        out.rotation = CSng(inText.Rotation)
        out.text = inText.Value
        ' A BaselineLeft alignment is not stored, leaving sTextType's own default; on export only
        ' a positive alignment is written back.
        If Not inText.Alignment = netDxf.Entities.TextAlignment.BaselineLeft Then
            out.alignment = inText.Alignment
        End If

        Return (out)

    End Function
    Public Function readPoint(ByVal inPoint As Point) As sPointType
        Dim out As New sPointType
        readBase(out, inPoint)
        out.position.x = inPoint.Location.X
        out.position.y = inPoint.Location.Y
        out.position.z = inPoint.Location.Z
        Return (out)
    End Function

#End Region

#Region "export to dxf"
    ''' <summary>
    ''' Loads a DXF file and turns its model-space content into a project block definition named
    ''' blockName, returning that collection, or Nothing when the load returns Nothing. Exceptions
    ''' from Load are not caught here.
    ''' </summary>
    Public Function importAsBlock(pr As classProject, fname As String, blockName As String) As classEntitiesCollection
        Dim lay1
        Dim dxf As DxfDocument = netDxf.DxfDocument.Load(fname)
        If Not (dxf Is Nothing) Then
            Dim theBlock As New classEntitiesCollection
            importEntities(theBlock, dxf, "Model")
            ' The imported file's layers are added to the project first; the block then takes the
            ' project's layer list, so its entities are matched against project layers.
            For Each lay1 In theBlock.layers
                pr.entities.addLayer(lay1)
            Next
            theBlock.layers = pr.entities.layers
            pr.addBlockDefinition(blockName, theBlock)
            Return theBlock
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Turns each mesh on the requested layout, and optionally layer, into one sDtmLite with its
    ''' own vertex and triangle lists. A Nothing document gives Nothing rather than an empty list.
    ''' </summary>
    Public Shared Function ImportMeshesAsDtmLite(inDoc As DxfDocument,
                                                 fromLayer As String,
                                                 fromLayout As String) As List(Of sDtmLite)

        If inDoc Is Nothing Then Return Nothing

        ' An empty layout name means model space, the same rule importEntities and import use; an
        ' empty fromLayer below accepts every layer.
        Dim layoutName As String =
        If(fromLayout = "", "Model", fromLayout)

        Dim result As New List(Of sDtmLite)

        For Each m As Mesh In inDoc.Meshes

            'check layout
            If m.Owner.Record.Layout.Name <> layoutName Then Continue For

            'check layer (optional)
            If Not (fromLayer = "" Or
           m.Layer.Name = fromLayer) Then Continue For

            Dim dtm As New sDtmLite()

            '-- vertices
            For i As Integer = 0 To m.Vertexes.Count - 1
                Dim v As Vector3 = m.Vertexes(i)

                ' Vertex ids and names are the vertex's index within this mesh, so face indices
                ' can be used directly as triangle vertex ids.
                Dim vL As New sDtmVertexL() With {
                .id = i,
                .name = i.ToString(),
                .x = v.X,
                .y = v.Y,
                .z = v.Z
            }

                dtm.vertexList.Add(vL)
            Next

            '-- faces
            ' each face contains 3 or 4 indices
            Dim triId As Integer = 0
            ' triId starts at 0 for each mesh, so triangle ids are unique only within one
            ' sDtmLite.
            For Each face As Int32() In m.Faces

                ' A three-index face gives one triangle carrying the current triId.
                If face.Length = 3 Then

                    Dim t As New sDtmTriangleL() With {
                    .id = triId,
                    .isActive = True,
                    .v0 = face(0),
                    .v1 = face(1),
                    .v2 = face(2)
                }
                    dtm.triangleList.Add(t)
                    triId += 1

                Else

                    ' Quad: split into 2 triangles
                    ' (0,1,2) and (0,2,3)
                    Dim t1 As New sDtmTriangleL() With {
                    .id = triId,
                    .isActive = True,
                    .v0 = face(0),
                    .v1 = face(1),
                    .v2 = face(2)
                }
                    dtm.triangleList.Add(t1)

                    ' Example: face {4,5,6,7} with triId 10 gives triangle 10 = (4,5,6) and
                    ' triangle 11 = (4,6,7), both keeping the quad's winding.
                    Dim t2 As New sDtmTriangleL() With {
                    .id = triId + 1,
                    .isActive = True,
                    .v0 = face(0),
                    .v1 = face(2),
                    .v2 = face(3)
                }
                    dtm.triangleList.Add(t2)

                    triId += 2

                End If

            Next

            result.Add(dtm)
        Next

        Return result
    End Function


    ''' <summary>
    ''' Adds the document's layers, plus the lines, lightweight polylines, polylines, texts, points,
    ''' circles and arcs owned by the chosen layout, to the given collection. Other entity kinds are
    ''' ignored, and nothing is added when inDoc is Nothing.
    ''' </summary>
    Public Function importEntities(ByRef entities As classEntitiesCollection, ByRef inDoc As DxfDocument, fromLayout As String) As classEntitiesCollection
#Region "variables"
        Dim o, oLine, oPoly, oText, oPtN, oCirc, oArc
#End Region
        Dim layout1 As String
        If fromLayout = "" Then
            layout1 = "Model"
        Else
            layout1 = fromLayout
        End If


        If Not IsNothing(inDoc) Then
            ' Layers are taken from the whole document, not only from the chosen layout.
            For Each o In inDoc.Layers
                entities.addLayer(readLayer(o))
            Next

            For Each oLine In inDoc.Lines
                ' An entity belongs to a layout through its owner block record; only entities
                ' whose layout name matches exactly are read.
                If oLine.Owner.Record.Layout.Name = layout1 Then
                    entities.addLine(readLine(oLine))
                End If
            Next

            ' Both polyline kinds end up in the same polylines collection through addPolyline.
            For Each oLwPoly As LwPolyline In inDoc.LwPolylines
                If oLwPoly.Owner.Record.Layout.Name = layout1 Then
                    entities.addPolyline(readLwPolyline(oLwPoly))

                End If
            Next

            For Each oPoly In inDoc.Polylines
                If oPoly.Owner.Record.Layout.Name = layout1 Then
                    entities.addPolyline(readPolyline(oPoly))

                End If
            Next
            ' Texts become labels in the collection.
            For Each oText In inDoc.Texts
                If oText.Owner.Record.Layout.Name = layout1 Then
                    entities.addLabel(readText(oText))

                End If
            Next
            For Each oPtN In inDoc.Points
                If oPtN.Owner.Record.Layout.Name = layout1 Then
                    entities.addPoint(readPoint(oPtN))
                End If
            Next
            Dim circ1 As sCircleType
            For Each oCirc In inDoc.Circles
                If oCirc.Owner.Record.Layout.Name = layout1 Then
                    circ1 = readCircle(oCirc)
                    entities.addCircle(circ1)
                End If
            Next
            For Each oArc In inDoc.Arcs
                If oArc.Owner.Record.Layout.Name = layout1 Then
                    Dim arc1 As sArcType = readArc(oArc)
                    entities.addArc(arc1)

                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Loads a DXF file into the project. Entities of the chosen layout go into pr.entities, each
    ''' block definition in the file becomes a project block definition, and inserts on that layout
    ''' become block references.
    ''' </summary>
    Public Sub import(ByRef pr As classProject, fname As String, fromLayout As String)
        Dim oBlock, blockEntity, oinsert
        Dim layout1 As String
        If fromLayout = "" Then
            layout1 = "Model"
        Else
            layout1 = fromLayout
        End If
        Dim inDoc As DxfDocument
        ' A file that fails to load ends the import with a message. The message box below is for a
        ' load that returns Nothing.
        Try
            inDoc = netDxf.DxfDocument.Load(fname)
        Catch exc As Exception
            MsgBox(exc.Message, MsgBoxStyle.Exclamation, "Problem importing")
            Return
        End Try
        If Not IsNothing(inDoc) Then
            importEntities(pr.entities, inDoc, layout1)

            Dim nBlocks As classEntitiesCollection
            ' Block contents are not filtered by layout, and only the seven entity kinds in the
            ' Select Case are kept; any other kind inside a block is skipped.
            For Each oBlock In inDoc.Blocks

                nBlocks = New classEntitiesCollection
                nBlocks.isBlock = True
                For Each blockEntity In oBlock.Entities
                    Select Case blockEntity.Type

                        Case netDxf.Entities.EntityType.Line
                            Dim oLine1 As netDxf.Entities.Line = blockEntity
                            nBlocks.addLine(readLine(oLine1))
                        Case netDxf.Entities.EntityType.Polyline
                            Dim oPoly As netDxf.Entities.Polyline = blockEntity
                            nBlocks.addPolyline(readPolyline(oPoly))
                        Case netDxf.Entities.EntityType.LwPolyline
                            Dim oPoly1 As netDxf.Entities.LwPolyline = blockEntity
                            nBlocks.addPolyline(readLwPolyline(oPoly1))
                        Case netDxf.Entities.EntityType.Text
                            Dim oText1 As netDxf.Entities.Text = blockEntity
                            nBlocks.addLabel(readText(oText1))
                        Case netDxf.Entities.EntityType.Point
                            Dim oPoint1 As netDxf.Entities.Point = blockEntity
                            nBlocks.addPoint(readPoint(oPoint1))
                        Case netDxf.Entities.EntityType.Circle
                            Dim oCirc1 As netDxf.Entities.Circle = blockEntity
                            nBlocks.addCircle(readCircle(oCirc1))
                        Case netDxf.Entities.EntityType.Arc
                            Dim oarc1 As netDxf.Entities.Arc = blockEntity
                            nBlocks.addArc(readArc(oarc1))
                    End Select
                Next
                ' Each block uses the project's layer list instead of layers of its own, and
                ' addBlockDefinition stores it under the DXF block name.
                nBlocks.layers = pr.entities.layers
                pr.addBlockDefinition(oBlock.Name, nBlocks)
            Next

            'processing insert
            For Each oinsert In inDoc.Inserts
                ' Only the insertion point, scale, rotation, block name and layer are kept from
                ' each insert; attribute values on it are not read.
                If oinsert.Owner.Record.Layout.Name = layout1 Then
                    Dim outBlockReference As New sBlockReference
                    outBlockReference.position.x = oinsert.Position.X
                    outBlockReference.position.y = oinsert.Position.Y
                    outBlockReference.position.z = oinsert.Position.Z
                    outBlockReference.scale.x = oinsert.Scale.X
                    outBlockReference.scale.y = oinsert.Scale.Y
                    outBlockReference.scale.z = oinsert.Scale.Z
                    outBlockReference.rotation = oinsert.Rotation ' That is in degrees
                    outBlockReference.blockName = oinsert.Block.Name
                    outBlockReference.layer = oinsert.Layer.Name
                    pr.entities.addBlockRef(outBlockReference)
                End If
            Next


        Else
            MsgBox("Problem importing", MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub


    ''' <summary>
    ''' Turns the string form of a netDxf colour into the project's colour code. "ByLayer" becomes
    ''' 256 and anything else goes through Val, so "7" gives 7 and text that does not start with a
    ''' number gives 0.
    ''' </summary>
    Public Function inColor(colString As String) As String
        If colString.ToString = "ByLayer" Then
            inColor = 256
        Else
            inColor = Val(colString.ToString)
        End If

    End Function
    ''' <summary>
    ''' Builds one netDxf entity from a project entity by testing its runtime type in order, then
    ''' copies colour, layer, line weight, line type and line type scale onto it. A type with no
    ''' branch, and the sTopoPointType branch, give Nothing and skip that common step.
    ''' </summary>
    Public Function entityToNetDxfEntity(ent As sEntityGeneric) As EntityObject
        Dim entAsType As System.Type = ent.GetType
        Dim outEntity As EntityObject = Nothing
        If TypeOf ent Is slineType Then
            Dim aLine As slineType = ent
            ' Lines are written in 2D, so the z of both vertices is dropped.
            Dim startPoint As New Vector2(aLine.vertex(0).x, aLine.vertex(0).y)
            Dim endPoint As New Vector2(aLine.vertex(1).x, aLine.vertex(1).y)
            outEntity = New Line(startPoint, endPoint)
        ElseIf TypeOf ent Is sHatchType Then
            Dim aHatch As sHatchType = ent
            ' The hatch boundary is one closed lightweight polyline built from the hatch vertices,
            ' bulges included, and the hatch is written as a solid fill.
            Dim perimeter As New List(Of LwPolylineVertex)
            Dim pattern As New HatchPattern(aHatch.pattern, Nothing) With {
                .Type = HatchType.Predefined,
                .Scale = 0.05,
                .Angle = 1
            }
            Dim boundaryList As New List(Of EntityObject)
            For Each ver In aHatch.vertex
                perimeter.Add(New LwPolylineVertex(ver.x, ver.y, ver.bulge))
            Next
            Dim lwpHatch As New LwPolyline(perimeter, False)
            lwpHatch.IsClosed = True
            boundaryList.Add(lwpHatch)


            Dim path1 As New netDxf.Entities.HatchBoundaryPath(boundaryList)
            Dim paths As New List(Of netDxf.Entities.HatchBoundaryPath)
            paths.Add(path1)
            Dim outHatch As New netDxf.Entities.Hatch(netDxf.Entities.HatchPattern.Solid, paths, False)
            ' fillColor applies only for 1 to 255. The common step at the end sets Color again
            ' when ent.color is in 1..255, so fillColor remains only when ent.color is outside
            ' that range.
            Dim fillColor As Integer = Val(aHatch.fillColor)
            If fillColor > 0 And fillColor <= 255 Then
                outHatch.Color = New netDxf.AciColor(CType(fillColor, Short))
            End If
            outEntity = outHatch

        ElseIf TypeOf ent Is sPolylineType Then
            Dim aPoly As sPolylineType = ent
            ' Vertices lose their z here, and elevation is not written.
            Dim Lvertexes As New List(Of LwPolylineVertex)
            For Each ver In aPoly.vertex
                Dim theVert As LwPolylineVertex = New LwPolylineVertex(ver.x, ver.y, 0.0)
                theVert.Bulge = ver.bulge
                Lvertexes.Add(theVert)
            Next
            Dim lwp As New LwPolyline(Lvertexes, False)
            lwp.IsClosed = aPoly.closed
            outEntity = lwp
        ElseIf TypeOf ent Is sTextType Then
            Dim aText As sTextType = ent
            Dim point1 As New Vector3(aText.insertP.x, aText.insertP.y, aText.insertP.z)
            ' Text is trimmed of surrounding spaces before it is written.
            Dim tText As String = aText.text.Trim
            Dim outText As New Text(tText, point1, aText.ht)
            outText.Rotation = aText.rotation
            If aText.alignment > 0 Then
                outText.Alignment = aText.alignment
            End If
            outEntity = outText
        ElseIf TypeOf ent Is sCircleType Then
            Dim aCircle As sCircleType = ent
            Dim center1 As New Vector3(aCircle.center.x, aCircle.center.y, aCircle.center.z)
            Dim outCircle As New netDxf.Entities.Circle(center1, aCircle.radius)
            outEntity = outCircle
        ElseIf TypeOf ent Is sArcType Then
            Dim aArc As sArcType = ent
            Dim center1 As New Vector3(aArc.center.x, aArc.center.y, aArc.center.z)
            ' sAngle is the arc's sweep in degrees, folded into 0..360, and the end is taken as
            ' start plus sweep. Example: start 30, end 90 gives sweep |360+90-30| Mod 360 = 60,
            ' sA = 30 and eA = 90.
            Dim sAngle As Double = Math.Abs(360 + aArc.endAngle - aArc.startAngle) Mod 360
            ' Example for an arc crossing zero: start 350, end 10 gives sweep |360+10-350| Mod 360
            ' = 20, sA = 350 and eA = 370 Mod 360 = 10.
            Dim sA As Double = aArc.startAngle Mod 360
            Dim eA As Double = (aArc.startAngle + sAngle) Mod 360
            Dim outArc As New Arc(center1, aArc.radius, sA, eA)
            outEntity = outArc

        ElseIf TypeOf ent Is sLinearDimension Then
            Dim ldim1 As sLinearDimension = ent
            Dim p1 As New Vector2(ldim1.vertex(0).x, ldim1.vertex(0).y)
            Dim p2 As New Vector2(ldim1.vertex(1).x, ldim1.vertex(1).y)
            Dim pMid As New Vector2(p1.X + (p2.X - p1.X) / 2, p1.Y + (p2.Y - p1.Y) / 2)
            ' Vertical dimensions are measured at 90 degrees and horizontal ones at 0; any other
            ' orientation becomes an aligned dimension parallel to p1-p2. The stored dimOffset is
            ' passed with its sign reversed in all three cases.
            If ldim1.orientation = enumDimensionOrientation.vertical Then
                Dim offs As Double = ldim1.dimOffset
                Dim outDim As New LinearDimension(p1, p2, -offs, 90, dimStyle)
                ' Without extension lines the style switches to dimStyleNoExt, which suppresses
                ' both; a textOverride replaces the measured text.
                If Not ldim1.useExtLines Then outDim.Style = dimStyleNoExt
                If ldim1.textOverride IsNot Nothing Then outDim.UserText = ldim1.textOverride
                outEntity = outDim
            ElseIf ldim1.orientation = enumDimensionOrientation.horizontal Then
                Dim offs As Double = ldim1.dimOffset
                Dim outDim As New LinearDimension(p1, p2, -offs, 0, dimStyle)
                If Not ldim1.useExtLines Then outDim.Style = dimStyleNoExt
                If ldim1.textOverride IsNot Nothing Then outDim.UserText = ldim1.textOverride
                outEntity = outDim

            Else
                Dim outDim As New AlignedDimension(p1, p2, -ldim1.dimOffset, dimStyle)
                If Not ldim1.useExtLines Then outDim.Style = dimStyleNoExt
                If ldim1.textOverride IsNot Nothing Then outDim.UserText = ldim1.textOverride

                If ldim1.useJagLine Then
                End If
                outEntity = outDim
            End If


        ElseIf TypeOf ent Is sAngularDimension Then
            Dim adim As sAngularDimension = ent
            'be careful , netDxf Angular2LineDimension is symmetrical
            Dim pCenter As New Vector2(adim.angleVertex.x, adim.angleVertex.y)
            ' Each ray vertex is turned into a point through angleVertex's ThemBproper,
            ' getAngleDeg and themA_deg, with dimOffset as the second argument; both defining
            ' lines of the dimension start at the angle vertex.
            Dim v1 As sVertexType = adim.angleVertex.themA_deg(adim.angleVertex.ThemBproper(adim.ray1Vertex).getAngleDeg, adim.dimOffset)
            Dim v2 As sVertexType = adim.angleVertex.themA_deg(adim.angleVertex.ThemBproper(adim.ray2Vertex).getAngleDeg, adim.dimOffset)
            Dim p1 As New Vector2(v1.x, v1.y)
            Dim p2 As New Vector2(v2.x, v2.y)
            ' dimOffset is also passed as the dimension's offset, and dimStyleAng supplies its
            ' smaller text.
            Dim outDim As New netDxf.Entities.Angular2LineDimension(pCenter, p1, pCenter, p2, adim.dimOffset, dimStyleAng)
            outEntity = outDim



        ElseIf TypeOf ent Is sTopoPointType Then


        End If

        If Not IsNothing(outEntity) Then

            ' Colour is set only for ACI 1..255, so 0, 256 (ByLayer) and other values leave
            ' netDxf's default. Layer and line type become new table objects made from the stored
            ' names.
            Dim colorNum As Short = Val(ent.color)
            If colorNum >= 1 And colorNum <= 255 Then outEntity.Color = New netDxf.AciColor(CType(Val(ent.color), Short))
            outEntity.Layer = New Tables.Layer(ent.layer)

            ' Weights -3, -2 and -1 give a default Lineweight; other values are capped at 200, so
            ' 250 becomes 200 while 35 stays 35.
            Select Case ent.lineWeight
                Case -3, -2, -1
                    outEntity.Lineweight = New netDxf.Lineweight()
                Case Else
                    Dim lw As Short = Math.Min(ent.lineWeight, 200)
                    outEntity.Lineweight = New netDxf.Lineweight(lw)
            End Select
            outEntity.LineType = New Tables.LineType(ent.lineType)
            outEntity.LineTypeScale = ent.lineTypeScale
        End If
        Return outEntity

    End Function

    ''' <summary>
    ''' Writes the whole project to a new DXF file in model space; exportToDoc fills the document,
    ''' and a failing save is shown in a message box instead of thrown.
    ''' </summary>
    Public Overridable Sub export(pr As classProject, fname As String, baseTxtHt As Double)
        Dim dxfOut As New DxfDocument

        Dim spaceName As String = "Model"

        exportToDoc(pr, dxfOut, spaceName, baseTxtHt)

        Try
            dxfOut.Save(fname, False)
        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Exclamation, "Problem exporting")


        End Try

    End Sub
    ''' <summary>
    ''' Adds a simple block's entities straight to the document as separate entities rather than as
    ''' a block definition, skipping those with exportToDXF off; it returns True in every case.
    ''' </summary>
    Public Function exportExplodedSimpleBlock(ByRef dxfOut As DxfDocument, ByRef sb As sSimpleBlock) As Boolean
        For Each ent In sb.entities
            If ent.exportToDXF Then

                Dim ent1 As netDxf.Entities.EntityObject = entityToNetDxfEntity(ent)
                dxfOut.AddEntity(ent1)
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Fills dxfOut in a fixed order: layout, topo-point layers, Dash line type, layers, hatches
    ''' with outlines, basic entities, dimension styles then dimensions, tables, simple blocks,
    ''' generic entities, block definitions, block references, and finally point and station
    ''' inserts. Block definitions must come before references because each Insert looks its block
    ''' up by name in dxfOut.Blocks.
    ''' </summary>
    Public Sub exportToDoc(ByRef pr As classProject, ByRef dxfOut As DxfDocument, layoutName As String, baseTxtHt As Double)
        ' When activating the layout throws, a layout of that name is created, added and activated
        ' instead.
        Try
            dxfOut.ActiveLayout = layoutName

        Catch ex As Exception
            Dim nLayout As New Layout(layoutName)
            dxfOut.Layouts.Add(nLayout)
            dxfOut.ActiveLayout = nLayout.Name


        End Try


        Dim exportPt As Boolean = pr.entities.topoPoints.Count > 0


        If exportPt Then
            ' The two arrays pair by index, so layernames(n) gets colour acadColor(n) and both
            ' must keep the same length. These layers join the project before the loop below
            ' writes them out.
            Dim layernames As String() = New String() {"0", "SHMEIA", "ONOM_SHM", "HT", "P_CODE", "STASEIS"}
            Dim acadColor As Integer() = New Integer() {8, 2, 3, 30, 5, 1}
            Dim outLayer As sLayerClass
            For n = 0 To layernames.Length - 1
                outLayer = New sLayerClass
                outLayer.name = layernames(n)
                outLayer.acadColor = acadColor(n)
                pr.entities.addLayer(outLayer)
            Next
        Else

        End If

        ' Dash segments follow DXF line type rules: a positive value is a dash and a negative
        ' value a gap, here 0.15 drawn and 0.2 blank.
        Dim dash As New Tables.LineType("Dash")
        Dim pattern As New List(Of Double)
        pattern.AddRange({0.15, -0.2})
        dash.Segments = pattern
        dxfOut.LineTypes.Add(dash)
        Dim dxfLayer As Tables.Layer
        For Each aLayer As sLayerClass In pr.entities.layers
            ' Layers named Defpoints are not written.
            If aLayer.name <> "Defpoints" Then
                dxfLayer = New Tables.Layer(aLayer.name)
                dxfLayer.Color = New netDxf.AciColor(aLayer.acadColor)
                ' A negative stored line weight keeps the layer's default; other values are capped
                ' at 200.
                If aLayer.lineWeight >= 0 Then
                    dxfLayer.Lineweight.Value = Math.Min(aLayer.lineWeight, 200)
                End If
                dxfOut.Layers.Add(dxfLayer)
            Else
                'exports as previous layer (changed by layers_out)
            End If

        Next

        ' Each exported hatch is followed by a closed polyline on the same layer and colour that
        ' traces its boundary, so the outline is drawn beside the solid fill.
        For Each ah In pr.entities.hatches
            If ah.exportToDXF Then
                dxfOut.AddEntity(entityToNetDxfEntity(ah))
                Dim thePolyline = New sPolylineType With {
                .layer = ah.layer,
                .color = ah.color,
                .closed = True
                }
                thePolyline.addVertexArray(ah.vertex)
                dxfOut.AddEntity(entityToNetDxfEntity(thePolyline))
            End If
        Next
        Dim outline, outPoly, outCircle, outText, outArc, outAngDim, kvp, outHt
        Dim entity As sEntityGeneric

        For Each outline In pr.entities.lines
            dxfOut.AddEntity(entityToNetDxfEntity(outline))
        Next
        For Each outPoly In pr.entities.polylines

            dxfOut.AddEntity(entityToNetDxfEntity(outPoly))
        Next
        For Each outCircle In pr.entities.circles
            dxfOut.AddEntity(entityToNetDxfEntity(outCircle))
        Next
        For Each outText In pr.entities.labels
            dxfOut.AddEntity(entityToNetDxfEntity(outText))
        Next

        For Each outArc In pr.entities.arcs
            dxfOut.AddEntity(entityToNetDxfEntity(outArc))
        Next
        ' Styles are built only when dimensions exist. XdimStyleNoExt differs from XdimStyle only
        ' by suppressing both extension lines, and XdimStyleAng uses 0.6 of the base text height,
        ' so 2.5 gives 1.5.
        If pr.entities.linearDimensions.Count > 0 Or pr.entities.angularDimensions.Count > 0 Then 'setup styles
            dimStyle = New Tables.DimensionStyle("XdimStyle") With {
            .DIMBLK = netDxf.Entities.DimensionArrowhead.Closed,
            .DIMADEC = 2,
            .DIMSE1 = False,
            .DIMSE2 = False,
            .DIMTXT = baseTxtHt
            }
            dimStyleNoExt = New Tables.DimensionStyle("XdimStyleNoExt") With {
            .DIMBLK = netDxf.Entities.DimensionArrowhead.Closed,
            .DIMADEC = 2,
            .DIMSE1 = True,
            .DIMSE2 = True,
            .DIMTXT = baseTxtHt
            }
            dimStyleAng = New Tables.DimensionStyle("XdimStyleAng") With {
            .DIMBLK = netDxf.Entities.DimensionArrowhead.Closed,
            .DIMADEC = 2,
            .DIMSE1 = False,
            .DIMSE2 = False,
            .DIMTXT = baseTxtHt * 0.6
            }
        End If
        For Each outDim In pr.entities.linearDimensions
            dxfOut.AddEntity(entityToNetDxfEntity(outDim))
            ' A jag line not yet built is made by render on demand, then exported as its own
            ' entity after the dimension.
            If outDim.useJagLine Then
                If outDim.jagLine Is Nothing Then outDim.render(pr.entities)
                If outDim.jagLine IsNot Nothing Then dxfOut.AddEntity(entityToNetDxfEntity(outDim.jagLine))
            End If

        Next

        For Each outAngDim In pr.entities.angularDimensions
            dxfOut.AddEntity(entityToNetDxfEntity(outAngDim))
        Next
        Dim tempCollection As classEntitiesCollection
        For Each outTable In pr.entities.tables
            tempCollection = New classEntitiesCollection
            ' Each table is drawn into a throwaway collection at its insertion point; only its
            ' lines, when drawLines is set, and its labels are copied out.
            outTable.renderToBlock(tempCollection, outTable.insertionPt)
            If outTable.drawLines Then
                For Each outline In tempCollection.lines
                    dxfOut.AddEntity(entityToNetDxfEntity(outline))
                Next
            End If
            For Each outText In tempCollection.labels
                dxfOut.AddEntity(entityToNetDxfEntity(outText))
            Next
        Next
        For Each thesimpleblock In pr.entities.simpleBlocks
            For Each theEntity In thesimpleblock.entities
                If theEntity.exportToDXF Then
                    Dim outentity1 As netDxf.Entities.EntityObject = entityToNetDxfEntity(theEntity)
                    dxfOut.AddEntity(outentity1)

                End If

            Next
        Next

        For Each entity In pr.entities.entities
            dxfOut.AddEntity(entityToNetDxfEntity(entity))
        Next

        Dim theb As netDxf.Blocks.Block
        For Each kvp In pr.blockDefinitions
            Dim cCol As classEntitiesCollection = kvp.Value

            ' Block names starting with * are not written as block definitions.
            If Left(kvp.Key, 1) = "*" Then
                'Hatch Blocks
            Else
                ' A block gets its hatches, lines, polylines, circles, labels, arcs and the
                ' contents of its simple blocks. Unlike the model-space export, no hatch outline
                ' is added and exportToDXF is not checked here.
                theb = New netDxf.Blocks.Block(kvp.Key)
                For Each outHt In cCol.hatches
                    theb.Entities.Add(entityToNetDxfEntity(outHt))
                Next

                For Each outline In cCol.lines
                    theb.Entities.Add(entityToNetDxfEntity(outline))
                Next

                For Each outPoly In cCol.polylines

                    theb.Entities.Add(entityToNetDxfEntity(outPoly))
                Next
                For Each outCircle In cCol.circles
                    theb.Entities.Add(entityToNetDxfEntity(outCircle))
                Next
                For Each outText In cCol.labels
                    theb.Entities.Add(entityToNetDxfEntity(outText))
                Next

                For Each outArc In cCol.arcs
                    theb.Entities.Add(entityToNetDxfEntity(outArc))
                Next

                For Each thesb In cCol.simpleBlocks
                    For Each theEntity In thesb.entities
                        theb.Entities.Add(entityToNetDxfEntity(theEntity))
                    Next
                Next
                dxfOut.Blocks.Add(theb)

            End If

        Next

        Dim BlockReference As netDxf.Entities.Insert
        For Each bRef In pr.entities.blockRefs
            ' The insertion point is 2D, so the stored z of the reference is not written; rotation
            ' and scale are copied as stored.
            BlockReference = New netDxf.Entities.Insert(dxfOut.Blocks(bRef.blockName), New Vector2(bRef.position.x, bRef.position.y))
            BlockReference.Rotation = bRef.rotation
            BlockReference.Scale = New Vector3(bRef.scale.x, bRef.scale.y, bRef.scale.z)
            dxfOut.AddEntity(BlockReference)
        Next


        If exportPt Then
            Dim baseHt As Double = baseTxtHt

            Dim drawPtHt As Boolean = pr.flag.drawPtHt
            Dim drawPcode As Boolean = pr.flag.drawPtCode
            Dim exportAs3D As Boolean = pr.flag.exportPt3D
            Dim drawStationHt As Boolean = pr.flag.drawStationHT ' if true draws (if STATION point) the z elevation


            ' ptAdjust1 and ptAdjust2 are the vertical offsets, in multiples of baseHt, of the
            ' height and code attributes below the point. When only the code is shown they swap so
            ' the code takes the upper row: with baseHt 2 the code sits at y = -2.2 instead of
            ' -4.4.
            Dim ptAdjust1 As Double = -1.1
            Dim ptAdjust2 As Double = -2.2

            If drawPcode And Not (drawPtHt) Then
                ptAdjust1 = -2.2
                ptAdjust2 = -1.1

            End If

            ' The name text sits just above and to the right of the point at full height; the
            ' height and code attributes use 0.7 of it, each on its own layer.
            Dim pointName As New netDxf.Entities.AttributeDefinition("name") With {
                .Position = New Vector3(baseHt / 2, baseHt * 0.2, 0),
                .Height = baseHt,
                .Prompt = "Onoma shmeiou",
                .Layer = New Tables.Layer("ONOM_SHM")
                }
            Dim pointElev As New netDxf.Entities.AttributeDefinition("ht") With {
                .Position = New Vector3(baseHt / 2, ptAdjust1 * baseHt, 0),
                .Height = baseHt * 0.7,
                .Prompt = "Ypsometro shmeiou",
                .Layer = New Tables.Layer("HT")
                }
            Dim pointCode As New netDxf.Entities.AttributeDefinition("pcode") With {
                .Position = New Vector3(baseHt / 2, ptAdjust2 * baseHt, 0),
                .Height = baseHt * 0.7,
                .Prompt = "Pcode",
                .Layer = New Tables.Layer("P_CODE")
                }
            Dim pointNameAttr As New netDxf.Entities.Attribute(pointName)
            Dim pointElevAttr As New netDxf.Entities.Attribute(pointElev)
            Dim pointCodeAttr As New netDxf.Entities.Attribute(pointCode)

            ' The point block is a single point at the origin with three attribute definitions,
            ' and the name definition starts as _name.
            Dim pointBlock As New Blocks.Block("point")
            pointBlock.AttributeDefinitions.Add(pointName)
            pointBlock.AttributeDefinitions.Add(pointElev)
            pointBlock.AttributeDefinitions.Add(pointCode)
            Dim pOrigin As New netDxf.Entities.Point(0.0, 0.0, 0.0)
            pointBlock.Entities.Add(pOrigin)
            pointBlock.AttributeDefinitions("name").Value = "_name"
            dxfOut.Blocks.Add(pointBlock)
            'creating station block
            Dim stationLayer As New Tables.Layer("STASEIS")

            ' Station attributes all go on the STASEIS layer and keep fixed rows at -1.1 and -2.2
            ' times baseHt whatever the flags are.
            Dim pointName_st As New netDxf.Entities.AttributeDefinition("name") With {
                .Position = New Vector3(baseHt / 2, baseHt * 0.2, 0),
                .Height = baseHt,
                .Prompt = "Onoma shmeiou",
                .Layer = stationLayer
                }
            Dim pointElev_st As New netDxf.Entities.AttributeDefinition("ht") With {
                .Position = New Vector3(baseHt / 2, -1.1 * baseHt, 0),
                .Height = baseHt * 0.7,
                .Prompt = "Ypsometro shmeiou",
                .Layer = stationLayer
                }
            Dim pointCode_st As New netDxf.Entities.AttributeDefinition("pcode") With {
                .Position = New Vector3(baseHt / 2, -2.2 * baseHt, 0),
                .Height = baseHt * 0.7,
                .Prompt = "Pcode",
                .Layer = stationLayer
                }
            Dim pointNameAttr_st As New netDxf.Entities.Attribute(pointName_st)
            Dim pointElevAttr_st As New netDxf.Entities.Attribute(pointElev_st)
            Dim pointCodeAttr_st As New netDxf.Entities.Attribute(pointCode_st)

            Dim stationBlock As New Blocks.Block("station")
            stationBlock.AttributeDefinitions.Add(pointName_st)
            stationBlock.AttributeDefinitions.Add(pointElev_st)
            stationBlock.AttributeDefinitions.Add(pointCode_st)
            ' The station symbol adds a horizontal line from baseHt/2 to 5·baseHt, so 1 to 10 when
            ' baseHt is 2.
            Dim p1 As New Vector2(baseHt / 2, 0)
            Dim p2 As New Vector2(baseHt * 5, 0)
            Dim stationLine As New netDxf.Entities.Line(p1, p2)
            stationLine.Layer = stationLayer
            stationBlock.Entities.Add(stationLine)

            Dim pOrigin_st As New netDxf.Entities.Point(0.0, 0.0, 0.0)
            pOrigin_st.Layer = stationLayer
            stationBlock.Entities.Add(pOrigin_st)
            stationBlock.AttributeDefinitions("name").Value = "_name"
            dxfOut.Blocks.Add(stationBlock)

            Dim outZ As Double
            ' Every topo point reuses the same two blocks. Their attribute definition values are
            ' cleared and refilled with this point's data before the Insert is built, so each
            ' Insert is created while the definitions hold that point's values.
            For Each i In pr.entities.topoPoints
                ' exportPt3D decides whether the insert keeps the point's z or sits at 0; the
                ' height text does not depend on it.
                If exportAs3D Then
                    outZ = i.position.z
                Else
                    outZ = 0.0
                End If
                If i.is_Station Then
                    stationBlock.AttributeDefinitions("name").Value = i.name
                    stationBlock.AttributeDefinitions("ht").Value = String.Empty
                    stationBlock.AttributeDefinitions("pcode").Value = String.Empty
                    ' Height text is written only for a nonzero z with the flag on, using three
                    ' decimals, so 12.3456 becomes 12.346.
                    If i.position.z <> 0.0 And drawStationHt Then stationBlock.AttributeDefinitions("ht").Value = String.Format("{0:0.000}", i.position.z)
                    If Not IsNothing(i.pcode) And drawPcode Then stationBlock.AttributeDefinitions("pcode").Value = i.pcode

                    Dim pt As New netDxf.Entities.Insert(stationBlock, New Vector3(i.position.x, i.position.y, outZ))
                    pt.Layer = New Tables.Layer("STASEIS")
                    dxfOut.AddEntity(pt)
                Else
                    pointBlock.AttributeDefinitions("name").Value = i.name
                    pointBlock.AttributeDefinitions("ht").Value = String.Empty
                    pointBlock.AttributeDefinitions("pcode").Value = String.Empty
                    If i.position.z <> 0.0 And drawPtHt Then pointBlock.AttributeDefinitions("ht").Value = String.Format("{0:0.000}", i.position.z)
                    If Not IsNothing(i.pcode) And drawPcode Then pointBlock.AttributeDefinitions("pcode").Value = i.pcode

                    Dim pt As New netDxf.Entities.Insert(pointBlock, New Vector3(i.position.x, i.position.y, outZ))
                    pt.Layer = New Tables.Layer("SHMEIA")
                    dxfOut.AddEntity(pt)
                End If

            Next

        End If
    End Sub
    ''' <summary>
    ''' Lists the layout names of a DXF file and gives an empty list when the load returns Nothing;
    ''' exceptions from Load are not caught here.
    ''' </summary>
    Friend Function getAvailableLayouts(fname As String) As List(Of String)
        Dim out As New List(Of String)

        Dim dxfDoc = netDxf.DxfDocument.Load(fname)
        If dxfDoc Is Nothing Then Return out

        For Each lay As netDxf.Objects.Layout In dxfDoc.Layouts
            out.Add(lay.Name)
        Next

        Return out
    End Function
#End Region

End Class


End Namespace
