' Models 3D perimeters as ordered lists of references into two node lists: plain NODE entries and
' NODE_VAR entries. Each point stores an index, a tag and a flag that says which list it uses. The
' geometry methods (length, area, orientation, containment, bounding box, drawing path) turn each
' point into plan X/Y by indexing NN or NV by that flag, optionally offset the polyline through
' Offset_Path, and then compute. The XML routines write and read perimeters with their points and
' restore the shared tag counter. Other routines remove or remap points after node edits, rebuild
' indexes from tags, and merge two perimeters that share end nodes into a closed one.
Imports DEEPEX2014.MOD_3D_Project
Imports System.Xml
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.CalnotoCad
Imports System.Drawing.Drawing2D
Imports System.Drawing
Namespace DEEPEX2014
Public Module MOD_Perimeters3D
#Region "PERIMETER 3D"

    ''' <summary>
    ''' A pair of plan nodes with a waler number and an offset for each end. IntersectsOtherLines
    ''' tests only the N1–N2 segment against each segment in the list through LineSegmentsIntesect.
    ''' It returns on the first hit, and a null list gives False.
    ''' </summary>
    Public Class LineSegment
        Public N1 As NODE, N2 As NODE
        Public Waler1 As Integer, Waler2 As Integer
        Public Offset1 As Double, Offset2 As Double
        ''' <summary>
        ''' Both ends start as fresh NODE objects, so callers can set coordinates directly without
        ''' creating the nodes first.
        ''' </summary>
        Public Sub New()
            N1 = New NODE(False)
            N2 = New NODE(False)
        End Sub
        Public Function IntersectsOtherLines(ByRef L As List(Of LineSegment)) As Boolean
            If L Is Nothing Then Return False
            For Each t As LineSegment In L
                ' NMID only receives the intersection point for the call and is discarded, so a
                ' new one is made on each pass.
                Dim NMID As New NODE(False)
                If LineSegmentsIntesect(N1, N2, t.N1, t.N2, NMID) Then Return True
            Next
            Return False
        End Function
    End Class
    ''' <summary>
    ''' One perimeter vertex. N1 indexes NODES when IsVAR is False and NODES_VAR when it is True.
    ''' NodeTAG names the same node by tag, so the index can be rebuilt when list positions change.
    ''' OFF is serialized and cloned, but the geometry methods here never read it.
    ''' </summary>
    Public Class PerimeterPointInfo
        Public N1 As Integer
        Public NodeTAG As String
        Public OFF As Double
        Public IsVAR As Boolean
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Field-by-field copy; every field is a value type or a string, so the clone and the
        ''' original share nothing that can be changed.
        ''' </summary>
        Public Function clone() As PerimeterPointInfo
            Dim t As New PerimeterPointInfo
            t.N1 = N1
            t.NodeTAG = NodeTAG
            t.OFF = OFF
            t.IsVAR = IsVAR
            Return t
        End Function
        ''' <summary>
        ''' Deep copy, one clone per point in the same order; Perimeter3D.Copy relies on this so
        ''' that copies never share point objects.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of PerimeterPointInfo)) As List(Of PerimeterPointInfo)
            Dim T As New List(Of PerimeterPointInfo)
            For Each tt As PerimeterPointInfo In L
                T.Add(tt.clone)
            Next
            Return T
        End Function
        ''' <summary>
        ''' Writes one GENNAME element with an ID attribute and one child element per field; ReadXML
        ''' looks for exactly these child names.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "PerimeterPointInfo")
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("N1", N1)
            wn.WriteElementString("NodeTAG", NodeTAG)
            wn.WriteElementString("OFF", OFF)
            wn.WriteElementString("IsVAR", IsVAR)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Takes the children of a point element. Unknown names are skipped, and a missing child
        ''' leaves its field at the default. InnerText is converted implicitly to each field's type,
        ''' so text that does not parse raises here.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each n0 As XmlNode In wn
                Dim name As String = n0.LocalName
                Select Case name
                    Case "N1"
                        N1 = n0.InnerText
                    Case "NodeTAG"
                        NodeTAG = n0.InnerText
                    Case "OFF"
                        OFF = n0.InnerText
                    Case "IsVAR"
                        IsVAR = n0.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Wraps the points in a GENNAME element whose ID is "list". Each point's ID is its
        ''' zero-based position, so three points get IDs 0, 1 and 2. ReadXMLlist ignores these IDs
        ''' and relies on document order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of PerimeterPointInfo), Optional ByRef GENNAME As String = "PerimeterPointInfoList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim i As Integer = -1
            For Each p As PerimeterPointInfo In L
                i = i + 1
                p.WriteToXML(w, i, "PerimeterPointInfo")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Empties L first, then appends one point for each "PerimeterPointInfo" child in document
        ''' order; other child names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of PerimeterPointInfo))
            L.Clear()
            For Each n0 As XmlNode In wn
                Dim name As String = n0.LocalName
                Select Case name
                    Case "PerimeterPointInfo"
                        Dim p As New PerimeterPointInfo
                        p.ReadXML(n0.ChildNodes)
                        L.Add(p)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Looks up coordinates in the list that IsVAR selects; a variable node contributes the
        ''' first entry of its Z array. Returns Nothing when N1 is past the end of that list, and
        ''' FindMatchingNodeIndex tests for that.
        ''' </summary>
        Public Function ReturnNode3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Node3D
            Select Case IsVAR
                Case False
                    If N1 <= NN.Count - 1 Then Return New Node3D With {.X = NN(N1).X, .Y = NN(N1).Y, .Z = NN(N1).Z}
                Case True
                    If N1 <= NV.Count - 1 Then Return New Node3D With {.X = NV(N1).X, .Y = NV(N1).Y, .Z = NV(N1).Z(0)}
            End Select
            Return Nothing
        End Function
        ''' <summary>
        ''' Two points match only when index, tag and IsVAR all agree; OFF is not compared. Select
        ''' Case True exits on the first test that fails.
        ''' </summary>
        Public Function Matches(ByRef P2 As PerimeterPointInfo) As Boolean
            Select Case True
                Case Not P2.N1 = N1
                    Return False
                Case Not P2.NodeTAG = NodeTAG
                    Return False
                Case Not P2.IsVAR = IsVAR
                    Return False
            End Select
            Return True
        End Function
    End Class
    ''' <summary>
    ''' An ordered point list plus IsOpen. When IsOpen is False, the length, drawing and area code
    ''' treats the last point as joined back to the first, so a closed shape does not repeat its
    ''' first point at the end.
    ''' </summary>
    Public Class Perimeter3D
        Public Name As String
        Public PTS As List(Of PerimeterPointInfo)
        Public IsOpen As Boolean
        Public DetectPath As New DetectionPath
        Public TAG As String = ""
        ''' <summary>
        ''' Shared by every instance. GetNextTag increments before use, so from -1 the first tag
        ''' issued is "PER3DD_0". ReadPerimeters3Dxml overwrites the counter with the value saved in
        ''' the file.
        ''' </summary>
        Public Shared CounterNextItem As Integer = -1
        ''' <summary>
        ''' Passing False leaves TAG empty and uses no counter value; Clone and the XML reader pass
        ''' False because they assign the tag themselves.
        ''' </summary>
        Public Sub New(OptSetTag As Boolean)
            PTS = New List(Of PerimeterPointInfo)
            If OptSetTag Then TAG = GetNextTag()
        End Sub
        Public Shared Function GetNextTag() As String
            CounterNextItem = CounterNextItem + 1
            Return "PER3DD" & "_" & CounterNextItem
        End Function
        ''' <summary>
        ''' Resizes PTS so that its last index is n, in the manner of ReDim Preserve. A negative n
        ''' empties the list, a larger n appends blank points, and a smaller n trims from the end.
        ''' For example, five points with n = 2 removes indexes 4 and 3 and leaves three points.
        ''' </summary>
        Public Sub RedimPreservePointList(ByRef n As Integer)
            If n < 0 Then
                PTS.Clear()
            Else
                Dim n0 As Integer = PTS.Count - 1
                If n0 = n Then Exit Sub
                If n > n0 Then
                    For i As Integer = n0 + 1 To n
                        PTS.Add(New PerimeterPointInfo)
                    Next i
                Else
                    For i As Integer = n0 To n + 1 Step -1
                        PTS.RemoveAt(i)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Bounds-checked lookup that returns Nothing instead of raising when the list is null or
        ''' the index is out of range.
        ''' </summary>
        Public Shared Function ReturnFromIndex(ByRef P3 As List(Of Perimeter3D), ByRef iPER As Integer) As Perimeter3D
            If P3 Is Nothing Then Return Nothing
            If iPER < 0 Then Return Nothing
            If iPER > P3.Count - 1 Then Return Nothing
            Return P3(iPER)
        End Function
        ''' <summary>
        ''' Copy replaces its ByRef argument with a new instance, so after the call P2 holds that
        ''' new object rather than the one built on this line.
        ''' </summary>
        Public Function Clone() As Perimeter3D
            Dim P2 As New Perimeter3D(False)
            Copy(P2)
            Return P2
        End Function
        Public Shared Function CloneList(ByRef L As List(Of Perimeter3D)) As List(Of Perimeter3D)
            Dim L2 As New List(Of Perimeter3D)
            For Each T As Perimeter3D In L
                L2.Add(T.Clone)
            Next
            Return L2
        End Function
        Public Sub AddNode(ByRef NodeIndx As Integer, ByRef NODETAG As String, ByRef IsVAR1 As Boolean)
            Dim pt As New PerimeterPointInfo
            pt.N1 = NodeIndx
            pt.NodeTAG = NODETAG
            pt.IsVAR = IsVAR1
            PTS.Add(pt)
        End Sub
        ''' <summary>
        ''' Copies the name, IsOpen, TAG and a deep copy of the points. The copy keeps the same TAG,
        ''' so in a list that holds both, ReturnFromTag finds whichever comes first.
        ''' </summary>
        Public Sub Copy(ByRef PER2 As Perimeter3D)
            Dim myerr As Exception
            Try
                PER2 = New Perimeter3D(False)
                PER2.Name = Name
                PER2.IsOpen = IsOpen
                PER2.TAG = TAG
                PER2.PTS = PerimeterPointInfo.CloneList(PTS)
            Catch myerr
            End Try
        End Sub
        ''' <summary>
        ''' Returns -1 only when the list is empty; for a non-empty list, an out-of-range i raises.
        ''' OFF and IsVAR below have no empty-list guard.
        ''' </summary>
        Public Function N1(Optional ByRef i As Integer = 0) As Integer
            If PTS.Count = 0 Then Return -1
            Return PTS(i).N1
        End Function
        Public Function OFF(ByRef i As Integer) As Double
            Return PTS(i).OFF
        End Function
        Public Function IsVAR(Optional ByRef i As Integer = 0) As Boolean
            Return PTS(i).IsVAR
        End Function
        ''' <summary>
        ''' Writes a "number" element holding the last index, for example 4 for five perimeters, and
        ''' then the shared counter. Each perimeter follows as a "Perimeter3d" child whose ID is its
        ''' position. A null list writes only the empty wrapper.
        ''' </summary>
        Public Shared Sub WritePerimeters3Dtoxml(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef P As List(Of Perimeter3D))
            Dim i1 As Integer = -1

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            If Not P Is Nothing Then
                i1 = P.Count - 1
                wn.WriteElementString("number", i1)
                wn.WriteElementString("CounterNextItem", CounterNextItem)
                If i1 >= 0 Then

                    For i = 0 To i1
                        WritePerimeter3Dtoxml(wn, "Perimeter3d", i, P(i))
                    Next
                End If
            End If
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces whatever P held with a new list and restores CounterNextItem, so tags issued
        ''' later continue past the loaded ones. "number" is read but does not size the list;
        ''' perimeters are appended in document order. A perimeter read without a tag receives a
        ''' fresh one.
        ''' </summary>
        Public Shared Sub ReadPerimeters3Dxml(ByRef wn As XmlNodeList, ByRef P As List(Of Perimeter3D))
            Dim i0 As Integer
            Dim i As Integer = -1
            P = New List(Of Perimeter3D)
            P.Clear()
            For Each n0 As XmlNode In wn
                Dim name As String = n0.LocalName
                Select Case name
                    Case "number"
                        i0 = n0.InnerText
                    Case "CounterNextItem"
                        CounterNextItem = n0.InnerText
                    Case "Perimeter3d"
                        P.Add(New Perimeter3D(False))
                        i = i + 1
                        ReadPerimeter3Dxml(n0.ChildNodes, P(i))
                        If P(i).TAG = "" Then P(i).TAG = GetNextTag()
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The point list goes under a child named "PTS", which is the name ReadPerimeter3Dxml
        ''' reads back.
        ''' </summary>
        Public Shared Sub WritePerimeter3Dtoxml(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef P As Perimeter3D)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Name", P.Name)
            wn.WriteElementString("IsOpen", P.IsOpen)
            wn.WriteElementString("TAG", P.TAG)
            If Not P.PTS Is Nothing Then
                PerimeterPointInfo.WriteXMLlist(wn, P.PTS, "PTS")
            End If
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Accepts two layouts. One is the "PTS" point list; the other is separate parallel arrays
        ''' N1, OFF and IsVAR. After all children are read, any array entries are appended as points
        ''' without tags. If OFF or IsVAR is shorter than N1, the first missing entry ends the loop
        ''' through the Catch, and the points added before it are kept.
        ''' </summary>
        Public Shared Sub ReadPerimeter3Dxml(ByRef wn As XmlNodeList, ByRef P As Perimeter3D)
            Dim N1() As Integer, OFF() As Double, IsVAR() As Boolean
            P.PTS = New List(Of PerimeterPointInfo)
            For Each n0 As XmlNode In wn
                Dim name As String = n0.LocalName
                Select Case name
                    Case "Name"
                        P.Name = n0.InnerText
                    Case "TAG"
                        P.TAG = n0.InnerText
                    Case "PTS"
                        PerimeterPointInfo.ReadXMLlist(n0.ChildNodes, P.PTS)
                    Case "N1"
                        ReadIntegerArrayFromXML(n0, N1)
                    Case "OFF"
                        ReadDoubleArrayFromXML(n0, OFF)
                    Case "IsVAR"
                        ReadBooleanArrayFromXML(n0, IsVAR)
                    Case "IsOpen"
                        P.IsOpen = n0.InnerText
                End Select
            Next
            If N1 Is Nothing Then Exit Sub
            If N1.GetUpperBound(0) < 0 Then Exit Sub
            Try
                For i = 0 To N1.GetUpperBound(0)
                    Dim XInf As New PerimeterPointInfo
                    XInf.N1 = N1(i)
                    XInf.IsVAR = IsVAR(i)
                    XInf.OFF = OFF(i)
                    P.PTS.Add(XInf)
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Removes the perimeter at position n; an invalid index is caught and the list is left
        ''' unchanged.
        ''' </summary>
        Public Shared Sub Delete_Perimeter(ByRef PER As List(Of Perimeter3D), ByRef n As Integer)
            Try
                PER.RemoveAt(n)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Runs the single-perimeter removal on each perimeter in the list; a null list does
        ''' nothing.
        ''' </summary>
        Public Shared Sub CheckForDeletedNode(ByRef NodeDELindx As Integer, ByRef IsVAR As Boolean, ByRef PER As List(Of Perimeter3D))
            If Not PER Is Nothing Then
                For i = 0 To PER.Count - 1
                    CheckForDeletedNode(NodeDELindx, IsVAR, PER(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Drops every point that refers to the deleted node in the same list, meaning the same
        ''' IsVAR flag and the same index. The positions are collected in ascending order and
        ''' removed from the highest, so earlier removals do not shift later ones; hits at 1 and 4
        ''' remove 4 and then 1. Points that refer to higher node indexes are not renumbered here.
        ''' </summary>
        Public Shared Sub CheckForDeletedNode(ByRef NodeDELindx As Integer, ByRef IsVAR As Boolean, ByRef PER As Perimeter3D)
            Dim ALRR As New ArrayList
            Dim i As Integer
            If PER.PTS.Count = 0 Then Exit Sub

            For i = 0 To PER.PTS.Count - 1
                If PER.IsVAR(i) = IsVAR Then
                    If PER.N1(i) = NodeDELindx Then
                        ALRR.Add(i)
                    End If
                End If
            Next
            If ALRR.Count > 0 Then
                ALRR.Sort()
                Dim K As Integer
                For i = ALRR.Count - 1 To 0 Step -1
                    K = ALRR(i)
                    PER.PTS.RemoveAt(K)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Removes non-variable points that carry this tag. It walks backwards so that RemoveAt
        ''' does not skip the entry that slides into the freed position.
        ''' </summary>
        Public Sub RemoveNode(ByRef TagToRemove As String)
            For i = PTS.Count - 1 To 0 Step -1
                If PTS(i).IsVAR = False Then
                    If PTS(i).NodeTAG = TagToRemove Then
                        PTS.RemoveAt(i)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Same backward removal as RemoveNode, but only for variable points.
        ''' </summary>
        Public Sub RemoveVariableNode(ByRef TagToRemove As String)
            For i = PTS.Count - 1 To 0 Step -1
                If PTS(i).IsVAR = True Then
                    If PTS(i).NodeTAG = TagToRemove Then
                        PTS.RemoveAt(i)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Sum of the plan segment lengths using X and Y only, plus the closing segment when the
        ''' perimeter is closed. For a 2-by-2 square, open gives 6 and closed gives 8. An exception
        ''' returns the total added up to that point.
        ''' </summary>
        Public Function ReturnLength(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), Optional ByRef MyOffset As Double = 0) As Double
            Dim i As Integer
            Dim np As Integer = PTS.Count - 1
            Dim Tot As Double
            Dim x1(np) As Double, y1(np) As Double
            Try
                Dim xx1(np) As Integer, yy1(np) As Integer
                For i = 0 To np
                    If IsVAR(i) = False Then
                        x1(i) = NN(N1(i)).X
                        y1(i) = NN(N1(i)).Y
                    Else
                        x1(i) = NV(N1(i)).X
                        y1(i) = NV(N1(i)).Y
                    End If
                Next i
                ' The same arrays are passed as input and output, so the offset polyline replaces
                ' the coordinates in place before lengths are measured.
                If Not MyOffset = 0 Then Offset_Path(x1, y1, x1, y1, MyOffset, IsOpen)
                For i = 1 To np
                    Tot += Math.Sqrt((x1(i) - x1(i - 1)) ^ 2 + (y1(i) - y1(i - 1)) ^ 2)
                Next
                If IsOpen = False Then
                    i = np
                    Tot += Math.Sqrt((x1(i) - x1(0)) ^ 2 + (y1(i) - y1(0)) ^ 2)
                End If
            Catch ex As Exception
            End Try
            Return Tot
        End Function
        ''' <summary>
        ''' Adds AreaUnderLineSegment for every edge, always including the closing edge whatever
        ''' IsOpen says. A non-negative sum counts as clockwise.
        ''' </summary>
        Public Function IsClockWise(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As Boolean
            Dim IsCW As Boolean = False
            Dim n As Integer = PTS.Count - 1
            ' n = 0 means there is exactly one point, which has no orientation, so it is reported
            ' as clockwise.
            If n = 0 Then Return True
            Dim x1, y1, x2, y2, A As Double, i As Integer
            If IsVAR(0) Then
                x1 = NV(N1(0)).X
                y1 = NV(N1(0)).Y
            Else
                x1 = NN(N1(0)).X
                y1 = NN(N1(0)).Y
            End If
            For i = 1 To n
                If IsVAR(i) Then
                    x2 = NV(N1(i)).X
                    y2 = NV(N1(i)).Y
                Else
                    x2 = NN(N1(i)).X
                    y2 = NN(N1(i)).Y
                End If
                A += AreaUnderLineSegment(x1, y1, x2, y2)
                x1 = x2
                y1 = y2
            Next
            If n >= 1 Then
                i = 0
                If IsVAR(i) Then
                    x2 = NV(N1(i)).X
                    y2 = NV(N1(i)).Y
                Else
                    x2 = NN(N1(i)).X
                    y2 = NN(N1(i)).Y
                End If
                A += AreaUnderLineSegment(x1, y1, x2, y2)
            End If
            If A >= 0 Then IsCW = True
            Return IsCW
        End Function
        ''' <summary>
        ''' When AskB is set, asks the user first and leaves the order unchanged on No; AddDescribe,
        ''' if given, goes on its own line before the question. Reversing flips the result of
        ''' IsClockWise.
        ''' </summary>
        Public Sub ReverseOrder(Optional ByVal AskB As Boolean = False, Optional AddDescribe As String = "")
            If AskB Then
                Dim VV As MsgBoxResult
                Dim MSS As String = "Would you like to reverse the order of perimeter nodes?"
                If Not AddDescribe = "" Then MSS = AddDescribe & vbCrLf & MSS
                VV = MsgBox(MSS, MsgBoxStyle.YesNo, MyProgName & ":  Reverse node order?")
                If VV = MsgBoxResult.No Then Exit Sub
            End If
            PTS.Reverse()
        End Sub
        ''' <summary>
        ''' Builds a screen path. X maps to Xo + (x - Xmin)·SCLP, and Y is flipped as Yo + (Ymax -
        ''' y)·SCLP because screen Y grows downward. For example, with Xmin 0, Ymax 10, SCLP 5 and
        ''' Xo = Yo = 20, the point (2, 4) maps to (30, 50). Values are stored in Integer arrays, so
        ''' each lands on a whole pixel. GRP is replaced by a new path that the caller must dispose.
        ''' </summary>
        Public Sub GenerateGraphicsPath(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                        ByRef MyG As GraphSetting,
                                        ByRef MyI As ProjectInformation,
                                        ByRef Xo As Integer, ByRef Yo As Integer,
                                        ByRef SCLP As Double,
                                        ByRef GRP As GraphicsPath,
                                        ByRef MyOffset As Double)
            Dim i As Integer
            Dim np As Integer = PTS.Count - 1
            Dim x1(np) As Double, y1(np) As Double
            GRP = New GraphicsPath
            Dim myerr As Exception
            Try
                Dim xx1(np) As Integer, yy1(np) As Integer
                For i = 0 To np
                    If IsVAR(i) = False Then
                        x1(i) = NN(N1(i)).X
                        y1(i) = NN(N1(i)).Y
                    Else
                        x1(i) = NV(N1(i)).X
                        y1(i) = NV(N1(i)).Y
                    End If
                Next i
                If Not MyOffset = 0 Then Offset_Path(x1, y1, x1, y1, MyOffset, IsOpen)
                i = 0
                xx1(i) = Xo + (x1(i) - MyG.Xmin) * SCLP
                yy1(i) = Yo + (MyG.Ymax - y1(i)) * SCLP
                For i = 1 To np
                    xx1(i) = Xo + (x1(i) - MyG.Xmin) * SCLP
                    yy1(i) = Yo + (MyG.Ymax - y1(i)) * SCLP
                    GRP.AddLine(xx1(i - 1), yy1(i - 1), xx1(i), yy1(i))
                Next
                If IsOpen = False Then GRP.AddLine(xx1(np), yy1(np), xx1(0), yy1(0))
            Catch myerr
            End Try
        End Sub
        ''' <summary>
        ''' Draws a black outline and then fills with MyColor. The Finally block disposes the
        ''' generated path and the brush even if drawing fails.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLP As Double, ByRef MyColor As Color, ByRef MyOffset As Double)
            Dim np As Integer = PTS.Count - 1
            Dim GRP As New GraphicsPath
            Dim SolidBrush As New SolidBrush(MyColor)
            Dim myerr As Exception
            Try
                ' Disposed here because GenerateGraphicsPath assigns a new path to GRP, and the
                ' first instance would otherwise never be released.
                GRP.Dispose()
                GenerateGraphicsPath(NN, NV, MyG, MyI, Xo, Yo, SCLP, GRP, MyOffset)
                g.DrawPath(Pens.Black, GRP)
                g.FillPath(SolidBrush, GRP)
            Catch myerr
            Finally
                If Not GRP Is Nothing Then GRP.Dispose()
                SolidBrush.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' returns true of the perimeters are null or if the node is within perimeters
        ''' </summary>
        ''' <param name="NN"></param>
        ''' <param name="NV"></param>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        Public Function PointIsWithinPerimeter(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef x As Double, ByRef y As Double) As Boolean
            ' Builds the vertex list, repeats the first vertex at the end to close it, and
            ' delegates to PointInPolygon; IsOpen is ignored, so open perimeters are tested as
            ' closed.
            Dim i As Integer
            Dim L As New List(Of Dpoint)
            Dim Dp As Dpoint
            If Me.PTS Is Nothing Then Return True
            Dim np As Integer = Me.PTS.Count - 1
            ' np < 2 means two points or fewer, which enclose no area, so the point is treated as
            ' inside.
            If np < 2 Then Return True
            For i = 0 To np
                If Me.IsVAR(i) Then
                    Dp.X = NV(N1(i)).X
                    Dp.Y = NV(N1(i)).Y
                Else
                    Dp.X = NN(N1(i)).X
                    Dp.Y = NN(N1(i)).Y
                End If
                L.Add(Dp)
            Next
            If Me.IsVAR(0) Then
                Dp.X = NV(N1(0)).X
                Dp.Y = NV(N1(0)).Y
            Else
                Dp.X = NN(N1(0)).X
                Dp.Y = NN(N1(0)).Y
            End If

            L.Add(Dp)
            PointIsWithinPerimeter = PointInPolygon(L, x, y)
        End Function
        ''' <summary>
        ''' 1) any surface is calculated by the shoelac formula , and optionally offset for some reason 
        ''' 2) If the closed shape is clockwise , the area is negative, if it is counterclockwise it is positive
        ''' 3) for openshapes , the same concept is used : if they are anticlockwise they are treated as closed shapes
        ''' </summary>
        ''' <param name="NN"></param>
        ''' <param name="NV"></param>
        ''' <param name="MyOffset"></param>
        ''' <returns></returns>
        Public Function ReturnArea(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyOffset As Double) As Double
            ' Resolves plan coordinates, applies the optional offset in place, and passes the
            ' arrays to Region_Area without repeating the first point. Area stays 0 if an
            ' exception happens before it is assigned.
            Dim i As Integer
            Dim np As Integer = PTS.Count - 1
            Dim x1(np) As Double, y1(np) As Double, Area As Double
            Dim myerr As Exception
            Try
                Dim xx1(np) As Integer, yy1(np) As Integer
                For i = 0 To np
                    If IsVAR(i) = False Then
                        x1(i) = NN(N1(i)).X
                        y1(i) = NN(N1(i)).Y
                    Else
                        x1(i) = NV(N1(i)).X
                        y1(i) = NV(N1(i)).Y
                    End If
                Next i
                If Not MyOffset = 0 Then Offset_Path(x1, y1, x1, y1, MyOffset, IsOpen)
                Area = Region_Area(x1, y1, True)
            Catch myerr
            End Try
            Return Area
        End Function
        ''' <summary>
        ''' The results are returned through x1 and y1, which are re-dimensioned to one entry per
        ''' point, replacing any caller arrays, and optionally offset.
        ''' </summary>
        Public Function GetPerimeterPlanCoordinates(ByRef MyOffset As Double, ByRef x1() As Double, ByRef y1() As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
            Dim i As Integer
            Dim np As Integer = PTS.Count - 1
            ReDim x1(np), y1(np)
            Dim myerr As Exception
            Try
                Dim xx1(np) As Integer, yy1(np) As Integer
                For i = 0 To np
                    If IsVAR(i) = False Then
                        x1(i) = NN(N1(i)).X
                        y1(i) = NN(N1(i)).Y
                    Else
                        x1(i) = NV(N1(i)).X
                        y1(i) = NV(N1(i)).Y
                    End If
                Next i
                If Not MyOffset = 0 Then Offset_Path(x1, y1, x1, y1, MyOffset, IsOpen)

            Catch myerr
            End Try
        End Function
        ''' <summary>
        ''' Returns new NODE objects, so the project nodes are never changed. Z comes from each
        ''' node, using the first Z entry for variable nodes, and the plan offset does not change
        ''' it. If an exception occurs, the list still has one node per point, with unread entries
        ''' left at zero.
        ''' </summary>
        Public Function GetPerimeterPlanNodes(ByRef MyOffset As Double, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR)) As List(Of NODE)
            Dim i As Integer
            Dim np As Integer = PTS.Count - 1
            Dim x1(np), y1(np), z1(np) As Double

            Dim myerr As Exception
            Try
                Dim xx1(np) As Integer, yy1(np) As Integer
                For i = 0 To np
                    If IsVAR(i) = False Then
                        x1(i) = NN(N1(i)).X
                        y1(i) = NN(N1(i)).Y
                        z1(i) = NN(N1(i)).Z
                    Else
                        x1(i) = NV(N1(i)).X
                        y1(i) = NV(N1(i)).Y
                        z1(i) = NV(N1(i)).Z(0)
                    End If
                Next i
                If Not MyOffset = 0 Then Offset_Path(x1, y1, x1, y1, MyOffset, IsOpen)

            Catch myerr
            End Try
            Dim L As New List(Of NODE)
            For i = 0 To np
                L.Add(New NODE(False) With {.X = x1(i), .Y = y1(i), .Z = z1(i)})
            Next
            Return L
        End Function
        ''' <summary>
        ''' Elevation of point i, read from the project lists by the point's flag; a variable node
        ''' gives the first entry of its Z array.
        ''' </summary>
        Public Function ReturnElevationAtNode(ByRef i As Integer, ByRef P3 As Project3D_Deep) As Double
            If IsVAR(i) = False Then Return P3.NODES(N1(i)).Z
            Return P3.NODES_VAR(N1(i)).Z(0)
        End Function
        ''' <summary>
        ''' Rebuilds every index from its tag using the list the flag selects. Call this after nodes
        ''' are inserted, deleted or reordered, because positions shift but tags do not.
        ''' </summary>
        Public Sub PassIndexesToPoints(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
            For Each p As PerimeterPointInfo In PTS
                If p.IsVAR Then
                    p.N1 = NODE_VAR.ReturnNodeIndexFromTag(NV, p.NodeTAG)
                Else
                    p.N1 = NODE.ReturnNodeIndexFromTag(NN, p.NodeTAG)
                End If
            Next
        End Sub
        ''' <summary>
        ''' leggi Nodi3D per vedere se coincidono di stare in ordine - saltando il primo ed ultimo nodo (che potrebbero non coincidere)
        ''' </summary>
        ''' <param name="N3"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        Public Function PathMatchesToNodeList(ByRef N3 As List(Of Node3D), ByRef P3 As Project3D_Deep) As Boolean
            ' Compares the first PTS.Count - 1 points, in order, against N3 with an unrounded plan
            ' match, so N3 must be exactly one entry shorter. With five points and four nodes,
            ' indexes 0 to 3 are compared and the last point is never checked.
            If N3 Is Nothing Then Return False
            If N3.Count = 0 Then Return False
            If N3.Count <> Me.PTS.Count - 1 Then Return False
            For i As Integer = 0 To N3.Count - 1
                If Not NodesMatchPlan(P3.ReturnNode3DfromPerimeterPointInfo(Me.PTS(i), 0), N3(i), False) Then Return False
            Next

            Return True
        End Function
        ''' <summary>
        ''' With OptResetVals set, the extremes start from the first point. With it cleared, the
        ''' caller's current values are only widened, so one box can cover several perimeters.
        ''' Variable nodes use the first entry of their Z array.
        ''' </summary>
        Public Sub FindMaxMinXY(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zMIN As Double, ByRef Zmax As Double, Optional OptResetVals As Boolean = True)
            Dim i As Integer
            Dim nP As Integer
            If PTS.Count = 0 Then Exit Sub
            Dim n3 As Node3D
            If OptResetVals Then
                n3 = PTS(0).ReturnNode3D(NN, NV)
                xmin = n3.X
                xmax = xmin
                ymin = n3.Y
                ymax = ymin
                zMIN = n3.Z
                Zmax = zMIN
            End If
            nP = PTS.Count - 1
            For i = 0 To nP
                n3 = PTS(i).ReturnNode3D(NN, NV)
                xmin = Math.Min(n3.X, xmin)
                xmax = Math.Max(xmax, n3.X)
                ymin = Math.Min(n3.Y, ymin)
                ymax = Math.Max(n3.Y, ymax)
                zMIN = Math.Min(n3.Z, zMIN)
                Zmax = Math.Max(n3.Z, Zmax)
            Next
        End Sub
        ''' <summary>
        ''' Rebuilds PTS from the polyline vertices, and every point is non-variable. Each vertex is
        ''' matched to an existing node by plan position. When there is no match, or AddAllNodes is
        ''' set, a new node with a fresh tag is appended to NN and named "DXF_" followed by its
        ''' one-based position; with ten nodes already present, it becomes "DXF_11" at index 10.
        ''' </summary>
        Public Sub GenerateFromSpolyline(ByRef s As sPolylineType, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), AddAllNodes As Boolean)
            Me.PTS.Clear()
            Dim [iN] As Integer
            For Each p As sPolylineVertexType In s.vertex
                Dim t As New NODE(False)
                t.X = p.x
                t.Y = p.y
                t.Z = p.z
                [iN] = t.FindMatchingPlanNodeIndex(NN)
                If AddAllNodes Then [iN] = -1
                If Not [iN] < 0 Then
                    Me.PTS.Add(New PerimeterPointInfo With {.IsVAR = False, .N1 = [iN], .NodeTAG = NN([iN]).TAG})
                Else
                    t.TAG = NODE.SetNextTag
                    [iN] = NN.Count
                    t.Name = "DXF_" & [iN] + 1
                    NN.Add(t.Clone(True))
                    [iN] = NN.Count - 1
                    PTS.Add(New PerimeterPointInfo With {.IsVAR = False, .N1 = [iN], .NodeTAG = NN([iN]).TAG})

                End If
            Next

        End Sub
        ''' <summary>
        ''' Sets the elevation of every referenced node. A variable node's whole Z array goes to
        ''' ArraySetVal, and a plain node gets Z directly. Other perimeters that share these nodes
        ''' see the new value too.
        ''' </summary>
        Public Sub SetElevationForAllNodes(ByRef MyEL As Double, ByRef P3 As Project3D_Deep)
            For Each p As PerimeterPointInfo In PTS
                If p.IsVAR Then
                    ArraySetVal(P3.NODES_VAR(p.N1).Z, MyEL)
                Else
                    P3.NODES(p.N1).Z = MyEL
                End If
            Next
        End Sub
        ''' <summary>
        ''' Starts from copies of this perimeter's points, then finds its first and last points in
        ''' P2 by plan position. It appends the P2 points strictly between the two matches, walking
        ''' from the last point's match back toward the first. With matches N1=1 and N2=5, it adds
        ''' P2 indexes 4, 3, 2; with N1=5 and N2=1, it adds 2, 3, 4. Without two distinct matches,
        ''' the result is just a closed copy with a new tag.
        ''' </summary>
        Public Function CreateClosedMergePerimeter(ByRef P2 As Perimeter3D, ByRef P3 As Project3D_Deep) As Perimeter3D
            Dim P As New Perimeter3D(True)
            P.Name = Name & " merge " & P2.Name
            For Each T As PerimeterPointInfo In PTS
                P.PTS.Add(T.clone)
            Next
            If P2.PTS.Count > 1 And PTS.Count > 1 Then
                Dim N1 As Integer = P2.FindMatchingNodeIndex(PTS(0), P3)
                Dim N2 As Integer = P2.FindMatchingNodeIndex(PTS(PTS.Count - 1), P3)
                If N1 >= 0 And N2 >= 0 Then
                    If Not N1 = N2 Then
                        If N2 > N1 Then
                            For i = N2 - 1 To N1 + 1 Step -1
                                P.PTS.Add(P2.PTS(i).clone)
                            Next
                        Else
                            For i = N2 + 1 To N1 - 1
                                P.PTS.Add(P2.PTS(i).clone)
                            Next
                        End If
                    End If
                End If
            End If
            P.IsOpen = False
            Return P
        End Function
        ''' <summary>
        ''' called for automatic merge : returns a perimeter corresponding to this and P2 (reversed order) leaving out impakcting internal nodes
        ''' initial logic is in merge_2_Point1Found
        ''' </summary>
        ''' <param name="P2"></param>
        ''' <param name="P3"></param>
        ''' <returns></returns>
        Public Function CreateClosedMergePerimeterReverse(ByRef P2 As Perimeter3D, ByRef P3 As Project3D_Deep) As Perimeter3D
            Dim P As New Perimeter3D(True)
            P.Name = Name & " merge " & P2.Name
            Dim N1 As Integer = P2.FindMatchingNodeIndex(PTS(0), P3)
            Dim N2 As Integer = P2.FindMatchingNodeIndex(PTS(PTS.Count - 1), P3)
            Dim n1z, n2z As Node3D
            If N1 >= 0 And N2 >= 0 Then
                If Not N1 = N2 Then
                    n1z = PTS(0).ReturnNode3D(P3.NODES, P3.NODES_VAR)
                    n2z = PTS(PTS.Count - 1).ReturnNode3D(P3.NODES, P3.NODES_VAR)
                    Dim n As Integer = P2.PTS.Count - 1
                    If N1 > N2 Then
                        If N1 < n Then
                            For i = N1 + 1 To n
                                P.PTS.Add(P2.PTS(i).clone)
                            Next
                        End If
                        For i = 0 To N2 - 1
                            P.PTS.Add(P2.PTS(i).clone)
                        Next
                    Else
                        For i = N1 + 1 To N2 - 1
                            P.PTS.Add(P2.PTS(i).clone)
                        Next
                    End If
                End If
            End If
            For i = PTS.Count - 1 To 0 Step -1
                P.PTS.Add(PTS(i).clone)
            Next
            P.IsOpen = False
            Return P
        End Function
        ''' <summary>
        ''' True when both perimeters have at least two points and this one's first and last points
        ''' match two different points of P2 in plan. This is the same precondition the merge
        ''' routines check.
        ''' </summary>
        Public Function PerimetersHaveMatchingNodes(ByRef P2 As Perimeter3D, ByRef P3 As Project3D_Deep) As Boolean
            If PTS.Count = 0 Then Return False
            If P2.PTS.Count > 1 And PTS.Count > 1 Then
                Dim N1 As Integer = P2.FindMatchingNodeIndex(PTS(0), P3)
                Dim N2 As Integer = P2.FindMatchingNodeIndex(PTS(PTS.Count - 1), P3)
                If N1 >= 0 And N2 >= 0 Then
                    If Not N1 = N2 Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Positions of the other perimeters in L that pass PerimetersHaveMatchingNodes; iP1 is
        ''' skipped so that the perimeter at that position is not tested against itself.
        ''' </summary>
        Public Function ListOfPerimetersWithMatchingNodes(ByRef iP1 As Integer, ByRef L As List(Of Perimeter3D), ByRef P3 As Project3D_Deep) As List(Of Integer)
            Dim l0 As New List(Of Integer)
            For i = 0 To L.Count - 1
                If Not i = iP1 Then
                    If PerimetersHaveMatchingNodes(L(i), P3) Then l0.Add(i)

                End If
            Next
            Return l0
        End Function
        ''' <summary>
        ''' Returns the first index in this perimeter whose point coincides in plan with p, using
        ''' NodesMatchPlan with optional rounding. Returns -1 when p cannot be resolved, the list is
        ''' empty, or nothing matches.
        ''' </summary>
        Public Function FindMatchingNodeIndex(ByRef p As PerimeterPointInfo, ByRef P3 As Project3D_Deep, Optional DoRound As Boolean = True) As Integer
            Dim N1 As Node3D = p.ReturnNode3D(P3.NODES, P3.NODES_VAR)
            If N1 Is Nothing Then Return -1
            If PTS Is Nothing Then Return -1
            If PTS.Count = 0 Then Return -1
            Dim N2 As Node3D
            For i = 0 To PTS.Count - 1
                N2 = PTS(i).ReturnNode3D(P3.NODES, P3.NODES_VAR)
                If NodesMatchPlan(N1, N2, DoRound) Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Points non-variable references from iNODE to iNODENEW and updates their tags from L. It
        ''' then removes consecutive duplicates, and if the first and last points are equal it drops
        ''' the last one and marks the perimeter closed. For example, A,B,C,D with D remapped to A
        ''' becomes A,B,C, closed.
        ''' </summary>
        Public Function rematchNodes(ByRef iNODE As Integer, ByRef iNODENEW As Integer, ByRef L As List(Of NODE)) As Boolean
            rematchNodes = False
            Dim i As Integer, found As Boolean = False
            For Each p As PerimeterPointInfo In PTS
                If Not p.IsVAR Then
                    If p.N1 = iNODE Then
                        p.N1 = iNODENEW
                        p.NodeTAG = L(iNODENEW).TAG
                        found = True
                    End If
                End If
            Next
            If found Then
                If PTS.Count > 2 Then
                    ' The walk goes backwards, so a removal only affects positions already
                    ' checked, and each remaining point is compared with its new predecessor.
                    For i = PTS.Count - 1 To 1 Step -1
                        If PTS(i).IsVAR = PTS(i - 1).IsVAR And PTS(i).N1 = PTS(i - 1).N1 Then
                            Me.PTS.RemoveAt(i)
                        End If
                    Next
                End If
                If PTS.Count > 2 Then
                    i = PTS.Count - 1
                    If PTS(0).IsVAR = PTS(i).IsVAR And PTS(0).N1 = PTS(i).N1 Then
                        Me.PTS.RemoveAt(i)
                        Me.IsOpen = False
                    End If
                End If

            End If
            rematchNodes = found
        End Function
        ''' <summary>
        ''' First perimeter whose tag equals ValTag, or Nothing; a null list raises.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of Perimeter3D), ByRef ValTag As String) As Perimeter3D
            For Each t As Perimeter3D In ST3
                If t.TAG = ValTag Then Return t
            Next
            Return Nothing

        End Function
        ''' <summary>
        ''' Position of the first perimeter with that tag, or -1 when there is none.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of Perimeter3D), ByRef ValTag As String) As Integer
            Dim i As Integer = -1
            For Each t As Perimeter3D In ST3
                i = i + 1
                If t.TAG = ValTag Then Return i
            Next
            Return -1
        End Function
        ''' <summary>
        ''' With more than two points, if the first and last points match (same index, tag and
        ''' flag), the repeated last point is dropped and the perimeter is marked closed, returning
        ''' True. For example, A,B,C,A becomes A,B,C, closed.
        ''' </summary>
        Public Function ReadjustForMatchingNodesEND() As Boolean
            If PTS Is Nothing Then Return False
            If Me.PTS.Count <= 2 Then Return False
            If Me.PTS(0).Matches(PTS(PTS.Count - 1)) Then
                'acts as a closed perimeter
                Me.IsOpen = False
                Me.PTS.RemoveAt(Me.PTS.Count - 1)
                Return True
            End If
            Return False
        End Function
    End Class
#End Region
End Module
End Namespace
