' Holds tables of depth-keyed values as parallel arrays indexed by row, and every column array in
' a class must keep the same length. Rows are added, removed and copied one column at a time. An
' empty table is marked by Nothing arrays, not zero-length ones. Tables can be flattened into a
' string grid shaped (column, row), with an optional header row. TransposeCorrection adds its A
' and B offsets into a Reading at matching depths, and both correction classes save each item as
' its own numbered XML file; TransposeCorrection can also read those files back.
Imports System.Xml
Imports netDxf
Imports ProgressReports
Imports doubles
Imports c = DEEPEX2014.modConstants
Imports Syncfusion.Windows.Forms.Grid
Imports DEEPEX2014.modEXCEL
Imports Microsoft.Office.Interop
Imports System.IO
Imports DEEPEX2014.modDXF

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

#Region "DATA CLASSES"

    Partial Public Class ReadingPointTable

        ''' <summary>
        ''' Fills every row of this table by passing the reading's columns to Find_MultipleVALatX,
        ''' with this table's Z(i) as the position and row i's slots as the remaining arguments.
        ''' This table's own Z must already be sized, because it sets how many rows are filled.
        ''' </summary>
        Public Sub SetValuesFromReading(ByRef R As Reading)
            ' A reading with no depths leaves this table unchanged.
            If R.Z Is Nothing Then Exit Sub
            For i As Integer = 0 To Z.GetUpperBound(0)
                Find_MultipleVALatX(R.Z, R.Da, R.Db, R.CumA, R.CumB, R.RotA, R.RotB, R.IncA, R.IncB,
                               Z(i), DA(i), DB(i), CumA(i), CumB(i), RotA(i), RotB(i), IncA(i), IncB(i), 0)
            Next
        End Sub

        ''' <summary>
        ''' Copies element by element into new arrays on R2, so later edits to either table do not
        ''' affect the other. All ten columns are sized from EL's upper bound. Under On Error Resume
        ''' Next, a failing line is skipped and copying continues.
        ''' </summary>
        Public Sub CopyTo(ByRef R2 As ReadingPointTable)
            On Error Resume Next
            Dim n, i As Integer
            ' An empty source clears all ten columns of R2, so the copy is empty as well.
            If EL Is Nothing Then
                n = -1
                R2.EL = Nothing
                R2.Z = Nothing
                R2.DA = Nothing
                R2.DB = Nothing
                R2.CumA = Nothing
                R2.CumB = Nothing
                R2.RotA = Nothing
                R2.RotB = Nothing
                R2.IncA = Nothing
                R2.IncB = Nothing
            Else
                n = EL.GetUpperBound(0)
                ReDim R2.EL(n)
                ReDim R2.Z(n)
                ReDim R2.DA(n)
                ReDim R2.DB(n)
                ReDim R2.CumA(n)
                ReDim R2.CumB(n)
                ReDim R2.RotA(n)
                ReDim R2.RotB(n)
                ReDim R2.IncA(n)
                ReDim R2.IncB(n)

                For i = 0 To n
                    R2.EL(i) = EL(i)
                    R2.Z(i) = Z(i)
                    R2.DA(i) = DA(i)
                    R2.DB(i) = DB(i)
                    R2.CumA(i) = CumA(i)
                    R2.CumB(i) = CumB(i)
                    R2.RotA(i) = RotA(i)
                    R2.RotB(i) = RotB(i)
                    R2.IncA(i) = IncA(i)
                    R2.IncB(i) = IncB(i)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Builds S(column, row) with ten columns. With headers, row 0 holds the labels and data
        ''' starts at row 1. Example: three points (n = 2) with headers give nR = 3, so S is (9, 3),
        ''' and data rows 1 to 3 take source rows 0 to 2. EL and Z are written unrounded; the other
        ''' columns are rounded to nD = 3 decimals before they become strings.
        ''' </summary>
        Public Sub PopulateTable(ByRef S(,) As String, ByRef IncludeHeadersB As Boolean)

            On Error Resume Next

            Dim iStart As Integer

            ' Returns no grid at all for an empty table, so callers must check S for Nothing.
            If Z Is Nothing Then
                S = Nothing
                Exit Sub
            End If

            Dim j, n, i, nR As Integer
            n = Z.GetUpperBound(0)
            nR = n
            If IncludeHeadersB Then nR = nR + 1

            iStart = 0
            If IncludeHeadersB Then
                iStart = 1
            End If

            ReDim S(9, nR)
            If IncludeHeadersB Then
                S(0, 0) = "Elev. "
                S(1, 0) = "Depth "
                S(2, 0) = "A"
                S(3, 0) = "B"
                S(4, 0) = "Cum. A "
                S(5, 0) = "Cum. B "
                S(6, 0) = "Rot. A "
                S(7, 0) = "Rot. B "
                S(8, 0) = "Inc. A"
                S(9, 0) = "Inc. B"
            End If

            ' j is the source row; it trails the grid row i by one when a header row is present.
            j = -1
            Dim nD As Integer = 3
            For i = iStart To nR
                j = j + 1
                S(0, i) = EL(j)
                S(1, i) = Z(j)
                S(2, i) = Math.Round(DA(j), nD)
                S(3, i) = Math.Round(DB(j), nD)
                S(4, i) = Math.Round(CumA(j), nD)
                S(5, i) = Math.Round(CumB(j), nD)
                S(6, i) = Math.Round(RotA(j), nD)
                S(7, i) = Math.Round(RotB(j), nD)
                S(8, i) = Math.Round(IncA(j), nD)
                S(9, i) = Math.Round(IncB(j), nD)
            Next

        End Sub

        ''' <summary>
        ''' Appends one row. The reading R is only used when the table is empty: then row 0 takes
        ''' R's first elevation and depth 0. Otherwise the new row's elevation is one below the last
        ''' and its depth one above. Example: last EL = 10 and Z = 5 give 9 and 6. The other eight
        ''' columns grow by one element, which ReDim Preserve sets to 0.
        ''' </summary>
        Public Sub AddRow(ByRef R As Reading)
            Dim n As Integer
            If Z Is Nothing Then
                n = 0
                RedimArrays(n)
                EL(n) = R.EL(n)
                Z(n) = 0
                Exit Sub
            End If

            n = Z.GetUpperBound(0)
            n = n + 1

            ReDim Preserve EL(n)
            ReDim Preserve Z(n)
            EL(n) = EL(n - 1) - 1
            Z(n) = Z(n - 1) + 1

            ReDim Preserve DA(n)
            ReDim Preserve DB(n)
            ReDim Preserve CumA(n)
            ReDim Preserve CumB(n)
            ReDim Preserve RotA(n)
            ReDim Preserve RotB(n)

            ReDim Preserve IncA(n)
            ReDim Preserve IncB(n)

        End Sub

        ''' <summary>
        ''' Removes row n by shifting each later row down one place, then shrinking every column.
        ''' Example: rows 0 to 3, delete 1: rows 2 and 3 move to 1 and 2, and the arrays shrink to 0
        ''' to 2. n is ByRef and is overwritten with the new upper bound, so the caller's variable
        ''' changes. Any error jumps to L0 and ends the call.
        ''' </summary>
        Public Sub DeleteRow(ByRef n As Integer)
            On Error GoTo L0

            If Z Is Nothing Then Exit Sub
            ' Deleting the only row returns the table to its empty, all-Nothing state.
            If Z.GetUpperBound(0) = 0 Then
                Z = Nothing
                EL = Nothing
                DA = Nothing
                DB = Nothing
                CumA = Nothing
                CumB = Nothing
                RotA = Nothing
                RotB = Nothing

                IncA = Nothing
                IncB = Nothing

                Exit Sub
            End If

            For i = n To Z.GetUpperBound(0) - 1
                CopyRow(i + 1, i)
            Next i
            ' Z has not been shrunk yet here, so this is the old upper bound minus one.
            n = Z.GetUpperBound(0) - 1

            ReDim Preserve EL(n)
            ReDim Preserve Z(n)
            ReDim Preserve DA(n)
            ReDim Preserve DB(n)
            ReDim Preserve CumA(n)
            ReDim Preserve CumB(n)
            ReDim Preserve RotA(n)
            ReDim Preserve RotB(n)

            ReDim Preserve IncA(n)
            ReDim Preserve IncB(n)

