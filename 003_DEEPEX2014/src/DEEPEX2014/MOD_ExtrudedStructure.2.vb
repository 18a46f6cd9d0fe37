' Saves an extruded building structure to project XML, restores it, and draws it on a map control.
' SaveToXML writes the scalar settings, the wall list, any result and limit objects, and the
' triangulated mesh, which is first packed into an sMeshBuilding and turned into a nested XML
' string. ReadFromXML matches child tags by name, so their order does not matter. It unpacks that
' string back into VertProj, VertLatLong and Triangles, then fixes TopEL, applies uniform
' surcharges and makes sure default alert sets exist. The mesh helpers come in mirror pairs:
' CreateBuildingMesh against the three Get...FromBuildingMesh functions, and ExportToXmlString
' against ImportFromXml.
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D
Imports ValriLix
Imports ValriLix.Dtm
Namespace DEEPEX2014
Partial Module MOD_ExtrudedStructure
    Partial Class ExtrudedStructure

        ''' <summary>
        ''' Writes one ExtrudedStructure element with an ID attribute. Numeric and Boolean fields go
        ''' out as plain text through implicit conversion, so ReadFromXML must convert them back by
        ''' tag name.
        ''' </summary>
        Public Sub SaveToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("ExtrudedStructure")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("GoogleID", GoogleID)
            w.WriteElementString("BaseEL", BaseEL)
            w.WriteElementString("Tslab", Tslab)
            w.WriteElementString("qLL", qLL)
            w.WriteElementString("qDL", qDL)
            w.WriteElementString("Hfloor", Hfloor)
            w.WriteElementString("gWall", gWall)
            w.WriteElementString("tWall", tWall)
            w.WriteElementString("qMax", qMax)
            w.WriteElementString("TopEL", TopEL)
            ' AveLocation is written as a nested node element rather than as text, and ReadFromXML
            ' reads it back through ReadNodeFromXML.
            WriteNode3ToXML(w, AveLocation, "AveLocation", "NodeCoord")
            w.WriteElementString("Radius", Radius)
            w.WriteElementString("Deactivate", Deactivate)
            w.WriteElementString("KeepExternalWalls", KeepExternalWalls)
            'mesh data
            w.WriteElementString("SerializedMesh", ReturnMeshSerializedForSave())
            w.WriteElementString("UseUserSpecifiedFootingPressure", UseUserSpecifiedFootingPressure)
            w.WriteElementString("UseUserSpecifiedSlabPressure", UseUserSpecifiedSlabPressure)
            w.WriteElementString("BasementH", BasementH)
            w.WriteElementString("qFOOT", qFOOT)
            w.WriteElementString("qSLAB", qSLAB)
            w.WriteElementString("BuildingType", BuildingType)
            w.WriteElementString("DamageAnalysisMode", DamageAnalysisMode)
            w.WriteElementString("DSindex", DSindex)
            w.WriteElementString("eCrit", eCrit)
            w.WriteElementString("ExtWallCritMatIndex", ExtWallCritMatIndex)
            ExtrudedWall.WriteListToXML(w, Walls, "ExtrudedWalls")
            ' The four result and limit objects and the cost list are written only when present.
            ' ReadFromXML calls ReadXML on these same fields with no Nothing check, so they must
            ' already exist before a load.
            If Not CategoryScore Is Nothing Then
                CategoryScore.WriteToXML(w, "CategoryScore", "BuildingScoreClassification")
            End If

            If Not BasicDisplacementLimits Is Nothing Then
                BasicDisplacementLimits.WriteToXML(w, "Set", "BasicDisplacementLimits")
            End If

            If Not StrainActionLimits Is Nothing Then
                StrainActionLimits.WriteToXML(w, "Set", "StrainActionLimits")
            End If

            If Not WallDamageSummary Is Nothing Then
                WallDamageSummary.WriteToXML(w, "Results", "WallDamageSummary")
            End If

            If Not DamageStageCosts Is Nothing Then
                Call MOD_BuildingDamageCostProfile.BuildingDamageCost.WriteXMLlist(w, DamageStageCosts, "DamageStageCosts")
            End If
            ' Closes the ExtrudedStructure element, including the walls, mesh and results written
            ' above.
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Assigns each field from the InnerText of the child with the matching tag, relying on
        ''' implicit conversion. Tags that match no case are skipped silently.
        ''' </summary>
        Public Sub ReadFromXML(ByRef ww As Xml.XmlNodeList, ByRef MyI As MODprojectInfo.ProjectInformation)

            For Each w As Xml.XmlNode In ww
                Select Case w.LocalName

                    Case "Name"
                        Name = w.InnerText
                    Case "GoogleID"
                        GoogleID = w.InnerText
                    Case "BaseEL"
                        BaseEL = w.InnerText

                    Case "Tslab"
                        Tslab = w.InnerText
                    Case "qLL"
                        qLL = w.InnerText
                    Case "qDL"
                        qDL = w.InnerText
                    Case "Hfloor"
                        Hfloor = w.InnerText
                    ' The tag tW is also accepted, and it fills gWall, not tWall.
                    Case "gWall", "tW"
                        gWall = w.InnerText
                    Case "tWall"
                        tWall = w.InnerText
                    Case "qMax"
                        qMax = w.InnerText
                    Case "TopEL"
                        TopEL = w.InnerText
                    Case "AveLocation"
                        ReadNodeFromXML(w, AveLocation)
                    Case "Radius"
                        Radius = w.InnerText
                    Case "Deactivate"
                        Deactivate = w.InnerText
                    Case "KeepExternalWalls"
                        KeepExternalWalls = w.InnerText
                    Case "SerializedMesh"
                        ' Replaces all three mesh lists at once from the nested XML string written
                        ' by ReturnMeshSerializedForSave.
                        ImportSerializedMeshFromString(w.InnerText)
                    Case "ExtrudedWalls"
                        ExtrudedWall.ReadListXML(w.ChildNodes, Walls)
                    Case "UseUserSpecifiedFootingPressure"
                        UseUserSpecifiedFootingPressure = w.InnerText
                    Case "UseUserSpecifiedSlabPressure"
                        UseUserSpecifiedSlabPressure = w.InnerText
                    Case "BasementH"
                        BasementH = w.InnerText
                    Case "qFOOT"
                        qFOOT = w.InnerText
                    Case "qSLAB"
                        qSLAB = w.InnerText
                    Case "BuildingType"
                        BuildingType = w.InnerText
                    Case "DamageAnalysisMode"
                        DamageAnalysisMode = w.InnerText
                    Case "DSindex"
                        DSindex = w.InnerText
                    Case "eCrit"
                        eCrit = w.InnerText
                    Case "ExtWallCritMatIndex"
                        ExtWallCritMatIndex = w.InnerText

                    ' Either tag name fills CategoryScore, so files that use either name load the
                    ' same way.
                    Case "BuildingScoreClassification", "CategoryScore"
                        CategoryScore.ReadXML(w.ChildNodes)

                    Case "BasicDisplacementLimits"
                        BasicDisplacementLimits.ReadXML(w.ChildNodes)

                    Case "StrainActionLimits"
                        StrainActionLimits.ReadXML(w.ChildNodes)

                    Case "WallDamageSummary"
                        WallDamageSummary.ReadXML(w.ChildNodes)
                    Case "DamageStageCosts"
                        MOD_BuildingDamageCostProfile.BuildingDamageCost.ReadXMLlist(w.ChildNodes, DamageStageCosts)
                End Select


            Next

            ' When both elevations read equal, TopEL becomes the highest Z among the projected
            ' vertices. For example, BaseEL = TopEL = 0 with vertex Z values 0, 3 and 12 gives
            ' TopEL = 12. This runs after the loop, so the mesh is loaded whatever order the tags
            ' came in, and any exception leaves TopEL as read.
            If BaseEL = TopEL Then
                Try
                    ' With no projected vertices, TopEL keeps its read value.
                    If VertProj.Count > 0 Then
                        TopEL = VertProj(0).Z
                        For Each vert In VertProj
                            TopEL = Math.Max(TopEL, vert.Z)
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Runs only after every field and the mesh are loaded, using the project information
            ' passed in as MyI.
            SetUniformSurchargesForNonWallTriangles(MyI)

            Try
                ' Default status sets are added only when none exist yet, so any sets already held
                ' are kept. Errors here are ignored.
                If AlertStatus.Status.Count = 0 Then
                    AlertStatus.SetDefaultStatusSets()
                End If
            Catch ex As Exception

            End Try



        End Sub

        ''' <summary>
        ''' Packs the current lat/long vertices, projected vertices and triangles into an
        ''' sMeshBuilding and returns it as XML text. True is passed as omitDeclaration, and
        ''' XmlWriter escapes the text when it is stored inside the SerializedMesh element.
        ''' </summary>
        Public Function ReturnMeshSerializedForSave()
            Dim myMeshBuilding = CreateBuildingMesh(VertLatLong, VertProj, Triangles)
            Dim xmlString = ExportToXmlString(myMeshBuilding, True)
            Return xmlString

        End Function
        ''' <summary>
        ''' The inverse of ReturnMeshSerializedForSave. The three fields are assigned new lists, so
        ''' their previous contents are dropped rather than merged.
        ''' </summary>
        Public Sub ImportSerializedMeshFromString(xmlString As String)
            Dim myMeshBuilding = ImportFromXml(xmlString)
            VertProj = GetProjectNodeListFromBuildingMesh(myMeshBuilding)
            VertLatLong = GetLatLongNodeListFromBuildingMesh(myMeshBuilding)
            Triangles = GetTriangleListFromBuildingMesh(myMeshBuilding)
        End Sub
        ''' <summary>
        ''' Thin wrapper that hands the serialization to DeepExLink's XML utility.
        ''' </summary>
        Public Function ExportToXmlString(ByRef mesh As sMeshBuilding, omitDeclaration As Boolean) As String
            Return DeepExLink.Utilities.XML.ExportToXMLstring(mesh, omitDeclaration)
        End Function
        ''' <summary>
        ''' Generic deserialization into sMeshBuilding; the input must be the text produced by
        ''' ExportToXmlString.
        ''' </summary>
        Public Function ImportFromXml(xmlString As String) As sMeshBuilding
            Return DeepExLink.Utilities.XML.ImportFromXMLString(Of sMeshBuilding)(xmlString)
        End Function

        ''' <summary>
        ''' Copies NODE and MeshTriangle data into the sMeshBuilding types field by field. Each
        ''' vertex keeps its Name and its Index as id, and geographic and projected vertices go to
        ''' separate lists.
        ''' </summary>
        Public Function CreateBuildingMesh(ByRef vertexLatLongList As List(Of NODE), ByRef vertexList As List(Of NODE), ByRef triangleList As List(Of MeshTriangle)) As sMeshBuilding
            Dim myMeshExtruded As New sMeshBuilding
            Dim vertId As Integer
            For Each vert In vertexLatLongList
                Dim dvert As New sDtmVertexL
                dvert.x = vert.X
                dvert.y = vert.Y
                dvert.z = vert.Z
                dvert.Name = vert.Name
                dvert.id = vert.Index
                myMeshExtruded.vertexGeoCoordList.Add(dvert)

            Next
            For Each vert In vertexList
                Dim dvert As New sDtmVertexL
                dvert.x = vert.X
                dvert.y = vert.Y
                dvert.z = vert.Z
                dvert.Name = vert.Name
                dvert.id = vert.Index
                myMeshExtruded.vertexList.Add(dvert)
            Next
            For Each tri In triangleList
                ' The triangle normal is converted from a NODE-like value to an sVector3 for
                ' storage.
                Dim nproj As New sVector3(tri.Normal.X, tri.Normal.Y, tri.Normal.Z)
                Dim dtri As New sBuildingMeshTriangleL
                dtri.v0 = tri.N1
                dtri.v1 = tri.N2
                dtri.v2 = tri.N3
                dtri.H1 = tri.h1
                dtri.H2 = tri.h2
                dtri.H3 = tri.h3
                dtri.Q1 = tri.q1
                dtri.Q2 = tri.q2
                dtri.Q3 = tri.q3
                dtri.Color1 = tri.Color1
                dtri.Color2 = tri.Color2
                dtri.Color3 = tri.Color3
                ' Triangle ids come from a counter starting at 0 in list order, so the third
                ' triangle gets id 2. The counter is named vertId but numbers triangles.
                dtri.id = vertId
                vertId += 1
                dtri.Type = tri.TYPE
                dtri.Normal = nproj
                myMeshExtruded.triangleList.Add(dtri)
            Next
            Return myMeshExtruded
        End Function

        ''' <summary>
        ''' Rebuilds NODE objects from the geographic vertex list using the NODE(False) constructor,
        ''' restoring X, Y, Z, Name and Index.
        ''' </summary>
        Function GetLatLongNodeListFromBuildingMesh(ByRef mesh As sMeshBuilding) As List(Of NODE)
            Dim proj As New List(Of NODE)

            For Each vert In mesh.vertexGeoCoordList
                Dim node As New NODE(False) With {.X = vert.x, .Y = vert.y, .Z = vert.z, .Name = vert.Name, .Index = vert.id}
                proj.Add(node)
            Next
            Return proj
        End Function

        ''' <summary>
        ''' Same as the lat/long version, but reads the projected vertexList that becomes VertProj.
        ''' </summary>
        Function GetProjectNodeListFromBuildingMesh(ByRef mesh As sMeshBuilding) As List(Of NODE)
            Dim proj As New List(Of NODE)

            For Each vert In mesh.vertexList
                Dim node As New NODE(False) With {.X = vert.x, .Y = vert.y, .Z = vert.z, .Name = vert.Name, .Index = vert.id}
                proj.Add(node)
            Next
            Return proj
        End Function
        ''' <summary>
        ''' Rebuilds MeshTriangle objects from the stored triangles. The node references, heights,
        ''' surcharges, colours, type and normal are copied back, but the stored id is not.
        ''' </summary>
        Function GetTriangleListFromBuildingMesh(ByRef mesh As sMeshBuilding) As List(Of MeshTriangle)
            Dim proj As New List(Of MeshTriangle)

            For Each tri In mesh.triangleList
                ' The normal comes back as a NODE that carries only X, Y and Z.
                Dim nproj As New NODE(False) With {.X = tri.Normal.x, .Y = tri.Normal.y, .Z = tri.Normal.z}
                Dim dtri As New MeshTriangle
                dtri.N1 = tri.v0
                dtri.N2 = tri.v1
                dtri.N3 = tri.v2
                dtri.h1 = tri.H1
                dtri.h2 = tri.H2
                dtri.h3 = tri.H3
                dtri.q1 = tri.Q1
                dtri.q2 = tri.Q2
                dtri.q3 = tri.Q3
                dtri.Color1 = tri.Color1
                dtri.Color2 = tri.Color2
                dtri.Color3 = tri.Color3
                dtri.TYPE = tri.Type
                dtri.Normal = nproj
                proj.Add(dtri)
            Next

            Return proj
        End Function


        ''' <summary>
        ''' Draws the structure's triangles on the map by passing a semi-transparent yellow brush to
        ''' DrawTriangleLatitude. MyMeshType defaults to -1 and is forwarded unchanged.
        ''' </summary>
        Public Sub DrawOnGMAP(ByRef gmp As GMapControl, ByRef MyPen As System.Drawing.Pen, ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, Optional ByVal MyMeshType As Integer = -1)
            Dim MyBrushOrange As New SolidBrush(Color.Orange)
            Dim MyBrushYellow As New SolidBrush(GetTransparentColor(100, Color.Yellow))
            ' MyDetect.GRP is replaced with a new empty path before drawing, so whatever the
            ' previous draw left in it is dropped.
            MyDetect.GRP = New GraphicsPath

            DrawTriangleLatitude(gmp, MyPen, g, MyBrushYellow, MyMeshType)
            ' Both brushes are disposed once drawing returns, because GDI+ brushes hold unmanaged
            ' handles.
            MyBrushYellow.Dispose()
            MyBrushOrange.Dispose()

        End Sub


    End Class


End Module
End Namespace
