' Rebuilds a Building from the child nodes of its XML element by matching each node's local name
' to a field. Scalar values are converted with CInt, CDbl or CBool, section data goes through
' ReadSectionToXML, and nested objects are created new and handed their own nodes to read. The
' Floors, Columns and Foot grids and the Beams and Walls lists are sized when their count element
' is read and then filled from the records that follow it, so inside each collection the count
' must come before the data. Names that match no case are skipped.
Option Strict Off
Option Explicit On
Imports Clipper2Lib
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_SoilLayers
Imports System.Net.Http.Headers
Imports Newtonsoft.Json

Namespace DEEPEX2014


Partial Module MOD_Buildings

        Partial Class Building
#Region "Properties and Related Methods"
            ''' <summary>
            ''' Top-level elements may come in any order, because each one sets only its own field;
            ''' only the sequence inside a collection element matters. wn is only read, never
            ''' reassigned, even though it is passed ByRef.
            ''' </summary>
            Sub ReadXML(ByRef wn As Xml.XmlNodeList)
                Dim xN As Xml.XmlNode
                Dim val As String

                ' The index and count variables are declared once for the whole method and keep
                ' their values from one record to the next, so a data record that lacks an i, j or
                ' k element reuses the index from the record before it (0 for the first).
                Dim i, j, k, ni, nj, nk As Integer

                Dim nBeams As Integer
                Dim nWalls As Integer

                Dim iBeam As Integer
                Dim iWall As Integer

                Dim ii, jj, kk, niCol, njCol, nkCol As Integer
                Dim iFoot, jFoot, niFoot, njFoot, nkFoot As Integer

                ' When an element name appears twice, the later node overwrites what the earlier
                ' one set.
                For Each xN In wn
                    val = xN.LocalName
                    Select Case val
                        Case "Name"
                            Name = xN.InnerText
                        Case "BuildingType"
                            BuildingType = CInt(xN.InnerText)
                        Case "ShowName"
                            ShowName = CBool(xN.InnerText)
                        Case "ShortVersion"
                            ShortVersion = CBool(xN.InnerText)
                        Case "IsActive"
                            ' Unlike the other flags, IsActive is not converted from InnerText;
                            ' the existing IsActive array is passed to the shared MOD_XML helper
                            ' together with the node.
                            MOD_XML.ReadBooleanArrayFromXML(xN, IsActive)
                        Case "X0"
                            ' CDbl on a string parses with the current culture's number format, so
                            ' the decimal separator written in the file has to match that culture
                            ' when it is read.
                            X0 = CDbl(xN.InnerText)
                        Case "Y0"
                            Y0 = CDbl(xN.InnerText)
                        Case "Xwidth"
                            Xwidth = CDbl(xN.InnerText)
                        Case "Ywidth"
                            Ywidth = CDbl(xN.InnerText)
                        Case "nFloors"
                            nFloors = CInt(xN.InnerText)
                        Case "nBasement"
                            nBasement = CInt(xN.InnerText)
                        Case "H"
                            H = CDbl(xN.InnerText)
                        Case "Hb"
                            Hb = CDbl(xN.InnerText)
                        Case "GradeEL"
                            GradeEL = CDbl(xN.InnerText)
                        Case "LL"
                            LL = CDbl(xN.InnerText)
                        Case "DL"
                            DL = CDbl(xN.InnerText)
                        Case "DLB"
                            DLB = CDbl(xN.InnerText)
                        Case "LLB"
                            LLB = CDbl(xN.InnerText)
                        Case "nXcol"
                            nXcol = CInt(xN.InnerText)
                        Case "nYcol"
                            nYcol = CInt(xN.InnerText)
                        Case "FootBx"
                            FootBx = CDbl(xN.InnerText)
                        Case "FootBy"
                            FootBy = CDbl(xN.InnerText)
                        Case "FootT"
                            FootT = CDbl(xN.InnerText)
                        Case "HasGradeBeams"
                            HasGradeBeams = CBool(xN.InnerText)
                        Case "Floors"
                            For Each xN2 As Xml.XmlNode In xN.ChildNodes
                                val = xN2.LocalName
                                Select Case val
                                    Case "ni"
                                        ni = CInt(xN2.InnerText)
                                    Case "nj"
                                        nj = CInt(xN2.InnerText)
                                    Case "nk"
                                        nk = CInt(xN2.InnerText)
                                        ' The ReDim runs only when nk is read, so ni and nj must
                                        ' come before nk, and nk before any FloorData. VB bounds
                                        ' are upper indices: ni=2, nj=1, nk=3 gives a 3 x 2 x 4
                                        ' array. Without Preserve, any floors already in the array
                                        ' are discarded.
                                        ReDim Floors(ni, nj, nk)
                                    Case "FloorData"
                                        ' Inside a FloorData record, i, j and k must come before
                                        ' Floor, because the Floor is stored at whatever indices
                                        ' were last read.
                                        For Each xN3 As Xml.XmlNode In xN2.ChildNodes
                                            val = xN3.LocalName
                                            Select Case val
                                                Case "i"
                                                    i = CInt(xN3.InnerText)
                                                Case "j"
                                                    j = CInt(xN3.InnerText)
                                                Case "k"
                                                    k = CInt(xN3.InnerText)
                                                Case "Floor"
                                                    ' Each Floor is created new and reads only its own
                                                    ' child nodes, so floors do not share state with one
                                                    ' another.
                                                    Floors(i, j, k) = New Floor
                                                    Floors(i, j, k).ReadXML(xN3.ChildNodes)
                                            End Select
                                        Next
                                End Select
                            Next
                        Case "FloorT"
                            FloorT = CDbl(xN.InnerText)
                        Case "FloorTB"
                            FloorTB = CDbl(xN.InnerText)
                        Case "FloorTBase"
                            FloorTBase = CDbl(xN.InnerText)
                        Case "ColSec"
                            ReadSectionToXML(xN, ColSec)
                        Case "ColDENS"
                            ColDENS = CDbl(xN.InnerText)
                        Case "BeamSec"
                            ReadSectionToXML(xN, BeamSec)
                        Case "BeamDENS"
                            BeamDENS = CDbl(xN.InnerText)
                        Case "HasBeams"
                            HasBeams = CBool(xN.InnerText)
                        Case "GradeBeam"
                            ReadSectionToXML(xN, GradeBeam)
                        Case "BasementWall"
                            BasementWall = New BuildingWall
                            BasementWall.ReadToXML(xN.ChildNodes)
                        Case "ExteriorWall"
                            ExteriorWall = New BuildingWall
                            ExteriorWall.ReadToXML(xN.ChildNodes)
                        Case "InteriorWall"
                            InteriorWall = New BuildingWall
                            InteriorWall.ReadToXML(xN.ChildNodes)
                        Case "HasBasementWalls"
                            HasBasementWalls = CBool(xN.InnerText)
                        Case "HasExteriorWalls"
                            HasExteriorWalls = CBool(xN.InnerText)
                        Case "HasInteriorWalls"
                            HasInteriorWalls = CBool(xN.InnerText)
                        Case "ExteriorWallBottom_Continuous"
                            ExteriorWallBottom_Continuous = CBool(xN.InnerText)
                        Case "ExteriorWallTop_Continuous"
                            ExteriorWallTop_Continuous = CBool(xN.InnerText)
                        Case "ExteriorWallLeft_Continuous"
                            ExteriorWallLeft_Continuous = CBool(xN.InnerText)
                        Case "ExteriorWallRight_Continuous"
                            ExteriorWallRight_Continuous = CBool(xN.InnerText)
                        Case "Columns"
                            For Each xN2 As Xml.XmlNode In xN.ChildNodes
                                val = xN2.LocalName
                                Select Case val
                                    Case "ni"
                                        niCol = CInt(xN2.InnerText)
                                    Case "nj"
                                        njCol = CInt(xN2.InnerText)
                                    Case "nk"
                                        nkCol = CInt(xN2.InnerText)
                                        ' Columns uses its own counters (niCol, njCol, nkCol and
                                        ' ii, jj, kk), so reading Columns does not disturb the
                                        ' Floors indices, and the ReDim is again triggered by the
                                        ' nk element.
                                        ReDim Columns(niCol, njCol, nkCol)
                                    Case "ColumnData"
                                        For Each xN3 As Xml.XmlNode In xN2.ChildNodes
                                            val = xN3.LocalName
                                            Select Case val
                                                Case "i"
                                                    ii = CInt(xN3.InnerText)
                                                Case "j"
                                                    jj = CInt(xN3.InnerText)
                                                Case "k"
                                                    kk = CInt(xN3.InnerText)
                                                Case "Column"
                                                    ' Grid cells with no ColumnData record stay Nothing,
                                                    ' so code that walks Columns has to allow for empty
                                                    ' cells.
                                                    Columns(ii, jj, kk) = New BuildingColumn
                                                    Columns(ii, jj, kk).ReadToXML(xN3.ChildNodes)
                                            End Select
                                        Next
                                End Select
                            Next
                        Case "Footings"
                            For Each xN2 As Xml.XmlNode In xN.ChildNodes
                                val = xN2.LocalName
                                Select Case val
                                    Case "ni"
                                        niFoot = CInt(xN2.InnerText)
                                    Case "nj"
                                        njFoot = CInt(xN2.InnerText)
                                        nkFoot = CInt(xN2.InnerText)
                                        ' Foot has only two dimensions, and it is allocated when
                                        ' nj is read, so ni must come before nj and both before
                                        ' any FootData. For example, ni=1 and nj=2 gives 2 x 3
                                        ' slots.
                                        ReDim Foot(niFoot, njFoot)
                                    Case "FootData"
                                        ' Each FootData record needs its i and j before its
                                        ' Footing, following the same last-read-index rule as
                                        ' floors and columns.
                                        For Each xN3 As Xml.XmlNode In xN2.ChildNodes
                                            val = xN3.LocalName
                                            Select Case val
                                                Case "i"
                                                    iFoot = CInt(xN3.InnerText)
                                                Case "j"
                                                    jFoot = CInt(xN3.InnerText)
                                                Case "Footing"
                                                    ' A new Footing is built with False passed to its
                                                    ' constructor and then reads its own child nodes.
                                                    Foot(iFoot, jFoot) = New Footing(False)
                                                    Foot(iFoot, jFoot).ReadXML(xN3.ChildNodes)
                                            End Select
                                        Next
                                End Select
                            Next
                        Case "Beams"
                            ' Beams is cleared and iBeam reset each time a Beams element is read,
                            ' so a second Beams element replaces the first list instead of adding
                            ' to it.
                            Beams = Nothing
                            iBeam = -1
                            For Each xN2 As Xml.XmlNode In xN.ChildNodes
                                val = xN2.LocalName
                                Select Case val
                                    Case "nBeams"
                                        nBeams = CInt(xN2.InnerText)
                                        ' nBeams is an upper bound: nBeams=3 gives slots 0 to 3.
                                        ' When the value is negative the ReDim is skipped and
                                        ' Beams stays Nothing, so nBeams must come before any Beam
                                        ' element.
                                        If nBeams >= 0 Then ReDim Beams(nBeams)
                                    Case "Beam"
                                        ' iBeam starts at -1, so the first Beam goes into slot 0
                                        ' and each later one into the next slot, in document
                                        ' order.
                                        iBeam = iBeam + 1
                                        Beams(iBeam) = New BuildingBeam
                                        ' BuildingBeam.ReadXML is given the Beam node itself,
                                        ' whereas walls, floors and columns are given ChildNodes.
                                        Beams(iBeam).ReadXML(xN2)
                                End Select
                            Next
                        Case "Walls"
                            iWall = -1
                            ' Walls follows the same pattern as Beams: it is cleared, iWall starts
                            ' at -1, and nWalls is an upper bound that has to appear before any
                            ' Wall element.
                            Walls = Nothing
                            For Each xN2 As Xml.XmlNode In xN.ChildNodes
                                val = xN2.LocalName
                                Select Case val
                                    Case "nWalls"
                                        nWalls = CInt(xN2.InnerText)
                                        If nWalls >= 0 Then ReDim Walls(nWalls)
                                    Case "Wall"
                                        iWall = iWall + 1
                                        Walls(iWall) = New BuildingWall()
                                        ' Each wall is a new BuildingWall that reads its own child
                                        ' nodes through ReadToXML, the same routine used for the
                                        ' basement, exterior and interior template walls above.
                                        Walls(iWall).ReadToXML(xN2.ChildNodes)
                                End Select
                            Next
                        Case "DamageAnalysisMode"
                            DamageAnalysisMode = CInt(xN.InnerText)
                        Case "DSindex"
                            DSindex = CInt(xN.InnerText)
                        Case "IncludeReliefLoad"
                            IncludeReliefLoad = CBool(xN.InnerText)
                        Case "THETA"
                            THETA = CDbl(xN.InnerText)
                        Case "UseBaseSlab"
                            UseBaseSlab = CBool(xN.InnerText)
                        Case "BaseArea"
                            BaseArea = New UniformAreaSurcharge
                            ' A new UniformAreaSurcharge replaces any earlier BaseArea and fills
                            ' itself from this element's child nodes, whatever the UseBaseSlab
                            ' flag is set to.
                            BaseArea.ReadXML(xN.ChildNodes)
                        Case "UsePiles"
                            UsePiles = CBool(xN.InnerText)
                        Case "PileLength"
                            PileLength = CDbl(xN.InnerText)
                        Case "nxPILES"
                            ' nxPILES and nyPILES are stored exactly as given, with no check that
                            ' they are positive and no allocation of pile arrays here.
                            nxPILES = CInt(xN.InnerText)
                        Case "nyPILES"
                            nyPILES = CInt(xN.InnerText)
                        Case "PileSectionIndex"
                            PileSectionIndex = CInt(xN.InnerText)

                    End Select
                Next

            End Sub

#End Region

        End Class


    End Module

End Namespace