L0:
        End Sub

        ''' <summary>
        ''' Overwrites row n2 with row n1 in all ten columns. Both indices must be within every
        ''' array.
        ''' </summary>
        Public Sub CopyRow(ByVal n1 As Integer, ByVal n2 As Integer)
            EL(n2) = EL(n1)
            Z(n2) = Z(n1)
            DA(n2) = DA(n1)
            DB(n2) = DB(n1)
            CumA(n2) = CumA(n1)
            CumB(n2) = CumB(n1)
            RotA(n2) = RotA(n1)
            RotB(n2) = RotB(n1)
            IncA(n2) = IncA(n1)
            IncB(n2) = IncB(n1)
        End Sub

    End Class

    ''' <summary>
    ''' Depth-keyed A and B offsets that are added into a Reading's values at matching depths. They
    ''' are kept as one XML file per correction.
    ''' </summary>
    Public Class TransposeCorrection
        ''' <summary>
        ''' fname is set to the path each correction was last written to by WriteAllXMLs.
        ''' </summary>
        Public Name, fname As String
        Public Z(), A(), B() As Double


        ''' <summary>
        ''' Replaces all three arrays with fresh zeroed arrays of n + 1 elements and discards the
        ''' old contents.
        ''' </summary>
        Public Sub Reset(n As Integer)
            ReDim Z(n)
            ReDim A(n)
            ReDim B(n)
        End Sub

        ''' <summary>
        ''' Deep-copies Name and the three arrays into T, creating T first if it is Nothing; T is
        ''' ByRef, so the caller receives the new object. fname is not copied. Lengths come from Z.
        ''' </summary>
        Public Sub CopyTo(ByRef T As TransposeCorrection)
            On Error Resume Next
            Dim i, n As Integer
            If T Is Nothing Then
                T = New TransposeCorrection()
            End If
            T.Name = Name
            If Z Is Nothing Then
                T.Z = Nothing
                T.A = Nothing
                T.B = Nothing
                Exit Sub
            Else
                n = Z.GetUpperBound(0)
                T.Reset(n)
            End If

            For i = 0 To n
                T.A(i) = A(i)
                T.B(i) = B(i)
                T.Z(i) = Z(i)
            Next i

        End Sub

        ''' <summary>
        ''' R is not used. The first row gets depth 0; each later row gets the previous depth plus
        ''' 1, with zero A and B.
        ''' </summary>
        Public Sub AddRow(ByRef R As Reading)
            Dim n As Integer

            If Z Is Nothing Then
                Reset(0)
                Z(0) = 0
                Exit Sub
            End If

            n = Z.GetUpperBound(0)
            n = n + 1

            ReDim Preserve Z(n)
            Z(n) = Z(n - 1) + 1

            ReDim Preserve A(n)
            ReDim Preserve B(n)
        End Sub

        ''' <summary>
        ''' Same shift-and-shrink removal as ReadingPointTable.DeleteRow. The ByRef n is overwritten
        ''' with the new upper bound.
        ''' </summary>
        Public Sub DeleteRow(ByRef n As Integer)
            On Error GoTo L0

            If Z Is Nothing Then Exit Sub
            If Z.GetUpperBound(0) = 0 Then
                Z = Nothing
                A = Nothing
                B = Nothing
                Exit Sub
            End If

            For i = n To Z.GetUpperBound(0) - 1
                CopyRow(i + 1, i)
            Next i
            n = Z.GetUpperBound(0) - 1

            ReDim Preserve Z(n)
            ReDim Preserve A(n)
            ReDim Preserve B(n)

L0:
        End Sub

        Public Sub CopyRow(ByVal n1 As Integer, ByVal n2 As Integer)
            Z(n2) = Z(n1)
            A(n2) = A(n1)
            B(n2) = B(n1)
        End Sub


        ''' <summary>
        ''' Three columns: Depth, A and B. Row 0 holds the labels when IncludeHeadersB is True.
        ''' Unlike ReadingPointTable, the values are written unrounded.
        ''' </summary>
        Public Sub PopulateTable(ByRef S(,) As String, ByRef IncludeHeadersB As Boolean)

            On Error Resume Next

            Dim iStart As Integer

            If Z Is Nothing Then
                S = Nothing
                Exit Sub
            End If

            Dim j, n, i, nR As Integer
            n = Z.GetUpperBound(0)
            nR = n
            If IncludeHeadersB Then nR = nR + 1

            iStart = 0
            If IncludeHeadersB Then iStart = 1

            ReDim S(2, nR)
            If IncludeHeadersB Then
                S(0, 0) = "Depth "
                S(1, 0) = "A"
                S(2, 0) = "B"
            End If

            j = -1
            Dim nD As Integer = 3
            For i = iStart To nR
                j = j + 1
                S(0, i) = Z(j)
                S(1, i) = A(j)
                S(2, i) = B(j)
            Next

        End Sub


        ''' <summary>
        ''' Works only on its arguments, not on this instance. It first deletes every top-level
        ''' TransposeCorrection*.xml file in DIR, then writes S(i) as TransposeCorrection{i}.xml
        ''' with id i.
        ''' </summary>
        Public Sub WriteAllXMLs(ByRef S() As TransposeCorrection, ByRef DIR As String)
            On Error Resume Next
            For Each f As String In My.Computer.FileSystem.GetFiles(DIR, FileIO.SearchOption.SearchTopLevelOnly, "TransposeCorrection*.xml")
                My.Computer.FileSystem.DeleteFile(f)
            Next
            If S IsNot Nothing Then
                Dim fileName As String
                ' Only indices 0 to the upper bound are written. Files left from a longer list
                ' were deleted above, so ReadAllXmlFiles does not load them.
                For i = 0 To S.GetUpperBound(0)
                    ' DIR is joined without a separator, so it must already end with one.
                    fileName = DIR & "TransposeCorrection" & CStr(i) & ".xml"
                    ' Records the path on each item before saving, so the saved Fname element
                    ' matches the file name.
                    S(i).fname = fileName
                    S(i).SaveToXML(fileName, CStr(i))
                Next i
            End If
        End Sub

        ''' <summary>
        ''' Writes a standalone UTF-8 document whose single root element comes from GenerateXML.
        ''' </summary>
        Public Sub SaveToXML(MyFile1 As String, iD As String)
            Dim F As New XmlTextWriter(MyFile1, System.Text.Encoding.UTF8)
            F.WriteStartDocument(True)
            GenerateXML(F, iD)
            F.WriteEndDocument()
            F.Close()
        End Sub

        ''' <summary>
        ''' Writes Name, Fname and Points, then one Point element per row holding Z, A and B. Points
        ''' holds the upper bound, not the count: three points give "2", and an empty correction
        ''' gives "-1". CStr formats numbers in the current culture, and ReadFromXMLfile parses them
        ''' back with CDbl in the same way.
        ''' </summary>
        Public Sub GenerateXML(ByRef w As XmlWriter, ByRef iD As String)

            Dim i, n As Integer

            w.WriteStartElement("TransposeCorrection")
            w.WriteAttributeString("id", iD)

            'save general items
            w.WriteElementString("Name", Name)
            w.WriteElementString("Fname", fname)

            'save POINT data items
            If Z Is Nothing Then
                n = -1
            Else
                n = Z.GetUpperBound(0)
            End If
            w.WriteElementString("Points", CStr(n))
            If n >= 0 Then
                For i = 0 To n
                    w.WriteStartElement("Point")
                    w.WriteAttributeString("id", CStr(i))
                    w.WriteElementString("Z", CStr(Z(i)))
                    w.WriteElementString("A", CStr(A(i)))
                    w.WriteElementString("B", CStr(B(i)))
                    w.WriteEndElement()
                Next i
            End If

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Collects every .XML file in DIR whose name starts with "TransposeCorrection" and grows S
        ''' one item at a time, in the order GetFiles returns them. If files exist but none match, S
        ''' is left as it was. Any error jumps to L0 and keeps the items read so far.
        ''' </summary>
        Public Sub ReadAllXmlFiles(ByRef DIR As String, ByRef S() As TransposeCorrection)
            On Error GoTo L0
            Dim myFiles() As System.IO.FileInfo
            Dim myPatterns(0) As String
            myFiles = Nothing
            myPatterns(0) = "*.XML"
            myFiles = GetFiles(My.Computer.FileSystem.GetDirectoryInfo(DIR), myPatterns)

            ' No files at all clears the list.
            If myFiles Is Nothing Then
                S = Nothing
                Exit Sub
            End If
            Dim i, n As Integer
            n = -1
            Dim fileName As String
            For i = 0 To myFiles.GetUpperBound(0)
                fileName = myFiles(i).Name
                If fileName.StartsWith("TransposeCorrection") Then
                    n = n + 1
                    ' The first match runs ReDim Preserve S(0), which cuts any earlier list in S
                    ' down to that single new item.
                    ReDim Preserve S(n)
                    S(n) = New TransposeCorrection()
                    S(n).ReadFromXMLfile(myFiles(i).FullName)
                End If
            Next i
