' Copies one design section of a 3D project into a section generator and moves objects between two
' alike class families. extractData runs over every stage, adding surface polylines and horizontal
' water lines to the generator's lists. It then sets the project extents and the wall geometry
' once. Last, it adds named points at each result elevation of each wall and adds the anchorage
' supports. ConvertTrigenClasses and ConvertDtmLiteClasses each copy an object into the other
' family by writing it as XML to a memory stream and reading it back as the target type.
Namespace DEEPEX2014
    Module sectionTriangulatorDeep

        ''' <summary>
        ''' Extracts data from DeepEx to the DEECAD classes
        ''' </summary>
        ''' <param name="trigen"></param>
        ''' <param name="DSindex"></param>
        ''' <param name="P3"></param>
        ''' <remarks></remarks>
        Friend Sub extractData(ByRef trigen As calnotoCad.deepSectionGenerator, ByVal DSindex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' ----------------------------------------------------------------------
            ' Extracts data from DeepEx to the DEECAD classes
            ' ----------------------------------------------------------------------
            Dim results As MOD_WallResults.WallResults
            Dim pw As MOD_WallTemplate.WallInstance
            Dim me0 As calnotoCad.deepSectionGenerator.generatorWall
            Dim me1 As calnotoCad.deepSectionGenerator.generatorWall
            Dim i As Integer
            Dim j As Integer
            Dim nRows As Integer
            Dim prLeft As calnotoCad.sPolylineType
            Dim prRight As calnotoCad.sPolylineType
            Dim prMid As calnotoCad.sPolylineType
            Dim prWleft As calnotoCad.sPolylineType
            Dim prWmid As calnotoCad.sPolylineType
            Dim prWright As calnotoCad.sPolylineType
            Dim HL As Double
            Dim HM As Double
            Dim dP As ModMain.Dpoint

            ' Extraction of design section data for the deepExCadSection generator
            With P3.DesignSections(DSindex)
                ' The bounds are inclusive, so this runs GetNumberOfStages + 1 times, and entry j
                ' of surfacesLeft and surfacesMid belongs to stage j.
                For j = 0 To .GetNumberOfStages ' loop over stages
                    ' surfaces
                    ' -------------------------------------
                    ' DeepEx surfaces are only two :LEFT and RIGHT that go form the leftmost
                    ' point of the cross section to the rightmost. so they are similar in concept 
                    ' to SCADA right and left surfaces.  the middle surface of Scada is not available 
                    ' -------------------------------------
                    prLeft = New calnotoCad.sPolylineType("LEFT_SURFACE", "ByLayer")
                    ' The left surface comes from the left-hand surface of the first staging entry
                    ' for this stage.
                    For Each dP In .Staging(0).S(j).SurfaceL
                        prLeft.addVertex(New calnotoCad.sVertexType(dP.X, dP.Y, 0.0#))
                    Next dP
                    trigen.surfacesLeft.Add(prLeft)

                    prMid = New calnotoCad.sPolylineType("MIDDLE_SURFACE", "ByLayer")
                    ' The middle polyline is filled from the right-hand surface of the same first
                    ' staging entry, not from the second staging entry.
                    For Each dP In .Staging(0).S(j).SurfaceR
                        prMid.addVertex(New calnotoCad.sVertexType(dP.X, dP.Y, 0.0#))
                    Next dP
                    trigen.surfacesMid.Add(prMid)

                    prRight = New calnotoCad.sPolylineType("RIGHT_SURFACE", "ByLayer")
                    If .UseRightWall Then
                        ' Its either null or defined
                        ' even if not all stages have right surface,we define the rightPolyline
                        For Each dP In .Staging(1).S(j).SurfaceR
                            ' When a right wall is used, the right surface comes from the second
                            ' staging entry, so Staging(1) must exist for every stage.
                            prRight.addVertex(New calnotoCad.sVertexType(dP.X, dP.Y, 0.0#))
                        Next dP
                        trigen.surfacesRight.Add(prRight)
                    End If

                    ' water surface
                    ' -------------------------------------
                    Dim LL As Double = prLeft.vertex(0).x
                    ' This reads the first vertex and the one at maxVertex, so SurfaceL must have
                    ' given at least one point; the water line then spans that same horizontal
                    ' range.
                    Dim RL As Double = prLeft.vertex(prLeft.maxVertex).x
                    'define  left water surface

                    prWleft = New calnotoCad.sPolylineType("LEFT_WATER", "ByLayer")
                    ' The first index of Water selects the wall side, 0 here, and the second
                    ' selects the stage.
                    HL = .Water(0, j).Z ' water top at a stage J
                    ' Example: a surface from x = -20 to x = 15 with HL = 3 gives the two-point
                    ' line (-20, 3) to (15, 3).
                    prWleft.addVertex(LL, HL, 0.0#) 'Left point
                    prWleft.addVertex(RL, HL, 0.0#) 'Right point
                    ' Each stage adds two or three water lines (left, middle, then right if used),
                    ' so an index in waterSurfaces matches a stage only when counted in those
                    ' groups.
                    trigen.waterSurfaces.Add(prWleft)

                    ' Water(1, j) is read only when the section has walls; otherwise the middle
                    ' water takes the left level.
                    If .GetNumberOfWalls > 0 Then
                        HM = .Water(1, j).Z
                    Else
                        HM = HL
                    End If
                    ' -----------------------
                    Dim LM As Double = prMid.vertex(0).x
                    Dim RM As Double = prMid.vertex(prMid.maxVertex).x
                    prWmid = New calnotoCad.sPolylineType("MIDDLE_WATER", "ByLayer")
                    prWmid.addVertex(LM, HM, 0.0#) 'left corner
                    prWmid.addVertex(RM, HM, 0.0#) 'right corner 
                    trigen.waterSurfaces.Add(prWmid)

                    ' Right WATER
                    If .UseRightWall Then
                        ' -----------------------
                        Dim LR As Double = prRight.vertex(0).x
                        Dim RR As Double = prRight.vertex(prRight.maxVertex).x
                        prWright = New calnotoCad.sPolylineType("RIGHT_WATER", "ByLayer")
                        ' The right water line is drawn at the left level HL across the x range of
                        ' the right surface.
                        prWright.addVertex(LR, HL, 0.0#) 'left corner
                        prWright.addVertex(RR, HL, 0.0#) 'right corner
                        trigen.waterSurfaces.Add(prWright)
                    End If
                    ' next stage
                Next j

                ' adding cross section top bottom and extremeties
                ' it will show in graphs as well
                trigen.piTop = .ProjectInfo.Top
                trigen.piBottom = .ProjectInfo.Bottom
                trigen.piLeft = .ProjectInfo.Left
                trigen.piRight = .ProjectInfo.Right

                ' results and pw hold the left wall's data and are reused below for its elevation
                ' points.
                results = .Staging(0).Wres
                pw = .Staging(0).MyWall
                ' Only length, width, x position and top are passed to the generator wall.
                me0 = New calnotoCad.deepSectionGenerator.generatorWall
                With me0
                    .L = pw.L
                    .W = pw.W
                    .x = pw.X
                    .top = pw.Top
                End With
                trigen.Wall0 = me0

                ' Wall1 and useRightWall are set only in this case; otherwise the generator keeps
                ' whatever values it already had.
                If .UseRightWall = True Then
                    trigen.useRightWall = True
                    Dim pwRight As MOD_WallTemplate.WallInstance = .Staging(1).MyWall
                    me1 = New calnotoCad.deepSectionGenerator.generatorWall
                    With me1
                        .L = pwRight.L
                        .W = pwRight.W
                        .x = pwRight.X
                        .top = pwRight.Top
                    End With
                    trigen.Wall1 = me1
                End If

                '###############################################################Staging points
                ' points 
                i = 0 ' index of a point
                ' i is not reset between the left and right loops, so right-wall names continue
                ' the count. Example: with 4 left elevations the names run LL0..LL3, and the first
                ' right names are RL4, RM4 and RR4.
                If results.RES.EL IsNot Nothing Then
                    For nRows = 0 To results.RES.EL.Length - 1
                        ' Each elevation gives three points at the same height: the wall's left
                        ' face X, its centre X + W/2 and its right face X + W. Example: X = 2, W =
                        ' 0.8 and EL = -5 give (2, -5), (2.4, -5) and (2.8, -5).
                        Dim pLeft As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pw.X, results.RES.EL(nRows), 0.0#))
                        Dim pMid As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pw.X + pw.W / 2.0#, results.RES.EL(nRows), 0.0#))
                        Dim pRight As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pw.X + pw.W, results.RES.EL(nRows), 0.0#))
                        pLeft.name = "LL" & i.ToString
                        pMid.name = "LM" & i.ToString
                        pRight.name = "LR" & i.ToString
                        trigen.pointArray.Add(item:=pLeft)
                        trigen.pointArray.Add(item:=pMid)
                        trigen.pointArray.Add(item:=pRight)
                        i += 1
                        'next point
                    Next
                End If


                ' RIGHT
                If .UseRightWall = True Then
                    ' The right wall's elevations and geometry come from the second staging entry.
                    Dim resultsRight As MOD_WallResults.WallResults = .Staging(1).Wres
                    Dim pwRight As MOD_WallTemplate.WallInstance = .Staging(1).MyWall
                    ' RIGHT
                    If resultsRight.RES.EL IsNot Nothing Then
                        ' Same three-point pattern as the left wall, measured from the right
                        ' wall's own X and W.
                        For nRows = 0 To resultsRight.RES.EL.Length - 1
                            Dim pLeft As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pwRight.X, resultsRight.RES.EL(nRows), 0.0#))
                            Dim pMid As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pwRight.X + pwRight.W / 2.0#, resultsRight.RES.EL(nRows), 0.0#))
                            Dim pRight As New calnotoCad.sTopoPointType(New calnotoCad.sVertexType(pwRight.X + pwRight.W, resultsRight.RES.EL(nRows), 0.0#))
                            pLeft.name = "RL" & i.ToString
                            pMid.name = "RM" & i.ToString
                            pRight.name = "RR" & i.ToString
                            trigen.pointArray.Add(item:=pLeft)
                            trigen.pointArray.Add(item:=pMid)
                            trigen.pointArray.Add(item:=pRight)
                            i += 1
                        Next
                    End If
                End If

                ' Only ANCHORAGE supports are copied; every other support type is skipped.
                For Each sp As MOD_Supports.Support In .Supports
                    If sp.Type = MOD_Supports.Support.SupportType.ANCHORAGE Then
                        Dim da0 As calnotoCad.deepSectionGenerator.generatorSupport = New calnotoCad.deepSectionGenerator.generatorSupport
                        With da0
                            .type = sp.Type
                            .x = sp.X
                            ' The support's Z becomes the section's y, because the section is
                            ' drawn in the x–elevation plane.
                            .y = sp.Z
                            .angle = sp.Angle
                            .Lfix = sp.Lfix
                            .Lfree = sp.Lfree
                        End With
                        trigen.supports.Add(da0)
                    End If
                Next

                '###############################################################################
            End With

        End Sub

        ''' <summary>
        ''' The two generator types are joined only through XML: members whose element names match
        ''' are copied, unmatched elements are ignored by the reader, and target members with no
        ''' match keep their defaults.
        ''' </summary>
        Function ConvertTrigenClasses(ByRef trigen As calnotoCad.deepSectionGenerator) As dxSectionTriangulator.CalnotoCadExtras.deepSectionGenerator
            Dim xmlSer0 As New System.Xml.Serialization.XmlSerializer(GetType(calnotoCad.deepSectionGenerator))
            Dim str0 As New System.IO.MemoryStream
            Dim xmlTw0 As New System.IO.StreamWriter(str0)
            xmlSer0.Serialize(xmlTw0, trigen)
            ' Rewinding is needed so the reader starts at the beginning of the XML just written,
            ' not at the end of the stream.
            str0.Position = 0
            Dim xmlSer1 As New System.Xml.Serialization.XmlSerializer(GetType(dxSectionTriangulator.CalnotoCadExtras.deepSectionGenerator))
            Dim sr As New System.IO.StreamReader(str0)
            Dim dp1 As dxSectionTriangulator.CalnotoCadExtras.deepSectionGenerator = CType(xmlSer1.Deserialize(sr), dxSectionTriangulator.CalnotoCadExtras.deepSectionGenerator)

            Return dp1


        End Function
        ''' <summary>
        ''' Same XML round trip in the other direction, turning the triangulator's sDtmLite into the
        ''' calnotoCad sDtmLite.
        ''' </summary>
        Function ConvertDtmLiteClasses(ByRef dtmtri As dxSectionTriangulator.CalnotoCadExtras.sDtmLite) As calnotoCad.sDtmLite
            Dim xmlSer0 As New System.Xml.Serialization.XmlSerializer(GetType(dxSectionTriangulator.CalnotoCadExtras.sDtmLite))
            Dim str0 As New System.IO.MemoryStream
            Dim xmlTw0 As New System.IO.StreamWriter(str0)
            xmlSer0.Serialize(xmlTw0, dtmtri)
            str0.Position = 0
            Dim xmlSer1 As New System.Xml.Serialization.XmlSerializer(GetType(calnotoCad.sDtmLite))
            Dim sr As New System.IO.StreamReader(str0)
            Dim dmllite As calnotoCad.sDtmLite = CType(xmlSer1.Deserialize(sr), calnotoCad.sDtmLite)

            Return dmllite
        End Function

    End Module
End Namespace
