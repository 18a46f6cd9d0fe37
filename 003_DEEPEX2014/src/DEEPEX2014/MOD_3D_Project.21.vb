' Rebuilds a 3D surface's user elevation stages from the anchor levels on one wall perimeter and,
' if asked, resets those anchors' activation flags stage by stage. Alongside it sit small data
' types. Relative strut positions along wales come with plan intersection checks, and an ordered
' position list accepts new strut positions only into gaps between existing ones. File-reference
' options turn the project file path into a topo point file path and can copy an external file
' beside the project. A container of selected item indices offers Clone, and the option classes
' persist through paired WriteToXML and ReadXML methods, where ReadXML gets the child nodes of the
' element WriteToXML wrote.
#Region "Imports"

Imports System.Math
Imports System.Xml
Imports System.IO
Imports System.Runtime.InteropServices
Imports DEEPEX2014.Windows.Compatibility
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports netDxf
Imports netDxf.Units
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Entities
Imports netDxf.Objects
Imports System.Text.Json


#End Region

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Utilities


        Partial Public Class Surface3Dtool

            ''' <summary>
            ''' Works in place on S3, on the anchors in A3 and on P3's calculated flag. Anchors are
            ''' filtered to those whose wall perimeter index equals iWP. Their start node
            ''' elevations, lowered by DELTA_EL, become the stage levels, and FINAL_EL is appended
            ''' as the last level. Each anchor level is written to S3.Zuser twice in a row, while
            ''' FINAL_EL is written once.
            ''' </summary>
            Public Shared Sub RegenFromAnchorLevelsInWallPerimeter(ByRef WP As MOD_WallPerimeters.WallPerimeter, ByRef iWP As Integer, ByRef A3 As List(Of Anchor3D),
                                                         ByRef S3 As Surface3D, ByRef DELTA_EL As Double, ByRef FINAL_EL As Double, ByRef P3 As Project3D_Deep,
                                                         Optional ByVal ResetAnchorActivations As Boolean = True)

                Dim ii As Integer
                Dim jj As Integer
                Dim j As Integer

                If A3.Count = 0 Then Exit Sub

                ' iAS holds positions in A3, not anchor numbers, so later loops reach each
                ' selected anchor through A3(iAS(i)).
                Dim iAS As New List(Of Integer)

                For i1 = 0 To A3.Count - 1
                    Dim iWPL = Project3D_Utilities.GroundAnchor.GetWallPerimeterIndex(A3(i1), P3)
                    If iWPL = iWP Then iAS.Add(i1)
                Next


                Dim Zanc As Double()
                ' With no matching anchors this ReDim gives an empty array just before the exit
                ' below, so S3, P3 and the anchors are left untouched in that case.
                ReDim Zanc(iAS.Count - 1)

                If iAS.Count = 0 Then Exit Sub

                For i1 = 0 To iAS.Count - 1
                    ' The level of each anchor is the Z of the first node returned by
                    ' GetStartEndNodes, called with 0 and False as the fixed arguments used
                    ' throughout this method.
                    Zanc(i1) = A3(iAS(i1)).GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)(0).Z
                Next


                ' Duplicates are dropped so that anchors sharing a level yield a single pair of
                ' stages; after sorting, ii is the number of distinct levels and becomes the index
                ' where FINAL_EL is appended.
                Array_removeDuplicate(Zanc)
                Array_Sort(Zanc, True)
                ii = Zanc.GetUpperBound(0) + 1


                ' FINAL_EL goes after the anchor levels and is left out of the DELTA_EL shift
                ' below, which only runs to ii - 1. Example: distinct levels 10 and 6, in the
                ' order Array_Sort leaves them, with DELTA_EL 0.5 and FINAL_EL 2 give Zanc = 9.5,
                ' 5.5, 2.
                ReDim Preserve Zanc(ii)
                Zanc(ii) = FINAL_EL 'la prima Elevazione coincide con la quota minima

                For jj = 0 To ii - 1
                    Zanc(jj) = Zanc(jj) - DELTA_EL
                Next

                ' Changing the stages invalidates any earlier frame solution, so the project is
                ' flagged for recalculation.
                P3.Frame3DisCalculated = False

                ' Shrinking to one element keeps index 0 and drops all former stages; the new
                ' stages are appended from index 1.
                ReDim Preserve S3.Zuser(0)
                ReDim Preserve S3.IsActive(0)


                Dim jjr As Integer = 0

                ' jjr counts the stages written. Continuing the example 9.5, 5.5, 2: Zuser(1..5)
                ' becomes 9.5, 9.5, 5.5, 5.5, 2 and jjr ends at 5, which is always 2 * ii + 1.
                For jj = 0 To ii
                    jjr += 1
                    ReDim Preserve S3.Zuser(jjr)
                    ReDim Preserve S3.IsActive(jjr)
                    S3.Zuser(jjr) = Zanc(jj)
                    S3.IsActive(jjr) = True
                    ' The repeated entry is skipped only for FINAL_EL, the last element of Zanc.
                    If jj < ii Then
                        jjr += 1
                        ReDim Preserve S3.Zuser(jjr)
                        ReDim Preserve S3.IsActive(jjr)
                        S3.Zuser(jjr) = Zanc(jj)
                        S3.IsActive(jjr) = True

                    End If

                Next

                ' When False, the anchors' IsActive arrays keep their old size and content even
                ' though the number of stages may have changed.
                If ResetAnchorActivations = True Then
                    For j1 = 0 To iAS.Count - 1
                        Dim ka = iAS(j1)
                        ' ReDim without Preserve replaces each array with a fresh one of length
                        ' jjr + 1, so every stage starts as False before SetActive is applied.
                        ReDim A3(ka).IsActive(jjr)
                    Next

                    ' For each stage j from 1 to jjr - 1, an anchor whose start elevation lies
                    ' strictly above Zuser(j) is passed to SetActive with stage j + 1 and the
                    ' stage count jjr; anchors at or below that level get no call for it.
                    For j = 1 To jjr - 1
                        For j1 = 0 To iAS.Count - 1
                            Dim ka = iAS(j1)
                            If A3(ka).GetStartElev(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3) > S3.Zuser(j) Then A3(ka).SetActive(j + 1, jjr)
                        Next
                    Next

                End If

            End Sub


        End Class

    End Class


    ''' <summary>
    ''' Describes a strut between two wales: x1, x2, WaleIndex1 and WaleIndex2 belong to its two
    ''' ends, and ND1 and ND2 are the end nodes the intersection tests use.
    ''' </summary>
    Public Class RelPositionFromStart

        Public x1 As Double, x2 As Double
        Public WaleIndex1 As Integer, WaleIndex2 As Integer
        Public ND1 As NODE, ND2 As NODE

        ''' <summary>
        ''' R is ByRef, so a Nothing target is replaced by a new instance the caller sees; the nodes
        ''' are copied through Copy_Node3D rather than by assigning references.
        ''' </summary>
        Public Sub CopyTo(ByRef R As RelPositionFromStart)

            If R Is Nothing Then R = New RelPositionFromStart
            R.x1 = x1
            R.x2 = x2
            R.WaleIndex1 = WaleIndex1
            R.WaleIndex2 = WaleIndex2
            MOD_Draw2DPlan.Copy_Node3D(ND1, R.ND1)
            MOD_Draw2DPlan.Copy_Node3D(ND2, R.ND2)

        End Sub

        ''' <summary>
        ''' Tests whether the segment ND1-ND2 crosses R's segment. With DoNotConsiderStartEnds, a
        ''' crossing whose point matches any of the four end nodes in plan is not counted, so struts
        ''' meeting at a shared end node are not reported as intersecting.
        ''' </summary>
        Public Function IntersectsWithOtherStrut(ByRef R As RelPositionFromStart, Optional DoNotConsiderStartEnds As Boolean = False) As Boolean
            Dim NI As NODE

            If DoNotConsiderStartEnds = False Then

                Return LineSegmentsIntesect(ND1, ND2, R.ND1, R.ND2, NI)

            Else

                Dim Retu As Boolean = LineSegmentsIntesect(ND1, ND2, R.ND1, R.ND2, NI)

                If Retu = True Then
                    If NodesMatchPlan(NI, ND1, False) = True Then Return False
                    If NodesMatchPlan(NI, ND2, False) = True Then Return False
                    If NodesMatchPlan(NI, R.ND1, False) = True Then Return False
                    If NodesMatchPlan(NI, R.ND2, False) = True Then Return False
                End If

                Return Retu

            End If

        End Function

        ''' <summary>
        ''' Same test without endpoint filtering; the crossing point, when one is found, is returned
        ''' through nInter.
        ''' </summary>
        Public Function IntersectsWithOtherStrut(ByRef R As RelPositionFromStart, ByRef nInter As NODE) As Boolean
            Return LineSegmentsIntesect(ND1, ND2, R.ND1, R.ND2, nInter)
        End Function

        ''' <summary>
        ''' Returns True at the first strut in R that intersects this one; an empty list, or a loop
        ''' that finds none, ends with the function's default value False.
        ''' </summary>
        Public Function IntersectsWithOtherStruts(ByRef R As List(Of RelPositionFromStart), Optional DoNotConsiderStartEnds As Boolean = False) As Boolean
            If R.Count = 0 Then Return False
            For i1 = 0 To R.Count - 1
                If IntersectsWithOtherStrut(R(i1), DoNotConsiderStartEnds) = True Then Return True
            Next
        End Function


    End Class

    ''' <summary>
    ''' Holds positions x along one wale. The gap tests below compare each entry only with the next
    ''' one, so they describe the real gaps between positions only when R is ordered by x, as
    ''' SortByX leaves it.
    ''' </summary>
    Public Class RelStrutPositionList

        Public WaleName As String
        Public WaleIndex As Integer
        Public R As New List(Of RelStrutPosition)

        Public Sub New(ByVal myName As String, ByVal MyWaleIndex As Integer)
            WaleName = myName
            WaleIndex = MyWaleIndex
        End Sub


        ''' <summary>
        ''' Places rIn by its x. A value strictly between two neighbours is inserted between them. A
        ''' value equal to an existing position that has no strut (StrutIndexPos below zero) adds no
        ''' entry; it gives that position rIn's strut index and wale flag. A value outside the first
        ''' and last positions, or equal only to positions that already carry a strut, returns
        ''' False.
        ''' </summary>
        Public Function InsertAtX(ByRef rIn As RelStrutPosition, Optional Dclear As Double = -1) As Boolean


            ' With fewer than two entries there is no gap, so nothing is inserted.
            If R.Count <= 1 Then Return False

            If Dclear < 0 Then
                'solo deve esserci un punto che interseca l'asse
                For rr = 0 To R.Count - 2
                    If rIn.x > R(rr).x And rIn.x < R(rr + 1).x Then
                        R.Insert(rr + 1, rIn)
                        Return True
                    ElseIf rIn.x = R(rr).x And R(rr).StrutIndexPos < 0 Then
                        R(rr).StrutIndexPos = rIn.StrutIndexPos
                        R(rr).IsWale1 = rIn.IsWale1
                        Return True
                    ElseIf rIn.x = R(rr + 1).x And R(rr + 1).StrutIndexPos < 0 Then
                        R(rr + 1).StrutIndexPos = rIn.StrutIndexPos
                        R(rr + 1).IsWale1 = rIn.IsWale1
                        Return True
                    End If
                Next
            Else
                ' With a clearance, the gap between the two bracketing neighbours, not the
                ' distance from rIn to either of them, must exceed Dclear. Example: neighbours at
                ' 0 and 10 with Dclear 3 accept x = 9.5, while neighbours at 0 and 2 reject any x
                ' between them and the method returns False at once without scanning further.
                For rr = 0 To R.Count - 2

                    If rIn.x > R(rr).x And rIn.x < R(rr + 1).x Then
                        If R(rr + 1).x - R(rr).x > Dclear Then
                            R.Insert(rr + 1, rIn)
                            Return True
                        Else
                            Return False
                        End If

                    ElseIf rIn.x = R(rr).x And R(rr).StrutIndexPos < 0 Then
                        R(rr).StrutIndexPos = rIn.StrutIndexPos
                        R(rr).IsWale1 = rIn.IsWale1
                        Return True
                    ElseIf rIn.x = R(rr + 1).x And R(rr + 1).StrutIndexPos < 0 Then
                        R(rr + 1).StrutIndexPos = rIn.StrutIndexPos
                        R(rr + 1).IsWale1 = rIn.IsWale1
                        Return True
                    End If
                Next

            End If

            Return False

        End Function

        ''' <summary>
        ''' Runs the strictly-between tests of InsertAtX without changing R; a value equal to an
        ''' existing position returns False here, even where InsertAtX would attach a strut to it.
        ''' </summary>
        Public Function XcanBeInserted(ByRef x As Double, Optional Dclear As Double = -1) As Boolean

            If R.Count <= 1 Then Return False

            If Dclear < 0 Then
                'solo deve esserci un punto che interseca l'asse
                For rr = 0 To R.Count - 2
                    If x > R(rr).x And x < R(rr + 1).x Then
                        Return True

                    End If
                Next
            Else
                For rr = 0 To R.Count - 2

                    If x > R(rr).x And x < R(rr + 1).x Then
                        If R(rr + 1).x - R(rr).x > Dclear Then
                            Return True
                        Else
                            Return False
                        End If

                    End If
                Next

            End If

            Return False

        End Function

        ''' <summary>
        ''' Exchange sort by ascending x that swaps the contents of entries through CopyTo instead
        ''' of swapping list slots, so each slot keeps its object and only the values move; r2
        ''' temporarily holds one entry's values.
        ''' </summary>
        Public Sub SortByX()

            If R.Count <= 1 Then Exit Sub

            For rr = 0 To R.Count - 2
                For rr1 = rr + 1 To R.Count - 1
                    If R(rr).x > R(rr1).x Then
                        Dim r2 As New RelStrutPosition()
                        R(rr1).CopyTo(r2)
                        R(rr).CopyTo(R(rr1))
                        r2.CopyTo(R(rr))
                    End If
                Next

            Next

        End Sub

        ''' <summary>
        ''' A StrutIndexPos of zero or more marks a position carrying a strut, and the default -1
        ''' marks a bare one; an empty list returns False.
        ''' </summary>
        Public Function EndPosHasStrut() As Boolean

            If R.Count = 0 Then Return False
            If R(R.Count - 1).StrutIndexPos >= 0 Then Return True
            Return False

        End Function

        Public Function StartPosHasStrut() As Boolean

            If R.Count = 0 Then Return False
            If R(0).StrutIndexPos >= 0 Then Return True
            Return False

        End Function


    End Class

    ''' <summary>
    ''' Position x along a wale, the index of the strut placed there (-1 when none) and the IsWale1
    ''' flag that goes with that placement.
    ''' </summary>
    Public Class RelStrutPosition

        Public StrutIndexPos As Integer = -1
        Public IsWale1 As Boolean
        Public x As Double

        ''' <summary>
        ''' R2 must already exist; unlike RelPositionFromStart.CopyTo, no instance is created here.
        ''' </summary>
        Public Sub CopyTo(ByRef R2 As RelStrutPosition)
            R2.StrutIndexPos = StrutIndexPos
            R2.IsWale1 = IsWale1
            R2.x = x
        End Sub

    End Class

    ''' <summary>
    ''' Chooses where topo point data is kept; the file reference options get the .xyh extension
    ''' when this object is built.
    ''' </summary>
    Public Class TopoPointSourceOptions

        Public SaveOptions As Integer
        Public Const Save_UseLocalFile As Integer = 0
        Public Const Save_ToProjectFile As Integer = 1

        Public FileSourceOptions As New FileReferenceSourceOptions(".xyh")

        Sub New()

        End Sub

        ''' <summary>
        ''' Writes SaveOptions as text and nests the file options as a child element named
        ''' FileSourceOptions with ID "Opts"; ReadXML does not read back the outer ID attribute.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TopoPointSourceOptions")

            With w

                .WriteStartElement(GENNAME)

                .WriteAttributeString("ID", ID)

                .WriteElementString("SaveOptions", SaveOptions)

                FileSourceOptions.WriteToXML(w, "Opts", "FileSourceOptions")

                .WriteEndElement()

            End With

        End Sub

        ''' <summary>
        ''' Expects the child nodes of the element WriteToXML wrote. Unknown names are ignored, and
        ''' fields with no matching node keep their current values. SaveOptions is converted from
        ''' its text implicitly, so non-numeric text throws.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            Dim wnn As XmlNodeList

            For Each w As XmlNode In wn


                Select Case w.LocalName


                    Case "SaveOptions" : SaveOptions = w.InnerText

                    Case "FileSourceOptions"

                        wnn = w.ChildNodes
                        FileSourceOptions.ReadXML(wnn)

                End Select


            Next


        End Sub

        ''' <summary>
        ''' Appends FileEXT to the project path when it is missing, resolves the data file through
        ''' FileSourceOptions and returns the path through PathToOpen. A resolved path of Nothing
        ''' returns False without touching PathToOpen; otherwise PathToOpen is set even when the
        ''' file does not exist.
        ''' </summary>
        Public Function FileToOpenExists(ByRef deepProjectPath As String, ByRef PathToOpen As String) As Boolean

            Dim myDeepProjectpath As String = deepProjectPath
            If myDeepProjectpath.EndsWith(FileEXT) = False Then myDeepProjectpath += FileEXT

            Dim FilePath = FileSourceOptions.GetFilePath(myDeepProjectpath)

            If FilePath Is Nothing Then Return False

            PathToOpen = FilePath
            If My.Computer.FileSystem.FileExists(FilePath) = True Then Return True
            Return False

        End Function

    End Class

    ''' <summary>
    ''' Describes how an external data file is tied to a project: not at all, as a copy next to the
    ''' project named after it, as a copy with its own FileName, or at an absolute FullFilePath.
    ''' GetFilePath turns this choice into a concrete path.
    ''' </summary>
    Public Class FileReferenceSourceOptions

        Public ConnectionType As Integer
        Public Const ConnectionType_NotConnected As Integer = 0
        Public Const ConnectionType_ImportedFileWithSameName As Integer = 1
        Public Const ConnectionType_ImportedFileWithDifferentName As Integer = 2
        Public Const ConnectionType_SpecifiedFileLocation As Integer = 3

        Public Extension As String

        Public FileName As String
        Public FullFilePath As String

        Sub New()

        End Sub


        Sub New(ByRef MyExtension As String)
            Extension = MyExtension
        End Sub

        ''' <summary>
        ''' Only the two imported modes copy anything, and the target is the path GetFilePath
        ''' computes from the project file, which must already exist on disk. Missing files and copy
        ''' failures are reported in a message box and not passed to the caller.
        ''' </summary>
        Sub ImportToLocalDirectory(ByRef ProjectFileName1 As String, ByRef FileToIMP As String)

            If ConnectionType = ConnectionType_NotConnected Then Exit Sub

            If ConnectionType = ConnectionType_SpecifiedFileLocation Then Exit Sub

            If My.Computer.FileSystem.FileExists(ProjectFileName1) = False Then MsgBox("Project file needs to be saved first before importing topo file.", , MyProgName + ": Warning") : Exit Sub
            If My.Computer.FileSystem.FileExists(FileToIMP) = False Then MsgBox("File to import does not exist: " + FileToIMP, , MyProgName + ": Warning") : Exit Sub

            Dim fn_local As String = GetFilePath(ProjectFileName1) 'nome del file locale da sovrascrivere e, nel caso non ci fosse file locale, nome del file da caricare


            Try

                ' No copy is made when the chosen source already is the local file, since a file
                ' would otherwise be copied onto itself.
                If FileToIMP = fn_local Then Exit Sub
                My.Computer.FileSystem.CopyFile(FileToIMP, fn_local, True) 'copio il file specificato sostituendo quello locale

            Catch ex As Exception

                MsgBox("Error copying/import topo file: " + ex.ToString, , MyProgName + ": Warning")

            End Try

        End Sub

        ''' <summary>
        ''' Returns an empty string when not connected or for an unknown type, and FullFilePath as
        ''' stored for a specified location.
        ''' </summary>
        Public Function GetFilePath(ByRef ProjectFileName1 As String) As String

            Select Case ConnectionType

                Case ConnectionType_NotConnected : Return ""

                ' Keeps the project path up to and including its last backslash and appends
                ' FileName. Example: "jobs\site.prj" with FileName "pts.xyh" gives "jobs\pts.xyh";
                ' a path with no backslash gives FileName alone.
                Case ConnectionType_ImportedFileWithDifferentName

                    Dim j = ProjectFileName1.LastIndexOf("\")
                    Dim idot = ProjectFileName1.LastIndexOf(".")

                    Dim fn_local As String = ProjectFileName1.Substring(0, j + 1)
                    fn_local += FileName
                    Return fn_local

                ' Keeps the project path up to and including its last dot and appends Extension as
                ' stored, so the local file shares the project's folder and base name.
                Case ConnectionType_ImportedFileWithSameName

                    Dim j = ProjectFileName1.LastIndexOf("\")
                    Dim idot = ProjectFileName1.LastIndexOf(".")

                    Dim fn_local As String = ProjectFileName1.Substring(0, idot + 1)
                    fn_local += Extension
                    Return fn_local

                Case ConnectionType_SpecifiedFileLocation

                    Return FullFilePath

                Case Else

                    Return ""

            End Select


        End Function

        ''' <summary>
        ''' Each field is written as its own element, with ConnectionType as its numeric text.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "FileReferenceSourceOptions")

            With w

                .WriteStartElement(GENNAME)

                .WriteAttributeString("ID", ID)

                .WriteElementString("ConnectionType", ConnectionType)
                .WriteElementString("Extension", Extension)
                .WriteElementString("FileName", FileName)
                .WriteElementString("FullFilePath", FullFilePath)

                .WriteEndElement()

            End With

        End Sub

        ''' <summary>
        ''' Reads back the elements WriteToXML wrote from the list of child nodes; ConnectionType is
        ''' converted from text implicitly, and any missing element leaves its field unchanged.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)

            For Each w As XmlNode In wn


                Select Case w.LocalName


                    Case "ConnectionType" : ConnectionType = w.InnerText
                    Case "Extension" : Extension = w.InnerText
                    Case "FileName" : FileName = w.InnerText
                    Case "FullFilePath" : FullFilePath = w.InnerText


                End Select


            Next


        End Sub

    End Class

    Public Class TopoSurfaceShadeOptions

        Public MaxEL As Double
        Public MinEL As Double
        Public DV As Double = 1

        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Class used as storage container for elements selected in a 3D project
    ''' </summary>
    Public Class DetectionCollection

        ''' <summary>
        ''' Most lists hold integer indices of selected items of one kind; the PairItemSelection
        ''' lists hold paired entries instead.
        ''' </summary>
        Public valDETstr3D As New List(Of Integer)
        Public valDETanch3D As New List(Of Integer)
        Public valDETwales3D As New List(Of Integer)
        Public valNode3D As New List(Of Integer)
        Public valDETwallperimeter3D As New List(Of Integer)
        Public valDetBorings3D As New List(Of Integer)
        Public ValConnections As New List(Of Integer)
        Public valCrossSec As New List(Of Integer)
        Public valINCL As New List(Of Integer)
        Public valSens As New List(Of Integer)
        Public valUtils As New List(Of Integer)
        Public valEXTbuildings As New List(Of Integer)
        Public valTopo As New List(Of Integer)
        Public valSubwayLines As New List(Of Integer)
        Public valEmbank As New List(Of Integer)
        Public valSubStations As New List(Of PairItemSelection)
        Public valDS As New List(Of Integer)
        Public valUtilityLines As New List(Of Integer)
        Public valBasementWalls As New List(Of Integer)
        Public valStationOptPositions As New List(Of PairItemSelection)
        Public valSupportElementGroupItems As New List(Of PairItemSelection)
        Public valTunnelBolts As New List(Of PairItemSelection)
        Public valUniformAreaSucharges As New List(Of Integer)
        Public valPerimeters3D As New List(Of Integer)

        ''' <summary>
        ''' Fills the new collection's lists with AddRange from this one, so the clone's lists are
        ''' separate List objects and later additions or removals on either side do not affect the
        ''' other. For the fields checked with Is Nothing, a Nothing source list becomes Nothing in
        ''' the clone.
        ''' </summary>
        Public Function Clone() As DetectionCollection

            Dim DC As New DetectionCollection

            ' Here a Nothing source is skipped and the clone keeps its own empty list.
            If valDETstr3D IsNot Nothing Then DC.valDETstr3D.AddRange(valDETstr3D)
            DC.valDETanch3D.AddRange(valDETanch3D)
            DC.valDETwales3D.AddRange(valDETwales3D)
            DC.valNode3D.AddRange(valNode3D)
            DC.valDETwallperimeter3D.AddRange(valDETwallperimeter3D)
            DC.valDetBorings3D.AddRange(valDetBorings3D)
            If ValConnections Is Nothing Then DC.ValConnections = Nothing Else DC.ValConnections.AddRange(ValConnections)
            If valCrossSec Is Nothing Then DC.valCrossSec = Nothing Else DC.valCrossSec.AddRange(valCrossSec)
            DC.valINCL.AddRange(valINCL)
            DC.valSens.AddRange(valSens)
            If valUtils IsNot Nothing Then DC.valUtils.AddRange(valUtils) Else valUtils = Nothing
            If valEXTbuildings Is Nothing Then DC.valEXTbuildings = Nothing Else DC.valEXTbuildings.AddRange(valEXTbuildings)
            DC.valTopo.AddRange(valTopo)
            If valSubwayLines Is Nothing Then DC.valSubwayLines = Nothing Else DC.valSubwayLines.AddRange(valSubwayLines)
            If valEmbank Is Nothing Then DC.valEmbank = Nothing Else DC.valEmbank.AddRange(valEmbank)
            If valSubStations Is Nothing Then DC.valSubStations = Nothing Else DC.valSubStations.AddRange(valSubStations)
            DC.valDS.AddRange(valDS)
            If valUtilityLines Is Nothing Then DC.valUtilityLines = Nothing Else DC.valUtilityLines.AddRange(valUtilityLines)
            If valBasementWalls Is Nothing Then DC.valBasementWalls = Nothing Else DC.valBasementWalls.AddRange(valBasementWalls)
            If valStationOptPositions Is Nothing Then DC.valStationOptPositions = Nothing Else DC.valStationOptPositions.AddRange(valStationOptPositions)
            If valSupportElementGroupItems Is Nothing Then DC.valSupportElementGroupItems = Nothing Else DC.valSupportElementGroupItems = New List(Of PairItemSelection) : DC.valSupportElementGroupItems.AddRange(valSupportElementGroupItems)
            If valTunnelBolts Is Nothing Then DC.valTunnelBolts = Nothing Else DC.valTunnelBolts.AddRange(valTunnelBolts)
            If valUniformAreaSucharges Is Nothing Then DC.valUniformAreaSucharges = Nothing Else DC.valUniformAreaSucharges.AddRange(valUniformAreaSucharges)
            If valPerimeters3D Is Nothing Then DC.valPerimeters3D = Nothing Else DC.valPerimeters3D.AddRange(valPerimeters3D)

            Return DC

        End Function


    End Class

    ''' <summary>
    ''' Groups ItemDetectList entries under a base index; each ItemDetectList in turn pairs its own
    ''' base index with a list of integer indices.
    ''' </summary>
    Public Class TripleDetectionList

        Public IndexBase As Integer
        Public Items As New List(Of ItemDetectList)

    End Class

    Public Class ItemDetectList

        Public IndexBase As Integer
        Public Items As New List(Of Integer)

    End Class

End Module
End Namespace
