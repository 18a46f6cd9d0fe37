' Reads a DXF text file and keeps its LINE and LWPOLYLINE entities for later lookup by layer.
' importDxfFile must run first: it pulls group-code/value pairs through getTag and fills lineArray
' and polylineArray, which are indexed from 1 with slot 0 left unused, and sets maxLine and
' maxPolyLine. The count, layer-list and coordinate functions read only those arrays and counts.
' Two sentinel codes pass between the methods: "-666" means getTag could not read a pair, and
' "-999" means the code-0 tag that ended an entity is already in hand.
Namespace DEEPEX2014
Public Module sgXCVlib
    Public Class dxfImport
        ' ========================================================================================================================
        '   Classes
        ' ========================================================================================================================
        '  to store DXF elements (handles the reading)
        Protected Friend Structure DXFelement

            ''' <summary>
            ''' code holds the trimmed group-code line and value holds the following line untrimmed,
            ''' as read by getTag.
            ''' </summary>
            Public code As String
            Public value As String
        End Structure

        '  dxf vertex
        Protected Friend Structure vertexType
            ''' <summary>
            ''' z is set only for LINE points (codes 30/31); LWPOLYLINE vertices keep z = 0.
            ''' </summary>
            Friend x As Double
            Friend y As Double
            Friend z As Double
        End Structure

        '  general attributes not specific to geometry type (line or polyline).
        Protected Friend Class DXFattributes
            ''' <summary>
            ''' layer comes from group code 8 and is stored trimmed; the layer queries compare it
            ''' case-insensitively.
            ''' </summary>
            Friend layer As String
            Friend color As String
            Friend linetype As String
        End Class

        '  Polyline
        Protected Friend Class polylineType
            Inherits DXFattributes
            ''' <summary>
            ''' vertex is 0-based and maxVertex is its last valid index; -1 means no vertex yet and
            ''' vertex is Nothing.
            ''' </summary>
            Friend vertex() As vertexType
            Friend closed As Boolean
            Friend maxVertex As Integer = -1

            ''' <summary>
            ''' Grows the array by exactly one slot per call, so after three calls maxVertex = 2 and
            ''' vertex has three elements.
            ''' </summary>
            Public Sub addVertex(ByVal ver As vertexType)
                If maxVertex = -1 Then
                    ReDim vertex(0)
                    vertex(0) = ver
                    maxVertex = 0
                Else
                    maxVertex += 1
                    ReDim Preserve vertex(maxVertex)
                    vertex(maxVertex) = ver
                End If
            End Sub
            '  return a PointF array of vertex data
            Public Function getPointArray() As PointF()
                ' Res(maxVertex) gives maxVertex+1 points, and an empty polyline (-1) gives a
                ' zero-length array; each Double coordinate is narrowed to Single.
                Dim Res(maxVertex) As PointF
                Dim i As Integer
                For i = 0 To maxVertex
                    Dim a As New PointF(vertex(i).x, vertex(i).y)
                    Res(i) = a
                Next
                Return Res
            End Function
        End Class

        ' use two points to represent a line
        Protected Friend Class lineType
            Inherits DXFattributes
            ''' <summary>
            ''' p(0) is the start point (codes 10/20/30) and p(1) the end point (codes 11/21/31).
            ''' </summary>
            Friend p(1) As vertexType
        End Class
        ''' <summary>
        ''' Filled from index 1 by importDxfFile; maxPolyLine is the last used index and is 0 when
        ''' the file had no LWPOLYLINE.
        ''' </summary>
        Protected Friend polylineArray() As polylineType
        Protected Friend maxPolyLine As Integer
        ''' <summary>
        ''' When the file had no LINE, importDxfFile still sets maxLine to 1 and leaves lineArray(1)
        ''' as Nothing.
        ''' </summary>
        Protected Friend lineArray() As lineType
        Protected Friend maxLine As Integer

        ' ========================================================================================================================
        '   Methods
        ' ========================================================================================================================


        ' count how many polylines are contained within a layer
        Friend Function countPolylinesInLayer(ByVal lname As String) As Integer
            Dim i As Integer
            Dim count As Integer = 0
            ' Starts at 1 because slot 0 is unused; with maxPolyLine = 0 the loop is skipped and 0
            ' is returned. Upper-casing both sides makes "Walls" and "WALLS" count as the same
            ' layer.
            For i = 1 To maxPolyLine
                If polylineArray(i).layer.ToUpper = lname.ToUpper Then
                    count += 1
                End If
            Next

            Return count

        End Function
        '  get the data of polyline n
        Friend Function getPolylinesFromLayer(ByVal lname As String, ByVal n As Integer, ByRef x() As Double,
                                      ByRef y() As Double) As String
            Dim k As Integer
            '  remember arrays start with zero
            ReDim x(polylineArray(n).maxVertex)
            ReDim y(polylineArray(n).maxVertex)
            For k = 0 To polylineArray(n).maxVertex
                x(k) = polylineArray(n).vertex(k).x
                y(k) = polylineArray(n).vertex(k).y
            Next
            Return "OK"
        End Function

        '  count how many line elements are in a layer
        Friend Function countlinesInLayer(ByVal lname As String) As Integer
            Dim i As Integer
            Dim count As Integer = 0
            ' Any error in the loop, such as lineArray still Nothing or a slot holding Nothing,
            ' jumps to L0.
            On Error GoTo L0
            For i = 1 To maxLine
                If lineArray(i).layer.ToUpper = lname.ToUpper Then
                    count += 1
                End If
            Next
            Return count
