' Derives plan and elevation data for a building and saves buildings to XML. The position helpers
' combine the origin (X0, Y0), Xwidth and the angle THETA to get an azimuth, a base node and a
' height above the base elevation. WriteXMLlist and ReadXMLlist wrap a list of buildings, and
' WriteToXML writes one building. For each building it writes the scalar fields, then the Floors,
' Columns and Foot grids with their upper bounds and cell indices, then the Beams and Walls
' arrays, then sections through WriteSectionToXML. ReadSectionToXML reads one section back, and
' ResetFootingPiles passes a project object to every footing.
Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building

        'Site Position and Dimensions
        '


        '**Building Footprint********************************    


        '*Floors**************************     


        '*Columns**************************

        '*Structural Systems**************************     

        'Direction


        'SUB-ROUTINES FOLLOW**************************************************

        'AZIMUTH IS DEFINED AS ROTATION CLOCKWISE FROM NORTH
        Function GetAzimuth() As Double
            Dim azim As Double
            ' Because 90 is added here and subtracted again below, the net result is (720 - THETA)
            ' Mod 360, which flips the angle's sense. For example, THETA 30 gives azim 60, then
            ' 720 + 60 - 90 = 690, and 690 Mod 360 = 330.
            azim = 90.0# - THETA
            ' Adding 720 keeps the dividend positive for any THETA up to 720. That matters because
            ' VB Mod on doubles keeps the sign of the dividend, so a positive dividend gives a
            ' result in the range 0 to 360.
            Return (720 + azim - 90) Mod 360
        End Function

        Function GetBuildingHeight() As Double
            'Calculates the vertical extent of the building (Height above base)
            Dim HH, B As Double
            ' The base elevation comes from GetBaseElevation, which GetBaseNode also uses for z,
            ' so the height and the base node agree.
            B = GetBaseElevation()
            ' GradeEL + H gives the top elevation, and subtracting the base elevation measures
            ' down to the base, not to grade. For example, GradeEL 100, H 30 and base 85 give 45.
            HH = Me.GradeEL + Me.H - B
            Return HH

        End Function

        Function GetBaseNode() As DeepExLink.Vertex
            'RETURNS NODE LOCATION OF BASE SLAB LOCATION
            Dim nmain As New DeepExLink.Vertex
            ' The point lies Xwidth back from (X0, Y0) along the direction set by THETA. If RAD(0)
            ' is 0, then THETA 0 with X0 10, Y0 5 and Xwidth 4 gives (6, 5).
            nmain.x = Me.X0 - Me.Xwidth * Math.Cos(RAD(Me.THETA))
            nmain.y = Me.Y0 - Me.Xwidth * Math.Sin(RAD(Me.THETA))
            ' GetBottomLeftReferenceNode computes the same plan point, but only this method fills
            ' in z.
            nmain.z = Me.GetBaseElevation
            Return nmain
        End Function

        Function GetBottomLeftReferenceNode() As DeepExLink.Vertex
            ' Same x and y formula as GetBaseNode, with z left at the Vertex default.
            Dim nmain As New DeepExLink.Vertex
            nmain.x = Me.X0 - Me.Xwidth * Math.Cos(RAD(Me.THETA))
            nmain.y = Me.Y0 - Me.Xwidth * Math.Sin(RAD(Me.THETA))
            Return nmain
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of Building))
            Dim i As Integer

            ' The list element is tagged ID list, and each building becomes a Building child.
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            ' The counter starts at -1 so the first building gets ID 0, which means IDs follow
            ' list order.
            i = -1
            For Each S As Building In L
                i = i + 1
                S.WriteToXML(w, "Building", i)
            Next

            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of Building))
            ' The list is emptied first, so its old contents are lost even when wn holds no
            ' Building nodes.
            L.Clear()
            For Each n As Xml.XmlNode In wn
                ' Only nodes named Building are read, and every other node is skipped. Each one
                ' becomes a new Building filled by ReadXML from its children.
                Select Case n.LocalName
                    Case "Building"
                        Dim S As New Building
                        S.ReadXML(n.ChildNodes)
                        L.Add(S)
                End Select


            Next
        End Sub

        ''' <summary>
        ''' Each grid stores upper bounds rather than counts, so ni of 2 means three entries along
        ''' that axis. A reader needs the i, j, k elements to put each cell back in place.
        ''' </summary>
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            Dim i, j As Integer
            Dim ii, jj, kk As Integer

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Me.Name)
            w.WriteElementString("BuildingType", Me.BuildingType)
            w.WriteElementString("ShowName", Me.ShowName)
            w.WriteElementString("ShortVersion", Me.ShortVersion)
            MOD_XML.WriteBooleanArrayToXM(w, "IsActive", Me.IsActive, "array")
            w.WriteElementString("X0", Me.X0.ToString)
            w.WriteElementString("Y0", Me.Y0.ToString)
            w.WriteElementString("Xwidth", Me.Xwidth.ToString)
            w.WriteElementString("Ywidth", Me.Ywidth.ToString)
            w.WriteElementString("nFloors", Me.nFloors.ToString)
            w.WriteElementString("nBasement", Me.nBasement.ToString)
            w.WriteElementString("H", Me.H.ToString)
            w.WriteElementString("Hb", Me.Hb.ToString)
            w.WriteElementString("GradeEL", Me.GradeEL.ToString)
            w.WriteElementString("LL", Me.LL.ToString)
            w.WriteElementString("DL", Me.DL.ToString)
            w.WriteElementString("DLB", Me.DLB.ToString)
            w.WriteElementString("LLB", Me.LLB.ToString)
            w.WriteElementString("nXcol", Me.nXcol.ToString)
            w.WriteElementString("nYcol", Me.nYcol.ToString)
            w.WriteElementString("FootBx", Me.FootBx.ToString)
            w.WriteElementString("FootBy", Me.FootBy.ToString)
            w.WriteElementString("FootT", Me.FootT.ToString)
            w.WriteElementString("HasGradeBeams", Me.HasGradeBeams.ToString)
            ' The counter i is shared by the floor loop and gives each FloorData its running ID.
            i = -1
            If Not Me.Floors Is Nothing Then
                w.WriteStartElement("Floors")
                w.WriteAttributeString("ID", "all")

                Dim ni, nj, nk As Integer
                ni = Me.Floors.GetUpperBound(0)
                nj = Me.Floors.GetUpperBound(1)
                nk = Me.Floors.GetUpperBound(2)
                ' The Integer bounds are converted to strings implicitly for WriteElementString.
                w.WriteElementString("ni", ni)
                w.WriteElementString("nj", nj)
                w.WriteElementString("nk", nk)
                ' kk varies fastest. For example, a 2 by 1 by 2 grid gives IDs 0 to 3 to cells
                ' (0,0,0), (0,0,1), (1,0,0) and (1,0,1).
                For ii = 0 To ni
                    For jj = 0 To nj
                        For kk = 0 To nk
                            i = i + 1
                            w.WriteStartElement("FloorData")
                            w.WriteAttributeString("ID", CStr(i))
                            w.WriteElementString("i", CStr(ii))
                            w.WriteElementString("j", CStr(jj))
                            w.WriteElementString("k", CStr(kk))
                            ' WriteToXML is called on each cell without a Nothing check, so every
                            ' Floors cell must hold an object.
                            Me.Floors(ii, jj, kk).WriteToXML(w, "Floor", i)
                            w.WriteEndElement()
                        Next
                    Next
                Next

                w.WriteEndElement()

            End If
            w.WriteElementString("FloorT", Me.FloorT.ToString)
            w.WriteElementString("FloorTB", Me.FloorTB.ToString)
            w.WriteElementString("FloorTBase", Me.FloorTBase.ToString)
            WriteSectionToXML(w, "ColSec", Me.ColSec, "col")
            w.WriteElementString("ColDENS", Me.ColDENS.ToString)
            WriteSectionToXML(w, "BeamSec", Me.BeamSec, "beam")
            w.WriteElementString("BeamDENS", Me.BeamDENS.ToString)
            w.WriteElementString("HasBeams", Me.HasBeams.ToString)
            WriteSectionToXML(w, "GradeBeam", Me.GradeBeam, "gradebeam")

            ' The three wall templates are optional. Each is written only when set, under its own
            ' element name.
            If Not Me.BasementWall Is Nothing Then
                Me.BasementWall.WriteToXML(w, "BasementWall", "wl")
            End If
            If Not Me.ExteriorWall Is Nothing Then
                Me.ExteriorWall.WriteToXML(w, "ExteriorWall", "wl")
            End If
            If Not Me.InteriorWall Is Nothing Then
                Me.InteriorWall.WriteToXML(w, "InteriorWall", "wl")
            End If

            w.WriteElementString("HasBasementWalls", Me.HasBasementWalls.ToString)
            w.WriteElementString("HasExteriorWalls", Me.HasExteriorWalls.ToString)
            w.WriteElementString("HasInteriorWalls", Me.HasInteriorWalls.ToString)
            w.WriteElementString("ExteriorWallBottom_Continuous", Me.ExteriorWallBottom_Continuous.ToString)
            w.WriteElementString("ExteriorWallTop_Continuous", Me.ExteriorWallTop_Continuous.ToString)
            w.WriteElementString("ExteriorWallLeft_Continuous", Me.ExteriorWallLeft_Continuous.ToString)
            w.WriteElementString("ExteriorWallRight_Continuous", Me.ExteriorWallRight_Continuous.ToString)

            If Not Me.Columns Is Nothing Then
                w.WriteStartElement("Columns")
                w.WriteAttributeString("ID", "all")
                Dim ni, nj, nk As Integer
                ni = Me.Columns.GetUpperBound(0)
                nj = Me.Columns.GetUpperBound(1)
                nk = Me.Columns.GetUpperBound(2)
                w.WriteElementString("ni", ni)
                w.WriteElementString("nj", nj)
                w.WriteElementString("nk", nk)
                ' Column IDs start again at 0, separate from the floor IDs.
                i = -1
                For ii = 0 To Me.Columns.GetUpperBound(0)
                    For jj = 0 To Me.Columns.GetUpperBound(1)
                        For kk = 0 To Me.Columns.GetUpperBound(2)
                            i = i + 1
                            w.WriteStartElement("ColumnData")
                            w.WriteAttributeString("ID", CStr(i))
                            w.WriteElementString("i", CStr(ii))
                            w.WriteElementString("j", CStr(jj))
                            w.WriteElementString("k", CStr(kk))
                            ' As with Floors, every Columns cell must hold an object, because each
                            ' one is written without a check.
                            Me.Columns(ii, jj, kk).WriteToXML(w, "Column", i)
                            w.WriteEndElement()
                        Next
                    Next
                Next


                w.WriteEndElement()

                'Footings**********************************************************************************************
            End If
            If Not Me.Foot Is Nothing Then
                w.WriteStartElement("Footings")
                w.WriteAttributeString("ID", "all")
                Dim ni, nj As Integer
                ni = Me.Foot.GetUpperBound(0)
                nj = Me.Foot.GetUpperBound(1)
                w.WriteElementString("ni", ni)
                w.WriteElementString("nj", nj)

                ' Nothing cells are skipped here, so footing IDs count only the footings that are
                ' present. The written i and j elements are what give each footing its grid
                ' position.
                i = -1
                For ii = 0 To Me.Foot.GetUpperBound(0)
                    For jj = 0 To Me.Foot.GetUpperBound(1)
                        If Not Me.Foot(ii, jj) Is Nothing Then
                            i = i + 1
                            w.WriteStartElement("FootData")
                            w.WriteAttributeString("ID", CStr(i))
                            w.WriteElementString("i", CStr(ii))
                            w.WriteElementString("j", CStr(jj))
                            Me.Foot(ii, jj).WriteToXML(w, "Footing", i)
                            w.WriteEndElement()
                        End If

                    Next
                Next

                w.WriteEndElement()
                'Write Beams**********************************************************************************************
            End If
            ' The Beams element is written even when the array is Nothing, so a reader always
            ' finds it.
            w.WriteStartElement("Beams")
            w.WriteAttributeString("ID", "array")
            If Not Me.Beams Is Nothing Then
                ' nBeams holds the upper bound, so -1 means no beams, 0 means one beam, and 4
                ' means five.
                i = Me.Beams.GetUpperBound(0)
            Else
                i = -1
            End If
            w.WriteElementString("nBeams", i.ToString)
            If i >= 0 Then
                For j = 0 To i
                    ' The loop index j is the beam's ID, so beam IDs match array positions.
                    Me.Beams(j).WriteToXML(w, "Beam", j)
                Next
            End If
            w.WriteEndElement()

            '*******WALLS
            w.WriteStartElement("Walls")
            w.WriteAttributeString("ID", "array")
            ' Walls follow the same rule as Beams: nWalls is the upper bound, -1 when the array is
            ' Nothing, and the element is always written.
            If Not Me.Walls Is Nothing Then
                i = Me.Walls.GetUpperBound(0)
            Else
                i = -1
            End If
            w.WriteElementString("nWalls", i.ToString)
            If i >= 0 Then
                For j = 0 To i
                    Me.Walls(j).WriteToXML(w, "Wall", j)
                Next
            End If
            w.WriteEndElement()


            w.WriteElementString("DamageAnalysisMode", Me.DamageAnalysisMode.ToString)
            w.WriteElementString("DSindex", Me.DSindex.ToString)
            w.WriteElementString("IncludeReliefLoad", Me.IncludeReliefLoad.ToString)
            w.WriteElementString("THETA", Me.THETA.ToString)
            w.WriteElementString("UseBaseSlab", Me.UseBaseSlab.ToString)
            ' BaseArea is written only when set, so a reader must handle the element being absent.
            If Not Me.BaseArea Is Nothing Then
                Me.BaseArea.WriteToXML(w, "BaseArea", "base")
            End If
            w.WriteElementString("UsePiles", Me.UsePiles.ToString)
            w.WriteElementString("PileLength", Me.PileLength.ToString)
            w.WriteElementString("nxPILES", Me.nxPILES.ToString)
            w.WriteElementString("nyPILES", Me.nyPILES.ToString)
            w.WriteElementString("PileSectionIndex", Me.PileSectionIndex.ToString)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The five section properties are written as children of GENNAME, using the names that
        ''' ReadSectionToXML matches on.
        ''' </summary>
        Shared Sub WriteSectionToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef C As Section, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("A", C.A.ToString)
            wn.WriteElementString("bx", C.bx.ToString)
            wn.WriteElementString("by", C.by.ToString)
            wn.WriteElementString("r", C.r.ToString)
            wn.WriteElementString("IsCircular", C.IsCircular.ToString)
            wn.WriteEndElement()
        End Sub

        Shared Sub ReadSectionToXML(ByRef wn As Xml.XmlNode, ByRef C As Section)
            ' Children are matched by name, so their order does not matter. Unknown names are
            ' ignored, and a missing name leaves that field of C unchanged.
            For Each N As Xml.XmlNode In wn.ChildNodes
                Select Case N.LocalName
                    Case "A"
                        ' ToString on write and CDbl or CBool on read both use the current
                        ' culture, so a file read under a culture with a different decimal
                        ' separator can parse differently.
                        C.A = CDbl(N.InnerText)
                    Case "bx"
                        C.bx = CDbl(N.InnerText)
                    Case "by"
                        C.by = CDbl(N.InnerText)
                    Case "r"
                        C.r = CDbl(N.InnerText)
                    Case "IsCircular"
                        C.IsCircular = CBool(N.InnerText)
                End Select
            Next
        End Sub


        '******************************************************************************
        Sub ResetFootingPiles(ByRef P3 As Project3D_Deep)

            ' For Each on the two-dimensional Foot array visits every element, with the second
            ' index varying fastest. Each footing's pile detailed section is reset against P3.
            For Each F As Footing In Me.Foot
                F.ResetPileDetailedSection(P3)
            Next


        End Sub

    End Class


End Module
End Namespace