L0:
        End Sub

        ''' <summary>
        ''' Reads the children of the root in document order. Points must come before any Point
        ''' element, because it sizes the arrays and resets the row counter n.
        ''' </summary>
        Public Sub ReadFromXMLfile(ByRef MyFile1 As String)

            Dim nodeList As XmlNodeList
            Dim rootNode As XmlNode

            nodeList = ReturnXmlNodeList(MyFile1, "/TransposeCorrection")

            Dim n, nPts As Integer
            For Each rootNode In nodeList
                For Each n1 As XmlNode In rootNode.ChildNodes
                    Select Case n1.LocalName
                        Case "Name"
                            Name = n1.InnerText
                        Case "Fname"
                            fname = n1.InnerText
                        Case "Points"
                            ' The stored value is an upper bound, so -1 means no points and 2
                            ' means three points.
                            nPts = CInt(n1.InnerText)
                            If nPts < 0 Then
                                Z = Nothing
                                A = Nothing
                                B = Nothing
                            Else
                                ReDim Z(nPts)
                                ReDim A(nPts)
                                ReDim B(nPts)
                                n = -1
                            End If
                        Case "Point"
                            'point data
                            n = n + 1
                            Dim DATA As XmlNode
                            ' The row index follows element order; the Point id attribute is not
                            ' read.
                            For Each DATA In n1.ChildNodes
                                Select Case DATA.LocalName
                                    Case "Z"
                                        Z(n) = CDbl(DATA.InnerText)
                                    Case "A"
                                        A(n) = CDbl(DATA.InnerText)
                                    Case "B"
                                        B(n) = CDbl(DATA.InnerText)
                                End Select
                            Next DATA

                    End Select
                Next
            Next

        End Sub

        ''' <summary>
        ''' Appends a point that also works on an empty correction. The first point keeps the
        ''' default depth 0; later ones get the previous depth plus 1, with zero A and B.
        ''' </summary>
        Public Sub AddPoint()
            Dim n As Integer = -1
            If Z IsNot Nothing Then n = Z.GetUpperBound(0)
            n = n + 1
            ReDim Preserve Z(n)
            ReDim Preserve A(n)
            ReDim Preserve B(n)
            If n > 0 Then
                Z(n) = Z(n - 1) + 1
            End If
        End Sub

        ''' <summary>
        ''' Removing the last remaining point returns the arrays to Nothing; otherwise
        ''' Array_RemoveItem removes index iPt from each column.
        ''' </summary>
        Public Sub DeletePoint(ByRef iPt As Integer)
            If Z Is Nothing Then Exit Sub
            Dim n As Integer = Z.GetUpperBound(0)
            If n = 0 Then
                Z = Nothing
                A = Nothing
                B = Nothing

            Else
                Array_RemoveItem(Z, iPt)
                Array_RemoveItem(A, iPt)
                Array_RemoveItem(B, iPt)

            End If

        End Sub

        ''' <summary>
        ''' For each correction depth, finds the first reading row whose depth matches when both are
        ''' rounded to 3 decimals, and adds A to Da and B to Db there. Example: Z = 2.0004 matches
        ''' R.Z = 2.0. Depths with no match are ignored. The values are added each time, so applying
        ''' twice doubles the shift. An error, such as R.Z being Nothing, jumps to L0.
        ''' </summary>
        Public Sub ApplyToReading(ByRef R As Reading)
            On Error GoTo L0
            If Z Is Nothing Then Exit Sub

            Dim i, j As Integer
            For i = 0 To Z.GetUpperBound(0)
                For j = 0 To R.Z.GetUpperBound(0)
                    If Math.Round(Z(i), 3) = Math.Round(R.Z(j), 3) Then
                        R.Da(j) += A(i)
                        R.Db(j) += B(i)
                        Exit For
                    End If
                Next j
            Next i