L0:
            ' Zeroing maxLine makes later line queries skip their loops; the count gathered before
            ' the error is returned.
            maxLine = 0

            Return count

        End Function
        '  get the data of line n of layer lname
        Friend Function getLinesFromLayer(ByVal lname As String, ByVal n As Integer, ByRef x() As Double,
                                      ByRef y() As Double) As String
            '  only two points per line
            ReDim x(1)
            ReDim y(1)
            ' n indexes lineArray directly; index 0 holds the start point and index 1 the end
            ' point, and z is dropped.
            x(0) = lineArray(n).p(0).x
            y(0) = lineArray(n).p(0).y
            x(1) = lineArray(n).p(1).x
            y(1) = lineArray(n).p(1).y

            Return "OK"
        End Function

        '  returns a string array with layer names
        Friend Function getLayers() As String()
            ' Collects distinct layer names from lines, then from polylines, into slots 1..lcount.
            ' For example, lines on "A", "a" and "B" give layerArray(1) = "A" and (2) = "B", with
            ' slot 0 left Nothing.
            Dim lcount As Integer = 0
            Const MAXLAYERS As Integer = 100
            Dim layerArray(MAXLAYERS) As String
            Dim l As Integer
            Dim j As Integer
            Dim found As Boolean = False
            ' An error while scanning lines, including a 101st layer beyond MAXLAYERS, skips to
            ' the polyline scan at L0.
            On Error GoTo L0

            For l = 1 To maxLine
                found = False
                For j = 1 To lcount
                    If layerArray(j).ToUpper = lineArray(l).layer.ToUpper Then
                        found = True
                    End If
                Next
                If Not found Then
                    ' A line without a layer name is not recorded.
                    If Not lineArray(l).layer Is Nothing Then
                        lcount += 1
                        layerArray(lcount) = lineArray(l).layer
                    End If
                End If
            Next
L0:
            On Error GoTo L1
            '  now traverse polylines
            For l = 1 To maxPolyLine
                found = False
                For j = 1 To lcount
                    ' Stored names are checked against Nothing here before the comparison.
                    If Not layerArray(j) Is Nothing Then
                        If layerArray(j).ToUpper = polylineArray(l).layer.ToUpper Then
                            found = True
                        End If
                    End If
                Next
                If Not found Then
                    lcount += 1
                    layerArray(lcount) = polylineArray(l).layer
                End If
            Next
