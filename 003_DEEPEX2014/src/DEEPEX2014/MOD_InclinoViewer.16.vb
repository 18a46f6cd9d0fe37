' Configures and runs a user-defined reader for probe text files, and copies spiral-correction
' records. A sample data line is split on tab or comma to guess the column layout and give each
' column a type. Each data line is then cut at those column delimiters, and its values are mapped
' by column type into one node of a Reading: depth and elevation, plus A/B readings turned into
' displacements. Each probe's line items and columns are saved as one XML file in the user
' configuration folder and read back the same way. SpiralCorrection copies its metadata and Z/A/B
' arrays into another instance.
Option Strict Off
Option Explicit On

Imports DeepEx

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class ProbeCustomTextReader
        ''' <summary>
        ''' Describes one header line of the probe file: which file line it is, where its value
        ''' starts, and the optional start and end characters around the value. EndChar and
        ''' StartChar hold one character, which is saved to XML as its character code.
        ''' </summary>
        Public Structure ReadingLineClass
            Public Type As Integer
            Public Describe As String
            Public IsRequired As Boolean
            Public Use As Boolean
            Public MyColor As System.Drawing.Color
            Public IsDefined As Boolean
            Public LineInFile As Integer
            Public IndexStart As Integer
            Public EndChar As String
            Public UseStartChar As Boolean
            Public StartChar As String
        End Structure
        ''' <summary>
        ''' Returns the length from position n up to and including the end character, or -1 if that
        ''' character is not found after n. When the end character's code equals Type_Da_Min, either
        ''' CR or LF ends the value. For example, with n=10 and the end character at index 15, the
        ''' result is 6.
        ''' </summary>
        Public Function SelectedLineLength(ByRef s As String, ByRef n As Integer, ByRef L As ReadingLineClass) As Integer
            Dim i As Integer = Asc(L.EndChar)
            Dim c As String = Chr(i)
            Dim e As Integer
            If i = Type_Da_Min Then
                e = s.IndexOfAny(vbCrLf, n)
            Else
                e = s.IndexOf(c, n)
            End If
            SelectedLineLength = -1
            If e > n Then
                SelectedLineLength = e - n + 1
            End If
        End Function
        ''' <summary>
        ''' Describes one data column. Type decides how PlaceReadingNodeItemsFromLine uses the value
        ''' (0 depth, 1 elevation, 2 computed depth, 3 to 6 the four readings). DIVchar is the
        ''' character that ends the column.
        ''' </summary>
        Public Structure ReadingCol
            Public IsDefined As Boolean
            Public Type As Integer
            Public StartIndex As Integer
            Public DIVchar As String
            Public SampleText As String
        End Structure
        ''' <summary>
        ''' Guesses the columns from one sample line. The delimiter is a tab if the line has one,
        ''' otherwise a comma. If there is no tab and no comma after position 0, a message is shown
        ''' and the function returns False with c left Nothing.
        ''' </summary>
        Public Function DetectNumberColumnsFromLine(ByRef s As String, ByRef c() As ReadingCol, ByRef sampleText1() As String) As Boolean
            Dim ITM As Integer = -1
            Dim i As Integer, i1 As Integer, i2 As Integer
            Dim b1 As Integer, b2 As Integer
            'limit s up to crLF first
            c = Nothing
            Dim DIVchar As String = vbTab
            i2 = s.IndexOf(vbTab, 0)
            If i2 < 0 Then
                i2 = s.IndexOf(",", 0)
                If i2 > 0 Then
                    DIVchar = ","
                Else
                    MsgBox(lstr(414), 0, lstr(415))
                    Exit Function
                End If
            End If
            b1 = 0
            b2 = -1

            ' i2 marks the end of the last field. If the line has no CRLF, i2 is -1, so the text
            ' after the last delimiter is not taken as a field.
            i2 = s.IndexOf(vbCrLf)
            i = 0
            ' Collects fields up to each delimiter. An empty field (two delimiters side by side)
            ' has i1 equal to i, which stops the loop.
            Do
                i1 = s.IndexOf(DIVchar, i)
                If i1 > i Then
                    ITM += 1 ' array a partire da zero
                    ReDim Preserve sampleText1(ITM)
                    sampleText1(ITM) = s.Substring(i, i1 - i)
                    i = i1 + 1
                Else
                    Exit Do
                End If
            Loop
            If i < i2 Then
                ITM += 1
                ReDim Preserve sampleText1(ITM)
                sampleText1(ITM) = s.Substring(i, i2 - i)
            End If

            ' Gives each column the type 2+index, capped at 7, then forces column 0 to depth (type
            ' 0). The last column ends at CRLF instead of the delimiter. For example,
            ' "0.5<tab>12<tab>10<tab>-3<tab>-5" plus CRLF gives ITM=4 and types 0,3,4,5,6: depth,
            ' then the two A readings, then the two B readings. With a single field, c(0) ends up
            ' with type 2.
            If ITM >= 0 Then
                ReDim c(ITM)
                For i = 0 To ITM - 1
                    c(i).DIVchar = DIVchar
                    c(i).Type = Math.Min(2 + i, 7)
                    c(i).SampleText = sampleText1(i)
                Next
                c(0).Type = 0
                c(ITM).DIVchar = vbCrLf
                c(ITM).SampleText = sampleText1(ITM)
                c(ITM).Type = Math.Min(2 + ITM, 7)

                DetectNumberColumnsFromLine = True
                ' When this loop starts, i still holds ITM from the loop above, so the first
                ' Min(ITM,4)+1 columns are marked as defined.
                For i = 0 To Math.Min(i, 4)
                    c(i).IsDefined = True
                Next
            End If
        End Function
        ''' <summary>
        ''' Fills node iNode of R from one data line, using the column types in Cols. String fields
        ''' are assigned to Double with Option Strict Off, so number parsing follows the current
        ''' culture.
        ''' </summary>
        Public Sub PlaceReadingNodeItemsFromLine(ByRef R As Reading, ByRef iNode As Integer, ByRef Sline As String, ByRef MyI As Inclino)
            Dim ITM(Cols.GetUpperBound(0)) As String
            ' The divisor is the probe constant, taken from the reading when it sets one, then
            ' divided by 1000, or by 12 when UnitsDx is 3.
            Dim DivConst As Double = MyI.ProbeConstant
            If R.UseProbeConstant Then DivConst = R.ProbeConstant
            Dim DivUnit As Double = 1000
            If MySite.UnitsDx = 3 Then
                DivUnit = 12
            End If
            DivConst /= DivUnit

            ReadTextItemsFromLine(ITM, Sline)
            Dim Va As Double
            Dim Vb As Double
            Dim b1 As Double
            Dim b2 As Double
            For sw As Integer = 0 To Cols.GetUpperBound(0)

                Select Case Cols(sw).Type
                    Case 0 : R.Z(iNode) = ITM(sw) : R.EL(iNode) = MyI.Z_Point - R.Z(iNode)
                    ' Elevation columns work out depth relative to node 0's elevation, so node 0
                    ' must be filled before any other node.
                    Case 1 : R.EL(iNode) = ITM(sw) : R.Z(iNode) = R.EL(0) - R.EL(iNode)
                    Case 2 : R.Z(iNode) = MyI.DepthStp * iNode : R.EL(iNode) = MyI.Z_Point - R.Z(iNode)
                    Case 3 : Va = (ITM(sw))
                    Case 4 : Vb = ITM(sw)
                    Case 5 : b1 = ITM(sw)
                    Case 6 : b2 = (ITM(sw))
                End Select
            Next
            ' Displacement is half the difference of the opposite readings, divided by the scaled
            ' constant and multiplied by the depth step. For example, Va=1200, Vb=-1180 and
            ' constant 20000 in metric give DivConst 20, so 2380/20/2 = 59.5, times DepthStp 0.5 =
            ' 29.75. The sums, and the raw readings below, are kept unchanged.
            R.A0(iNode) = (Va - Vb) / DivConst / 2 * MyI.DepthStp
            R.B0(iNode) = (b1 - b2) / DivConst / 2 * MyI.DepthStp
            R.Va(iNode) = Va + Vb
            R.Vb(iNode) = b1 + b2
            R.a1(iNode) = Va
            R.a2(iNode) = Vb
            R.b1(iNode) = b1
            R.b2(iNode) = b2
        End Sub

        ''' <summary>
        ''' Cuts L into one item per column. Each item ends at the first of that column's DIVchar
        ''' characters, so the last column (DIVchar CRLF) ends at CR or LF. Every delimiter must be
        ''' present: if one is missing, i2 is -1 and Substring throws. ITM is only allocated when
        ''' the caller passes Nothing.
        ''' </summary>
        Public Sub ReadTextItemsFromLine(ByRef ITM() As String, ByRef L As String)
            Dim j As Integer
            Dim i1 As Integer = Cols.GetUpperBound(0)
            Dim i2 As Integer
            If ITM Is Nothing Then ReDim ITM(i1)

            Dim i0 As Integer
            For j = 0 To i1
                i2 = L.IndexOfAny(Cols(j).DIVchar, i0)
                ITM(j) = L.Substring(i0, i2 - i0)
                i0 = i2 + 1
            Next
        End Sub

        Public Sub SaveAllProbes(ByRef P() As ProbeCustomTextReader, ByRef MyPrefs As Prefs)
            On Error Resume Next
            Dim s As String
            Dim MyDIR As String = MyPrefs.BasePath + "_UserProbeConfigurations\"
            ' Every file in the folder is deleted before writing, even when P is Nothing, so
            ' afterwards the folder holds only the probes passed in. Errors while deleting are
            ' swallowed; errors while writing a probe file reach the caller.
            Dim MyFiles() As String = IO.Directory.GetFiles(MyDIR)
            For Each s In MyFiles
                My.Computer.FileSystem.DeleteFile(s)
            Next
            If P Is Nothing Then Exit Sub
            On Error GoTo 0
            For i As Integer = 0 To P.GetUpperBound(0)
                ' Each file is named after its probe, so two probes with the same name write to
                ' the same file and only the last one remains.
                s = MyDIR + P(i).ProbeName + ".xml"

                P(i).GenerateSingleProbeToXML(s, P(i).ProbeName)

            Next
        End Sub
        ''' <summary>
        ''' Deletes any existing file first and ignores a failure to delete, then writes the probe
        ''' as a standalone UTF-8 XML document. The writer is closed only when writing succeeds.
        ''' </summary>
        Public Sub GenerateSingleProbeToXML(ByRef MyFile1 As String, ByRef MyID As String)
            Try
                My.Computer.FileSystem.DeleteFile(MyFile1)
            Catch ex As Exception

            End Try


            Dim x As New System.Xml.XmlTextWriter(MyFile1, System.Text.Encoding.UTF8)
            x.WriteStartDocument(True)
            WriteSingleProbeToXML(x, MyID)
            x.WriteEndDocument()
            x.Close()
        End Sub
        ''' <summary>
        ''' Writes the list sizes as upper bounds, with -1 meaning none, before the lists
        ''' themselves. ReadSingleProbeXML sizes its arrays from these elements before filling them,
        ''' so this order must be kept. Booleans and numbers are written through implicit string
        ''' conversion.
        ''' </summary>
        Public Sub WriteSingleProbeToXML(ByRef x As System.Xml.XmlWriter, ByRef MyID As String)
            x.WriteStartElement("Probe")
            x.WriteAttributeString("id", MyID)
            x.WriteElementString("ProbeName", ProbeName)
            x.WriteElementString("DIV", DIV)
            x.WriteElementString("LinesInSettings", LinesInSettings)
            x.WriteElementString("LineStartTable", LineStartTable)
            x.WriteElementString("MyDateFormat", MyDateFormat)
            x.WriteElementString("MyRelativeFileName", MyRelativeFileName)
            x.WriteElementString("ReadBottomToTop", IsReadingBottomTop)
            Dim HowManyIt As Integer = -1
            If LineItems Is Nothing Then
            Else
                HowManyIt = LineItems.GetUpperBound(0)
            End If
            x.WriteElementString("LineItemsNo", HowManyIt)
            Dim HowManyCo As Integer = -1
            If Cols Is Nothing Then
            Else
                HowManyCo = Cols.GetUpperBound(0)
            End If
            x.WriteElementString("ColumnsNo", HowManyCo)
            If HowManyIt >= 0 Then
                x.WriteStartElement("MyLineItems")
                x.WriteAttributeString("id", "ALL")
                For i As Integer = 0 To HowManyIt
                    WriteLineItemToXML(x, i, LineItems(i))
                Next
                x.WriteEndElement()
            End If
            If HowManyCo >= 0 Then
                x.WriteStartElement("MyColumns")
                x.WriteAttributeString("id", "ALL")
                For i As Integer = 0 To HowManyCo
                    WriteColItemToXML(x, i, Cols(i))
                Next
                x.WriteEndElement()
            End If
            x.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Colors are stored as ARGB integers. EndChar and StartChar are stored as character codes,
        ''' with -1 when they are Nothing.
        ''' </summary>
        Public Sub WriteLineItemToXML(ByRef x As System.Xml.XmlWriter, ByRef MyID As String, ByRef L As ReadingLineClass)
            x.WriteStartElement("LineItem")
            x.WriteAttributeString("id", MyID)
            x.WriteElementString("Type", L.Type)
            x.WriteElementString("Describe", L.Describe)
            x.WriteElementString("IsRequired", L.IsRequired)
            x.WriteElementString("Use", L.Use)
            x.WriteElementString("MyColor", L.MyColor.ToArgb.ToString)
            x.WriteElementString("IsDefined", L.IsDefined)
            x.WriteElementString("LineInFile", L.LineInFile)
            x.WriteElementString("IndexStart", L.IndexStart)
            Dim i As Integer
            If L.EndChar Is Nothing Then
                i = -1
            Else
                i = Asc(L.EndChar)
            End If
            x.WriteElementString("EndChar", i)
            x.WriteElementString("UseStartChar", L.UseStartChar)
            Dim j As Integer
            If L.StartChar Is Nothing Then
                j = -1
            Else
                j = Asc(L.StartChar)
            End If

            x.WriteElementString("StartChar", j)
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' DIVchar is stored as a character code, with -1 when it is Nothing.
        ''' </summary>
        Public Sub WriteColItemToXML(ByRef x As System.Xml.XmlWriter, ByRef MyID As String, ByRef L As ReadingCol)
            x.WriteStartElement("ColumnItem")
            x.WriteAttributeString("id", MyID)
            x.WriteElementString("IsDefined", L.IsDefined)
            x.WriteElementString("Type", L.Type)
            x.WriteElementString("StartIndex", L.StartIndex)
            Dim i As Integer = -1
            If L.DIVchar Is Nothing Then
            Else
                i = Asc(L.DIVchar)
            End If
            x.WriteElementString("DIVchar", i)
            x.WriteElementString("SampleText", L.SampleText)
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Loads one probe from every file in MyDIR, in the order the files are listed, into
        ''' MyProbes; P itself is not assigned. Errors are skipped under On Error Resume Next, so a
        ''' file that fails to parse still leaves an entry in the list.
        ''' </summary>
        Public Sub ReadProbesFromDIR(ByRef MyDIR As String, ByRef P() As ProbeCustomTextReader)
            On Error Resume Next
            Dim i As Integer
            Dim MyFiles() As String = IO.Directory.GetFiles(MyDIR)
            If MyFiles Is Nothing Then Exit Sub
            If MyFiles(0) Is Nothing Then
                i = i
                MyProbes = Nothing
            Else
                ReDim MyProbes(MyFiles.GetUpperBound(0))
                For i = 0 To MyFiles.GetUpperBound(0)
                    MyProbes(i) = New ProbeCustomTextReader(True)
                    MyProbes(i).ReadSingleProbeXML(MyFiles(i))
                Next


            End If

        End Sub
        ''' <summary>
        ''' Clears LineItems, Cols and the bottom-to-top flag first, so elements missing from the
        ''' file leave them empty or False rather than keeping older values. Items are placed by
        ''' their order in the file, not by their id attributes.
        ''' </summary>
        Public Sub ReadSingleProbeXML(ByRef fname As String)


            Dim xy As System.Xml.XmlNodeList = MOD_XML.ReturnXmlNodeList(fname, "/Probe")
            Dim ch As System.Xml.XmlNodeList
            Dim x As System.Xml.XmlNode
            Dim z As System.Xml.XmlNode
            Dim it As Integer = -1
            Dim co As Integer = -1
            LineItems = Nothing
            Cols = Nothing
            IsReadingBottomTop = False

            For Each z In xy
                ch = z.ChildNodes
                For Each x In ch
                    Select Case x.LocalName
                        Case "ProbeName" : ProbeName = x.InnerText
                        Case "ReadBottomToTop" : IsReadingBottomTop = CBool(x.InnerText)
                        Case "DIV" : DIV = x.InnerText
                        Case "LinesInSettings" : LinesInSettings = x.InnerText
                        Case "LineStartTable" : LineStartTable = x.InnerText
                        Case "MyDateFormat" : MyDateFormat = x.InnerText
                        Case "MyRelativeFileName" : MyRelativeFileName = x.InnerText
                        ' The stored value is an upper bound, so a value of 3 gives four slots and
                        ' -1 gives an empty array.
                        Case "LineItemsNo"
                            it = x.InnerText
                            ReDim LineItems(it)
                        Case "ColumnsNo"
                            co = x.InnerText
                            ReDim Cols(co)
                        Case "MyLineItems"
                            Dim MyProperties As System.Xml.XmlNodeList = x.ChildNodes
                            Dim w As Integer = -1
                            For Each child1 As System.Xml.XmlNode In MyProperties
                                w += 1
                                ReadLineItemToXML(child1, LineItems(w))

                            Next

                        Case "MyColumns"
                            Dim MyProperties As System.Xml.XmlNodeList = x.ChildNodes
                            Dim w As Integer = -1
                            For Each child1 As System.Xml.XmlNode In MyProperties
                                w += 1
                                ReadColumnItemToXML(child1, Cols(w))
                            Next
                    End Select
                Next
            Next

        End Sub
        ''' <summary>
        ''' Reads only the child elements it knows and ignores any others. A character code below
        ''' zero leaves EndChar or StartChar as it was.
        ''' </summary>
        Public Sub ReadLineItemToXML(ByRef x1 As System.Xml.XmlNode, ByRef L As ReadingLineClass)
            Dim CH1 As System.Xml.XmlNodeList = x1.ChildNodes
            Dim Y1 As System.Xml.XmlNode
            For Each Y1 In CH1
                Select Case Y1.LocalName
                    Case "Type" : L.Type = Y1.InnerText
                    Case "Describe" : L.Describe = Y1.InnerText
                    Case "IsRequired" : L.IsRequired = Y1.InnerText
                    Case "Use" : L.Use = Y1.InnerText
                    Case "MyColor"
                        Dim i As Integer = Y1.InnerText
                        L.MyColor = System.Drawing.Color.FromArgb(i)
                    Case "IsDefined" : L.IsDefined = Y1.InnerText
                    Case "LineInFile" : L.LineInFile = Y1.InnerText
                    Case "IndexStart" : L.IndexStart = Y1.InnerText
                    Case "EndChar"
                        Dim i As Integer = Y1.InnerText
                        If Not i < 0 Then L.EndChar = Chr(i)
                    Case "UseStartChar" : L.UseStartChar = Y1.InnerText
                    Case "StartChar"
                        Dim i As Integer = Y1.InnerText
                        If Not i < 0 Then L.StartChar = Chr(i)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Unlike line items, the column delimiter code is converted with Chr without checking for
        ''' the -1 sentinel.
        ''' </summary>
        Public Sub ReadColumnItemToXML(ByRef x1 As System.Xml.XmlNode, ByRef L As ReadingCol)
            Dim CH1 As System.Xml.XmlNodeList = x1.ChildNodes
            Dim Y1 As System.Xml.XmlNode
            For Each Y1 In CH1
                Select Case Y1.LocalName

                    Case "Type" : L.Type = Y1.InnerText
                    Case "IsDefined" : L.IsDefined = Y1.InnerText
                    Case "StartIndex" : L.StartIndex = Y1.InnerText
                    Case "DIVchar"
                        Dim i As Integer = Y1.InnerText
                        L.DIVchar = Chr(i)
                    Case "SampleText" : L.SampleText = Y1.InnerText
                End Select
            Next
        End Sub

    End Class

    Partial Public Class SpiralCorrection
        Public Name As String
        ''' <summary>
        ''' Z, A and B are parallel arrays that share the same index; CopyTo sizes all three from
        ''' Z's upper bound.
        ''' </summary>
        Public Z() As Double
        Public A() As Double
        Public B() As Double
        Public Fname As String
        Public Probe As String
        Public ReadBy As String
        Public MyDate As Date
        Public IsRelative As Boolean
        ''' <summary>
        ''' Creates S2 when it is Nothing and copies the metadata. S2 then receives its own arrays
        ''' sized to Z, and the values are copied element by element. Under On Error Resume Next, an
        ''' A or B shorter than Z leaves the remaining slots of S2 at zero instead of raising an
        ''' error. A Nothing Z clears all three arrays in S2.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As SpiralCorrection)
            Dim i As Integer
            Dim j As Integer
            On Error Resume Next
            If S2 Is Nothing Then S2 = New MOD_InclinoViewer.SpiralCorrection
            S2.Name = Name
            S2.Fname = Fname
            S2.Probe = Probe
            S2.MyDate = MyDate
            S2.ReadBy = ReadBy
            S2.IsRelative = IsRelative

            If Z Is Nothing Then
                j = -1
                S2.Z = Nothing
                S2.A = Nothing
                S2.B = Nothing
            Else
                j = Z.GetUpperBound(0)
                ReDim Preserve S2.Z(j)
                ReDim Preserve S2.A(j)
                ReDim Preserve S2.B(j)
                For i = 0 To j
                    S2.Z(i) = Z(i)
                    S2.A(i) = A(i)
                    S2.B(i) = B(i)
                Next
            End If
        End Sub

    End Class


End Module
End Namespace