L0:
        End Sub

        ''' <summary>
        ''' Uses the same depth matching but adds half of the offset times PconstantXdepth into A0
        ''' and B0. Example: A = 0.4 with PconstantXdepth = 10 adds 2 to A0.
        ''' </summary>
        Public Sub ApplyToReadingAlphaBeta(ByRef R As Reading, ByRef PconstantXdepth As Double)
            On Error GoTo L0
            If Z Is Nothing Then Exit Sub

            Dim i, j As Integer
            For i = 0 To Z.GetUpperBound(0)
                For j = 0 To R.Z.GetUpperBound(0)
                    If Math.Round(Z(i), 3) = Math.Round(R.Z(j), 3) Then
                        R.A0(j) += A(i) * PconstantXdepth / 2
                        R.B0(j) += B(i) * PconstantXdepth / 2
                        Exit For
                    End If
                Next j
            Next i
L0:
        End Sub


    End Class

    Partial Public Class DepthCorrection
        ''' <summary>
        ''' Z and PPE are parallel arrays of equal length, and both are Nothing when the correction
        ''' is empty.
        ''' </summary>
        Public Name As String
        Public TAG As String
        Public Z() As Double
        Public PPE() As Double
        Public MyDate As Date
        Public UseDepth As Boolean


        ''' <summary>
        ''' Only SetTag = True assigns a tag. CopyTo creates targets with False, so their TAG stays
        ''' Nothing unless it is copied.
        ''' </summary>
        Public Sub New(Optional SetTag As Boolean = False)
            If SetTag Then SetNextTag()
        End Sub

        ''' <summary>
        ''' Increments the counter before using it. Example: a counter of 4 becomes 5, and the tag
        ''' becomes "DEPTHCOR_5".
        ''' </summary>
        Public Sub SetNextTag()
            CounterNextDepthCorrectionItem = CounterNextDepthCorrectionItem + 1
            TAG = "DEPTHCOR_" & CStr(CounterNextDepthCorrectionItem)
        End Sub


        ''' <summary>
        ''' Copies the fields and deep-copies Z and PPE, sized from Z. The target keeps its own TAG
        ''' unless OptCopyTag is True. A Nothing target is created first and returned through the
        ''' ByRef parameter.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As DepthCorrection, OptCopyTag As Boolean)
            On Error Resume Next

            If S2 Is Nothing Then S2 = New DepthCorrection(False)

            S2.Name = Name
            S2.MyDate = MyDate
            S2.UseDepth = UseDepth
            If OptCopyTag Then S2.Tag = Tag

            Dim n, i As Integer

            If Z Is Nothing Then
                n = -1
                S2.Z = Nothing
                S2.PPE = Nothing
            Else
                n = Z.GetUpperBound(0)
                ReDim S2.Z(n)
                ReDim S2.PPE(n)
                For i = 0 To n
                    S2.Z(i) = Z(i)
                    S2.PPE(i) = PPE(i)
                Next i
            End If
        End Sub


        ''' <summary>
        ''' Same append rule as TransposeCorrection.AddPoint, applied to Z and PPE.
        ''' </summary>
        Public Sub AddPoint()
            Dim n As Integer = -1
            If Z IsNot Nothing Then n = Z.GetUpperBound(0)
            n = n + 1
            ReDim Preserve Z(n)
            ReDim Preserve PPE(n)
            If n > 0 Then
                Z(n) = Z(n - 1) + 1
            End If
        End Sub

        ''' <summary>
        ''' A single point empties both arrays; otherwise index iPt is removed from each.
        ''' </summary>
        Public Overloads Sub DeletePoint(ByRef iPt As Integer)
            If Z Is Nothing Then Exit Sub
            Dim n As Integer = Z.GetUpperBound(0)
            If n = 0 Then
                Z = Nothing
                PPE = Nothing
            Else
                Array_RemoveItem(Z, iPt)
                Array_RemoveItem(PPE, iPt)

            End If

        End Sub

        ''' <summary>
        ''' Deletes all top-level DepthCorrection*.xml files in DIR, then writes each list item as
        ''' DepthCorrection{i}.xml with id i. The list position decides the file name, not the TAG.
        ''' </summary>
        Public Sub WriteAllXMLs(ByRef S As List(Of DepthCorrection), ByRef DIR As String)
            On Error Resume Next
            For Each f As String In My.Computer.FileSystem.GetFiles(DIR, FileIO.SearchOption.SearchTopLevelOnly, "DepthCorrection*.xml")
                My.Computer.FileSystem.DeleteFile(f)
            Next
            If S IsNot Nothing Then
                Dim fName As String
                For i = 0 To S.Count - 1
                    ' DIR must end with a separator, and item 0 is written as
                    ' "DepthCorrection0.xml". Files left from a longer list were deleted above.
                    fName = DIR & "DepthCorrection" & CStr(i) & ".xml"
                    S(i).SaveToXML(fName, CStr(i))
                Next i
            End If
        End Sub

        ''' <summary>
        ''' Standalone UTF-8 document around the element written by GenerateXML.
        ''' </summary>
        Public Sub SaveToXML(MyFile1 As String, iD As String)
            Dim F As New XmlTextWriter(MyFile1, System.Text.Encoding.UTF8)
            F.WriteStartDocument(True)
            GenerateXML(F, iD)
            F.WriteEndDocument()
            F.Close()
        End Sub

        Public Sub GenerateXML(ByRef w As XmlWriter, ByRef iD As String)

            Dim i, n As Integer

            w.WriteStartElement("DepthCorrection")
            w.WriteAttributeString("id", iD)

            'save general items
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            ' The date is stored as its OLE Automation number converted with CStr, not as a date
            ' string.
            w.WriteElementString("Date", CStr(MyDate.ToOADate))
            ' Written as "True" or "False".
            w.WriteElementString("UseDepth", CStr(UseDepth))

            'save POINT data items
            If Z Is Nothing Then
                n = -1
            Else
                n = Z.GetUpperBound(0)
            End If
            ' Upper bound again, not a count: -1 means no points.
            w.WriteElementString("Points", CStr(n))
            If n >= 0 Then
                For i = 0 To n
                    w.WriteStartElement("Point")
                    w.WriteAttributeString("id", CStr(i))
                    w.WriteElementString("Z", CStr(Z(i)))
                    w.WriteElementString("PPE", CStr(PPE(i)))
                    w.WriteEndElement()
                Next i
            End If

            w.WriteEndElement()

        End Sub

    End Class

#End Region
End Module
End Namespace