L1:
            ' Trims the array to lcount+1 elements, so callers should read from index 1.
            ReDim Preserve layerArray(lcount)
            Return layerArray
        End Function

        '  new dxfimport code
        Friend Function importDxfFile(ByVal fname As String) As String

            ' Any runtime error, including a missing file, jumps to L18 and returns "Not OK".
            On Error GoTo L18
            Dim inStream As New IO.StreamReader(fname)
            ' lcount and polylinecount are the next free slots starting at 1, while lastline and
            ' lastpolyline remember the last filled ones.
            Dim lcount As Long = 1
            Dim lastline As Long = 1
            ' Each array holds at most 100 entities in slots 1..100; storing a 101st raises an
            ' index error and ends the import through L18.
            Dim lines(100) As lineType
            Dim ln As lineType

            Dim polylinecount As Long = 1
            Dim lastpolyline As Long = 1
            Dim foundPoly As Boolean = False
            Dim polylines(100) As polylineType
            Dim pl As polylineType

            Dim tag As New DXFelement
            Dim mode As String = ""
            tag = Me.getTag(inStream)

            While Not inStream.EndOfStream
                ' "-999" means the code-0 tag that ended the previous entity is still in tag, so
                ' it is restored instead of reading past it; otherwise the entity right after
                ' another would be skipped.
                If tag.code = "-999" Then
                    tag.code = "0"
                Else
                    tag = Me.getTag(inStream)
                End If
                Select Case tag.value.Trim ' Case DXFfiles to help classify incoming data
                    Case "SECTION"
                        ' The tag after SECTION is its name. Once mode becomes ENTITIES it stays
                        ' that way for the rest of the file.
                        tag = Me.getTag(inStream)
                        Select Case tag.value
                            Case "ENTITIES"
                                mode = "ENTITIES"
                            Case Else
                                ' do nothing
                        End Select
                End Select
                If mode = "ENTITIES" And tag.code = "0" Then
                    Select Case tag.value
                        Case "LINE"
                            ln = New lineType
                            tag = Me.getTag(inStream)
                            ' Reads pairs until the next entity starts (code 0) or getTag fails
                            ' ("-666").
                            While tag.code <> "0" And tag.code <> "-666"
                                Select Case tag.code
                                    Case "10"
                                        ' Val parses the leading number with '.' as the decimal
                                        ' point and yields 0 for text that is not numeric.
                                        ln.p(0).x = Val(tag.value)
                                    Case "20"
                                        ln.p(0).y = Val(tag.value)
                                    Case "30"
                                        ln.p(0).z = Val(tag.value)


                                    Case "11"
                                        ln.p(1).x = Val(tag.value)
                                    Case "21"
                                        ln.p(1).y = Val(tag.value)
                                    Case "31"
                                        ln.p(1).z = Val(tag.value)
                                    Case "8"
                                        ln.layer = tag.value.Trim
                                End Select
                                tag = Me.getTag(inStream)
                            End While
                            lines(lcount) = ln
                            lastline = lcount
                            lcount = lcount + 1
                            ' Marks the code-0 tag just read as already consumed for the outer
                            ' loop.
                            tag.code = "-999"

                        Case "LWPOLYLINE"
                            pl = New polylineType
                            tag = Me.getTag(inStream)
                            While tag.code <> "0" And tag.code <> "-666"
                                Select Case tag.code
                                    ' A vertex must be code 10 followed directly by code 20; any
                                    ' other next code aborts the whole import with "Not OK".
                                    Case "10" ' found a vertex
                                        Dim ver As New vertexType
                                        ver.x = Val(tag.value)
                                        tag = Me.getTag(inStream)
                                        If tag.code = "20" Then
                                            ver.y = Val(tag.value)
                                            pl.addVertex(ver)

                                        Else
                                            GoTo L18
                                        End If
                                    Case "8"
                                        pl.layer = tag.value.Trim
                                    Case "70"
                                        ' Bit 1 of group 70 marks the polyline as closed: 1 and
                                        ' 129 give closed, 128 does not.
                                        Dim lflags As Integer = Val(tag.value)
                                        Select Case lflags
                                            Case 0
                                                pl.closed = False
                                            Case Else
                                                pl.closed = (lflags And 1) = 1

                                        End Select

                                End Select
                                tag = Me.getTag(inStream)
                            End While
                            polylines(polylinecount) = pl
                            lastpolyline = polylinecount
                            polylinecount = polylinecount + 1
                            tag.code = "-999"
                            foundPoly = True
                    End Select
                End If
            End While

            ReDim Preserve lines(lastline)
            Me.lineArray = lines
            maxLine = lastline
            ' With no polyline found, the array is cut to slot 0 alone and maxPolyLine becomes 0.
            If Not foundPoly Then lastpolyline = 0
            ReDim Preserve polylines(lastpolyline)
            Me.polylineArray = polylines
            maxPolyLine = lastpolyline

            inStream.Close()
            Return "OK"
' The arrays are assigned only after the read loop, so a failure inside it leaves the previously
' imported data in place.
L18:  '  unexpected error
            If inStream IsNot Nothing Then inStream.Close()
            Return "Not OK"

        End Function

        ' returns dxf elements
        Protected Friend Function getTag(ByRef inStream As IO.StreamReader) As DXFelement

            Dim de As New DXFelement
            On Error GoTo L0

            ' At the end of the stream ReadLine returns Nothing and Trim throws, which lands in
            ' L0.
            de.code = inStream.ReadLine.Trim
            de.value = inStream.ReadLine

            Return de
L0:
            ' "-666" in both fields tells the entity loops to stop reading.
            de.code = "-666"
            de.value = "-666"
            Return de
        End Function
    End Class

End Module
End Namespace
