' Models geological units as depth intervals, each with descriptive text, lithology, integer class
' codes, a hatch tag, fore and back colours, and a list of GeoNote depth annotations. Units and
' notes write themselves to XML elements and read them back from a node's children; the unit hands
' each nested GeoNote element to the note's own reader and writer. CopyTo and ModifyUnits also
' cascade from a unit to its notes. Module-level fields hold the selected hatch pattern and a
' shared HatchPatternStorage, which InitializeHatchPatterns fills from the .pat files in the hatch
' pattern folder.
Imports DEEPEX2014.calnotoCad

Namespace DEEPEX2014
Public Module MOD_GeologicalUnit
    ''' <summary>
    ''' Module-wide state: the pattern currently picked, and the store that InitializeHatchPatterns
    ''' loads.
    ''' </summary>
    Public selectedPattern As sDxfHatchPattern
    Public HatchPatternStorage As New HatchPatternStorage

    Public Class GeologicalUnit

        Public StartDepth As Double
        ''' <summary>
        ''' -1 is the default until an end depth is set. ModifyUnits scales only non-negative
        ''' values, so a negative value stays as it is.
        ''' </summary>
        Public EndDepth As Double = -1
        ''' <summary>
        ''' -1 until a database id is assigned. CopyTo leaves the copy at -1 unless ids are copied.
        ''' </summary>
        Public DataBaseID As Integer = -1
        Public Header As String
        Public Description As String

        Public GeoNotes As New List(Of GeoNote)
        Public UnitVerticalDescription As String
        Public Lithology As String
        ''' <summary>
        ''' Each code is written as its own ClassType element and read back by appending, so order
        ''' and duplicates are kept.
        ''' </summary>
        Public ClassType As New List(Of Integer)
        ''' <summary>
        ''' Written only when set, and read back as text. After a round trip or a CopyTo, the tag
        ''' therefore holds a String, whatever object it held before.
        ''' </summary>
        Public MaterialHatchTag As Object
        Public ForeColor As Color = Color.Black
        Public BackColor As Color = Color.Empty

        ''' <summary>
        ''' Writes one GeologicalUnit element carrying the caller's ID attribute. Numbers go out
        ''' through implicit conversion to text, and colours go out as their signed ARGB integers.
        ''' Each note is nested with its 0-based position as its ID.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("GeologicalUnit")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("StartDepth", StartDepth)
            w.WriteElementString("EndDepth", EndDepth)
            w.WriteElementString("Header", Header)

            w.WriteElementString("Description", Description)

            w.WriteElementString("UnitVerticalDescription", UnitVerticalDescription)
            w.WriteElementString("Lithology", Lithology)
            w.WriteElementString("DataBaseID", DataBaseID)
            w.WriteElementString("MaterialForeColor", ForeColor.ToArgb)
            w.WriteElementString("MaterialBackColor", BackColor.ToArgb)
            If MaterialHatchTag IsNot Nothing Then
                w.WriteElementString("MaterialGraphicTag", MaterialHatchTag)
            End If
            For Each s In ClassType
                w.WriteElementString("ClassType", s)
            Next

            Dim counter As Integer = -1
            For Each g In GeoNotes
                counter += 1
                g.WriteToXML(w, counter)
            Next

            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Takes the child nodes of a GeologicalUnit element. Only the two lists are cleared first,
        ''' so reading into a used instance replaces the class codes and notes but keeps any scalar
        ''' field whose element is absent. Unknown element names are ignored. Numeric text that
        ''' cannot be converted makes the implicit conversion throw.
        ''' </summary>
        Public Sub ReadXML(ByRef w As System.Xml.XmlNodeList)
            Me.ClassType.Clear()
            Me.GeoNotes.Clear()
            For Each x As System.Xml.XmlNode In w
                Select Case x.LocalName
                    Case "StartDepth"
                        StartDepth = x.InnerText
                    Case "EndDepth"
                        EndDepth = x.InnerText
                    Case "Header"
                        Header = x.InnerText
                    Case "Description"
                        Description = x.InnerText
                    Case "UnitVerticalDescription"
                        UnitVerticalDescription = x.InnerText
                    Case "Lithology"
                        Lithology = x.InnerText
                    Case "DataBaseID"
                        DataBaseID = x.InnerText
                    Case "MaterialGraphicTag"
                        MaterialHatchTag = x.InnerText
                    Case "MaterialForeColor"
                        ' The stored ARGB integer restores the colour together with its alpha.
                        Dim ColorAr As Integer = x.InnerText
                        Me.ForeColor = Color.FromArgb(ColorAr)
                    Case "MaterialBackColor"
                        Dim ColorAr As Integer = x.InnerText
                        Me.BackColor = Color.FromArgb(ColorAr)
                    Case "ClassType"
                        Dim y As Integer = x.InnerText
                        Me.ClassType.Add(y)
                    Case "GeoNote"
                        ' Each GeoNote element is parsed from its own children and appended in
                        ' document order.
                        Dim g As New MOD_GeologicalUnit.GeoNote
                        g.ReadXML(x.ChildNodes)
                        Me.GeoNotes.Add(g)

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Assigns a brand-new unit to the caller's variable, so whatever g referred to before is
        ''' not modified. Lists are filled element by element and every note is cloned, so the copy
        ''' shares no list with this unit. Database ids of the unit and its notes are carried over
        ''' only when CopyDBids is True; otherwise they stay -1.
        ''' </summary>
        Sub CopyTo(ByRef g As MOD_GeologicalUnit.GeologicalUnit, ByRef CopyDBids As Boolean)
            g = New GeologicalUnit
            g.Description = Description
            g.EndDepth = EndDepth
            g.Header = Header
            g.Lithology = Lithology
            g.StartDepth = StartDepth
            g.UnitVerticalDescription = UnitVerticalDescription
            g.ClassType.AddRange(ClassType)
            g.ForeColor = ForeColor
            g.BackColor = BackColor
            If Me.MaterialHatchTag IsNot Nothing Then
                g.MaterialHatchTag = Me.MaterialHatchTag.ToString
            End If
            If CopyDBids Then
                g.DataBaseID = Me.DataBaseID
            End If
            For Each GN In GeoNotes
                g.GeoNotes.Add(GN.Clone(CopyDBids))
            Next

        End Sub
        ''' <summary>
        ''' Returns the positions of l ordered by ascending StartDepth, without reordering l itself.
        ''' A parallel list of depths is exchange-sorted: each position i is compared with every
        ''' later j, and both lists are swapped together so each depth stays paired with its
        ''' original index. Example: start depths 5, 2, 8 give 1, 0, 2. Empty or single-item lists
        ''' return their positions unchanged.
        ''' </summary>
        Public Shared Function ReturnSortedItemIndexes(ByRef l As List(Of GeologicalUnit)) As List(Of Integer)

            Dim indexes As New List(Of Integer)
            Dim StartDepths As New List(Of Double)
            For i As Integer = 0 To l.Count - 1
                indexes.Add(i)
                StartDepths.Add(l(i).StartDepth)
            Next

            If indexes.Count > 1 Then '' RIGHT BUBBLE
                For i As Integer = 0 To indexes.Count - 2
                    For j As Integer = i + 1 To indexes.Count - 1
                        If StartDepths(i) > StartDepths(j) Then
                            SwapValues(StartDepths(i), StartDepths(j))
                            SwapValues(indexes(i), indexes(j))
                        End If
                    Next
                Next
            End If
            Return indexes

        End Function
        ''' <summary>
        ''' Lists the notes' database ids in note order, including -1 for notes that have none.
        ''' </summary>
        Public Function ReturnListOfDBgeonoteIndexes() As List(Of Integer)
            Dim l As New List(Of Integer)
            For Each g In GeoNotes
                l.Add(g.DataBaseID)
            Next
            Return l
        End Function
        ''' <summary>
        ''' Returns the position of the first note whose DataBaseID equals DBid. Returns -1 when
        ''' there are no notes or none matches.
        ''' </summary>
        Public Function ReturnGeonoteIndexFromDBindex(ByRef DBid As Integer) As Integer
            If GeoNotes.Count = 0 Then
                Return -1
            Else
                For i As Integer = 0 To GeoNotes.Count - 1
                    If GeoNotes(i).DataBaseID = DBid Then
                        Return i
                    End If
                Next
                Return -1
            End If
        End Function
        ''' <summary>
        ''' Multiplies StartDepth, a non-negative EndDepth and every note depth by the length factor
        ''' u.rL, rounding each result when DoRound is set.
        ''' </summary>
        Sub ModifyUnits(ByRef u As ModMain.UnitConversion,
                        ByRef DoRound As Boolean)
            StartDepth *= u.rL
            If EndDepth >= 0 Then
                EndDepth *= u.rL
                If DoRound Then

                    EndDepth = Math.Round(EndDepth, u.rL)
                End If
            End If

            If DoRound Then

                StartDepth = Math.Round(StartDepth, u.rL)
            End If

            For Each Gn In GeoNotes
                Gn.ModifyUnits(u, DoRound)
            Next

        End Sub

        ''' <summary>
        ''' The path is built by plain concatenation, so ParentDirectory must already end with a
        ''' separator.
        ''' </summary>
        Public Shared Function GetHatchDirectory() As String
            Return ParentDirectory & "TXTdata\HatchPatterns"
        End Function

        ''' <summary>
        ''' Loads the patterns of that folder into the module-wide HatchPatternStorage and echoes
        ''' the text returned by ImportFromDir to the console.
        ''' </summary>
        Public Shared Sub InitializeHatchPatterns()


            Dim HPDIR As String = GetHatchDirectory()
            Dim s As String = HatchPatternStorage.ImportFromDir(HPDIR, True)

            Console.Write(s)


        End Sub


        ''' <summary>
        ''' Builds the same folder path as GetHatchDirectory and lists its .pat files.
        ''' DirectoryInfo.GetFiles throws if the folder does not exist.
        ''' </summary>
        Public Shared Function ListOfHatchPatternFiles() As List(Of IO.FileInfo)
            Dim HPDIR As String = ParentDirectory & "TXTdata\HatchPatterns"
            Dim DIR As New IO.DirectoryInfo(HPDIR)
            Return ListOfHatchPatternFiles(DIR)
        End Function
        Public Shared Function ListOfHatchPatternFiles(ByRef DIR As IO.DirectoryInfo) As List(Of IO.FileInfo)
            Dim l As New List(Of IO.FileInfo)
            l.AddRange(DIR.GetFiles("*.pat"))

            Return l
        End Function

    End Class

    ''' <summary>
    ''' A single text note at a depth, held in a GeologicalUnit's GeoNotes list.
    ''' </summary>
    Public Class GeoNote
        Public Depth As Double
        Public Note As String
        Public DataBaseID As Integer = -1
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)

            w.WriteStartElement("GeoNote")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Depth", Depth)
            w.WriteElementString("Note", Note)
            w.WriteElementString("DataBaseID", DataBaseID)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Unlike the unit reader, this resets nothing first, so fields missing from the XML keep
        ''' their current values. Depth and DataBaseID rely on implicit numeric conversion of the
        ''' text.
        ''' </summary>
        Public Sub ReadXML(ByRef w As System.Xml.XmlNodeList)

            For Each x As System.Xml.XmlNode In w
                Select Case x.LocalName
                    Case "Depth"
                        Depth = x.InnerText
                    Case "Note"
                        Note = x.InnerText
                    Case "DataBaseID"
                        DataBaseID = x.InnerText


                End Select
            Next

        End Sub
        ''' <summary>
        ''' Returns a new note with the same depth and text. The database id is copied only when
        ''' CopyDBID is True; otherwise the clone keeps -1.
        ''' </summary>
        Function Clone(ByVal CopyDBID As Boolean) As GeoNote
            Clone = New GeoNote
            Clone.Depth = Me.Depth
            Clone.Note = Me.Note
            If CopyDBID Then
                Clone.DataBaseID = Me.DataBaseID
            End If
        End Function
        ''' <summary>
        ''' Scales the depth by u.rL, rounding when DoRound is set. The owning unit's ModifyUnits
        ''' calls this for each of its notes.
        ''' </summary>
        Sub ModifyUnits(ByRef u As ModMain.UnitConversion,
                        ByRef DoRound As Boolean)
            Depth *= u.rL

            If DoRound Then
                Depth = Math.Round(Depth, u.rL)
            End If

        End Sub
    End Class

End Module
End Namespace
