' Records batch-test progress and compares per-design-section results between batch XML files.
' BatchTestResult holds a task-by-file completion grid, which GenerateArrayText turns into Yes/No
' text for a DataGridView. CreateXMLNodeDS writes one Project element per call, and
' RetrieveXMLreaderDS reads Project elements back into one BatchXMLresult per file, with arrays
' indexed by DS_ID. PassBatchXMLresult then pairs two such results section by section into
' BatchXMLcompareResult rows. Their PopulateDataGrid shows the two files' values side by side,
' colouring agreeing cells green and differing ones red.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_BatchTesting
    Public BatchIsRunningB As Boolean
    Public Class BatchTestResult
        Public MyFolderToBatch As String
        Public FileName() As String ' name of each file
        Public Tasks() As String ' description of tasks
        ''' <summary>
        ''' Indexed (task, file) as sized by ResetFromArrayFiles; a freshly ReDimmed grid is all
        ''' False, so every cell reads No until something sets it.
        ''' </summary>
        Public CompletedB(,) As Boolean ' true is completed
        Public Sub New(nB As Integer) ' recieves pointer number of batch files to prepare

        End Sub
        ''' <summary>
        ''' Replaces Tasks with an element-by-element copy of TaskList of the same length, so later
        ''' reassignment of TaskList's elements does not reach Tasks.
        ''' </summary>
        Public Sub ResetTasks(ByRef TaskList() As String)
            Dim Tsi, Tei As Integer
            ' entering task index and exiting task index
            Tei = TaskList.GetUpperBound(0)
            ReDim Tasks(Tei)
            For Tsi = 0 To Tei
                Tasks(Tsi) = TaskList(Tsi)
            Next
        End Sub
        ''' <summary>
        ''' Task names are copied into this instance's Tasks, while the file names and the
        ''' completion grid go to B. Callers that pass Me as B get both in one object, which
        ''' PopulateDataGrid needs because it reads Tasks and CompletedB from the same instance.
        ''' </summary>
        Public Sub ResetFromArrayFiles(ByRef aryFI() As IO.FileInfo, ByRef B As BatchTestResult, ByRef TaskList() As String)
            Dim E As IO.FileInfo
            Dim i0 As Integer
            Dim TaskIndexEnds As Integer
            Dim FileIndexEnds As Integer, FileIndex As Integer

            ' reset tasks arrays
            ResetTasks(TaskList)

            ' determine number of files
            i0 = -1
            ' Counting by enumeration leaves i0 as the last index rather than the count, e.g. 3
            ' files give 2.
            For Each E In aryFI
                i0 += 1
            Next
            FileIndexEnds = i0

            ' determine number of tasks
            TaskIndexEnds = TaskList.GetUpperBound(0)

            ' ReDim without Preserve, so every earlier completion flag in B is discarded here,
            ' whatever B held before.
            ReDim B.CompletedB(TaskIndexEnds, FileIndexEnds)
            ReDim B.FileName(FileIndexEnds)

            ' populate file names
            FileIndex = -1
            For Each E In aryFI
                FileIndex += 1
                B.FileName(FileIndex) = E.Name
            Next
        End Sub
        ''' <summary>
        ''' Builds one grid row per file: column 0 is the file name and column k+1 shows task k as
        ''' Yes or No. The column headers come from Tasks while the cell text comes from CompletedB,
        ''' so both must describe the same tasks.
        ''' </summary>
        Public Sub PopulateDataGrid(ByRef D As DataGridView)
            Dim i, j As Integer
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            Dim TaskIndexEnds, FileIndexEnds As Integer
            GenerateArrayText(S, Me)

            ' S's first bound is tasks + 1, so despite its name this holds the last grid column
            ' index, not a file count.
            FileIndexEnds = S.GetUpperBound(0)
            D.Columns.Add("COL_0", "Filename")
            TaskIndexEnds = Tasks.GetUpperBound(0)
            For j = 0 To TaskIndexEnds
                D.Columns.Add("COL" & CStr(j), Tasks(j))
            Next
            ' Reused for S's second bound, the last file index; e.g. 2 tasks and 3 files give
            ' S(2,2), three columns (Filename plus two tasks) and three rows.
            TaskIndexEnds = S.GetUpperBound(1)
            ' All rows are added at once before filling, because D.Item(j, i) addresses column j
            ' of row i and needs that row to exist.
            D.Rows.Add(TaskIndexEnds + 1)
            For i = 0 To TaskIndexEnds
                For j = 0 To FileIndexEnds
                    D.Item(j, i).Value = S(j, i)
                    ' Colouring matches the text case-insensitively, so a file-name cell that
                    ' reads yes or no is coloured too.
                    If S(j, i).ToUpper = "YES" Then
                        D.Rows(i).Cells(j).Style.BackColor = Color.LightGreen
                    End If
                    If S(j, i).ToUpper() = "NO" Then
                        D.Rows(i).Cells(j).Style.BackColor = Color.Red
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' S(i+1, j) mirrors CompletedB(i, j), the extra leading slot holding the file name. Sizes
        ''' come from CompletedB, not Tasks, and FileName must hold at least as many entries as
        ''' CompletedB has files.
        ''' </summary>
        Public Sub GenerateArrayText(ByRef S(,) As String, ByRef B As BatchTestResult)
            ' this generate a n x m array of text 
            ' [0,j] = first row is the file name
            '[j0,0] = column first column is the task name
            ' body of the array is the text of the completed
            Dim i, j As Integer
            Dim MaxT, MaxF As Integer
            MaxF = B.CompletedB.GetUpperBound(1)
            MaxT = B.CompletedB.GetUpperBound(0)
            ReDim S(MaxT + 1, MaxF)
            For j = 0 To MaxF
                S(0, j) = B.FileName(j)
                For i = 0 To MaxT
                    If B.CompletedB(i, j) Then
                        S(i + 1, j) = "Yes"
                    Else
                        S(i + 1, j) = "No"
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Only two fixed file names inside the chosen folder are compared, and the work is handed
        ''' to ScratchWriter.CompareBatchFiles with the folder as third argument.
        ''' </summary>
        Public Sub CompareBatchFiles()
            ' this compares two batch files

            Dim PP As New MOD_ScratchWriter.ScratchWriter
            Dim FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
            With FolderBrowserDialog1
                .RootFolder = Environment.SpecialFolder.MyDocuments
                .Description = "Select the folder where .BATCH files are stored for comparison"
                ' The dialog opens at My Documents; any exception raised while comparing is caught
                ' and ignored, so a failed comparison shows no message.
                Dim D As DialogResult = FolderBrowserDialog1.ShowDialog()
                Try
                    If D = DialogResult.OK Then
                        Dim MyFolder As String = .SelectedPath ' show the path to be current directory
                        Dim f1, f2 As String
                        f1 = MyFolder & "\batchinitial.BATCH"
                        f2 = MyFolder & "\batchtest.BATCH"
                        PP.CompareBatchFiles(f1, f2, MyFolder)
                    Else
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
            End With
        End Sub
        Private Sub Button1_Click(sender As Object, e As EventArgs)
            ' Relative path: batch.xml is created in the process's current working directory,
            ' written as UTF-8 with two-space indentation.
            Dim writer As XmlTextWriter = New XmlTextWriter("batch.xml", System.Text.Encoding.UTF8)
            writer.WriteStartDocument(True)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 2
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Close()
        End Sub
        ''' <summary>
        ''' Appends one Project element (File_name attribute, UNITS, section count, then one
        ''' Design_Section per entry of DS) to a writer the caller has already opened, and closes
        ''' that element before returning.
        ''' </summary>
        Public Sub CreateXMLNodeDS(ByRef writer As XmlTextWriter, ByRef DS() As DesignSection, ByRef fname As String)
            Dim Dstr(,) As String
            Dim ND, i As Integer
            writer.WriteStartElement("Project")
            writer.WriteAttributeString("File_name", fname)
            ' Units come from the first design section only, so DS must hold at least one entry;
            ' the three unit parts are joined with single spaces.
            writer.WriteElementString("UNITS", DS(0).ProjectInfo.UnitD & " " & DS(0).ProjectInfo.UnitL & " " & DS(0).ProjectInfo.UnitF)
            ' Stores the upper bound, not the count: 4 sections write 3. RetrieveXMLreaderDS
            ' passes this straight to ResetNDS, which ReDims to that bound and so restores 4
            ' slots.
            writer.WriteElementString("No_Design_Sections", CStr(DS.GetUpperBound(0)))
            ' The summary table is built from the current 3D project's DesignSections, not from
            ' DS, yet it is read at the same index i as DS. Dstr rows 2, 4 and 13 supply the three
            ' maxima.
            CreateSummaryTableAllDesignSectionsExtendedView(MOD_3D_Project.Project3D.DesignSections, Dstr, True, MOD_3D_Project.Project3D)
            ND = DS.GetUpperBound(0)
            For i = 0 To ND
                writer.WriteStartElement("Design_Section")
                writer.WriteElementString("DS_ID", CStr(i))
                writer.WriteElementString("Name", DS(i).Name)
                writer.WriteElementString("Is_Calculated", DS(i).IsCalculated.ToString)
                ' An empty summary cell is written as a single space instead.
                If Dstr(2, i) = "" Then
                    Dstr(2, i) = " "
                End If
                writer.WriteElementString("Max_displacement", Dstr(2, i))
                If Dstr(4, i) = "" Then
                    Dstr(4, i) = " "
                End If
                writer.WriteElementString("Max_moment", Dstr(4, i))
                If Dstr(13, i) = "" Then
                    Dstr(13, i) = " "
                End If
                writer.WriteElementString("Max_Support", Dstr(13, i))
                writer.WriteEndElement() ' Close out the element
            Next i
            writer.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Loads the file and reads each matched Project's file name and first two child texts into
        ''' locals. A load failure is shown in a message box, while errors on an individual node are
        ''' ignored.
        ''' </summary>
        Public Sub RetrieveXMLbatcth(ByRef fBatch As String)
            Dim BatchXM As New XmlDocument
            Dim Fname As String
            Try
                BatchXM.Load(fBatch)
            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            Dim XnodeList As XmlNodeList
            ' SelectNodes with a relative path on the document matches only a root element named
            ' Project, whereas GetElementsByTagName in RetrieveXMLreaderDS finds Project elements
            ' at any depth.
            XnodeList = BatchXM.SelectNodes("Project")
            For Each xNode As XmlNode In XnodeList
                Try


                    Fname = xNode.Attributes.GetNamedItem("File_name").Value


                    Dim value1 As Object = xNode.ChildNodes.Item(0).InnerText 'get first node
                    Dim value2 As Object = xNode.ChildNodes.Item(1).InnerText 'get second node
                Catch ex As Exception
                End Try
            Next
        End Sub
        Public Sub RetrieveXMLnodeDS(ByRef XM As XmlDocument, ByRef B As BatchTestResult)
        End Sub
        Public Sub RetrieveXMLreaderDS(ByVal fBatch As String, ByRef B() As BatchXMLresult)
            ' reads the xml batch file and extracts information into the array of structures ByRef B() As BatchXMLresult
            Dim batdoc As New XmlDocument
            Dim mysXLnode As XmlNodeList
            Dim mysXLnodeDS, myNodeSeriesDS As XmlNodeList
            Dim Fname As String
            Try
                batdoc.Load(fBatch)
                mysXLnode = batdoc.GetElementsByTagName("Project")
            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Sub
            End Try
            Dim NSeriesDS As Integer
            Dim iBatchXML, iNode, iNodeDS, i0 As Integer

            ' B is cleared only after a successful load, so a file that fails to load leaves the
            ' caller's array as it was. Otherwise the array is rebuilt with one entry per Project
            ' element, in document order.
            B = Nothing
            i0 = -1
            For iBatchXML = 0 To mysXLnode.Count - 1
                ' The file name is read outside the Try, so a Project without a File_name
                ' attribute raises an error out of this method.
                Fname = mysXLnode.Item(iBatchXML).Attributes("File_name").Value
                i0 += 1
                ReDim Preserve B(i0)
                B(i0) = New BatchXMLresult
                B(i0).MyFileName = Fname
                myNodeSeriesDS = mysXLnode(iBatchXML).ChildNodes ' FIND NODE for units

                NSeriesDS = -1 '  pointer for numbers

                For iNode = 0 To myNodeSeriesDS.Count - 1
                    ' Each child has its own Try, so a bad child loses only the rest of that
                    ' child; examples are a Design_Section met before No_Design_Sections has sized
                    ' the arrays, or a DS_ID above that bound.
                    Try

                        Fname = myNodeSeriesDS.Item(iNode).Name.ToString()

                        Select Case Fname
                            Case "UNITS"
                                ' units
                                B(i0).Units = myNodeSeriesDS.Item(iNode).InnerText
                            Case "No_Design_Sections"
                                Fname = myNodeSeriesDS.Item(iNode).InnerText
                                B(i0).No_DS = CInt(Fname)
                                ' Allocates No_DS + 1 slots per array, matching the upper bound
                                ' CreateXMLNodeDS wrote; this child must come before any
                                ' Design_Section child.
                                B(i0).ResetNDS(B(i0).No_DS)
                            Case "Design_Section"
                                ' Now get the children node
                                ' FIND NODE for DS_ID, name, iscalculated and 3 outputs 
                                mysXLnodeDS = myNodeSeriesDS.Item(iNode).ChildNodes
                                ' Reset to 0 for each section, so any field that appears before
                                ' DS_ID within a section is stored at index 0.
                                NSeriesDS = 0
                                For iNodeDS = 0 To mysXLnodeDS.Count - 1
                                    Select Case mysXLnodeDS(iNodeDS).Name
                                        Case "DS_ID"
                                            ' design section id
                                            NSeriesDS = CInt(mysXLnodeDS.Item(iNodeDS).InnerText)
                                        Case "Name"
                                            ' Values are placed at the DS_ID index, not in
                                            ' document order.
                                            B(i0).DS_Names(NSeriesDS) = mysXLnodeDS.Item(iNodeDS).InnerText
                                        Case "Is_Calculated"
                                            B(i0).IsCalculated(NSeriesDS) = CBool(mysXLnodeDS.Item(iNodeDS).InnerText)
                                        Case "Max_displacement"
                                            B(i0).DXmax(NSeriesDS) = mysXLnodeDS.Item(iNodeDS).InnerText
                                        Case "Max_moment"
                                            B(i0).Mmax(NSeriesDS) = mysXLnodeDS.Item(iNodeDS).InnerText
                                        Case "Max_Support"
                                            B(i0).Rmax(NSeriesDS) = mysXLnodeDS.Item(iNodeDS).InnerText
                                    End Select
                                Next

                        End Select
                    Catch ex As Exception
                    End Try

                Next
            Next
        End Sub
    End Class
    ''' <summary>
    ''' One file's results; every per-section array is indexed by DS_ID from 0 to No_DS inclusive.
    ''' </summary>
    Public Class BatchXMLresult
        ' generate a number of these depending upon the number of files to compare
        ' these refer to a single file
        Public MyFileName As String
        Public Units As String
        Public No_DS As Integer
        Public DS_Names() As String
        Public DXmax() As String
        Public Mmax() As String
        Public Rmax() As String
        Public IsCalculated() As Boolean
        Public Sub New()

        End Sub
        ''' <summary>
        ''' n is an upper bound: n = 3 gives four entries in each array, and all previous values are
        ''' dropped.
        ''' </summary>
        Public Sub ResetNDS(ByRef n As Integer)
            ReDim DS_Names(n), DXmax(n), Mmax(n), Rmax(n), IsCalculated(n)
        End Sub
        ''' <summary>
        ''' Returns False, the Boolean default, at the first mismatch via Exit Function. The same
        ''' object is True at once, compared by reference since Equals is not overridden here. Units
        ''' and DS_Names are not compared, and values are compared as text, so 1.0 and 1 count as
        ''' different.
        ''' </summary>
        Public Function SameResult(ByVal B2 As BatchXMLresult) As Boolean
            On Error Resume Next
            If Me.Equals(B2) Then Return True ' can determine if two variable point to same thing
            If MyFileName <> B2.MyFileName Then Exit Function
            If No_DS <> B2.No_DS Then Exit Function
            Dim i As Integer
            For i = 0 To No_DS

                If IsCalculated(i) <> B2.IsCalculated(i) Then Exit Function
                If DXmax(i) <> B2.DXmax(i) Then Exit Function
                If Mmax(i) <> B2.Mmax(i) Then Exit Function
                If Rmax(i) <> B2.Rmax(i) Then Exit Function
            Next
            Return True
        End Function
        ''' <summary>
        ''' Applies SameResult's checks to the one index iDS only, without comparing file names or
        ''' section counts.
        ''' </summary>
        Public Function SameResultDS(ByVal B2 As BatchXMLresult, ByRef iDS As Integer) As Boolean
            ' checks if a design section is the same between 2 files
            On Error Resume Next
            Dim i As Integer
            i = iDS
            If IsCalculated(i) <> B2.IsCalculated(i) Then Exit Function
            If DXmax(i) <> B2.DXmax(i) Then Exit Function
            If Mmax(i) <> B2.Mmax(i) Then Exit Function
            If Rmax(i) <> B2.Rmax(i) Then Exit Function
            Return True
        End Function
        ''' <summary>
        ''' Returns the first index whose file name equals this instance's, or -1 when none does or
        ''' B2 is Nothing.
        ''' </summary>
        Public Function ReturnSameIndex(ByRef B2() As BatchXMLresult) As Integer
            ' checks if same filename occurs in another array
            ' returns index  if says -1, then it does not occur
            On Error Resume Next
            Dim iSame As Integer = -1
            Dim i, i0 As Integer
            i0 = -1
            If B2 Is Nothing Then Return iSame
            For i = 0 To B2.GetUpperBound(0)
                If B2(i).MyFileName = MyFileName Then iSame = i : Exit For
            Next
            Return iSame
        End Function
        ''' <summary>
        ''' Same search, matched against the given Fname rather than this instance's file name.
        ''' </summary>
        Public Function ReturnSameIndex(ByRef B2() As BatchXMLresult, ByRef Fname As String) As Integer
            ' checks if same filename occurs in another array
            ' returns index  if says -1, then it does not occur
            On Error Resume Next
            Dim iSame As Integer = -1
            Dim i, i0 As Integer
            i0 = -1
            If B2 Is Nothing Then Return iSame
            For i = 0 To B2.GetUpperBound(0)
                If B2(i).MyFileName = Fname Then iSame = i : Exit For
            Next
            Return iSame
        End Function
    End Class
    ''' <summary>
    ''' One comparison row: a single design section of one file, holding the first and the second
    ''' file's values side by side.
    ''' </summary>
    Public Class BatchXMLcompareResult
        ' generate a number of these depending upon the number of files to compare
        ' refers to one file
        Public MyFileName As String
        Public DS_Name As String
        Public AreSame As Boolean
        ' first file acutal
        Public IsCalculated1 As Boolean
        Public DXmax1 As String
        Public Mmax1 As String
        Public Rmax1 As String
        ' second file acutal
        Public IsCalculated2 As Boolean
        Public DXmax2 As String
        Public Mmax2 As String
        Public Rmax2 As String
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Appends one row per entry of B1.DS_Names to B; e.g. B holding 3 rows (bound 2) and B1
        ''' with 5 sections (bound 4) gives new bound 2 + 1 + 4 = 7, filling rows 3 to 7 from
        ''' sections 0 to 4. B2 is read at the same section indices, so sections are paired by
        ''' DS_ID, and the file name comes from B1 only.
        ''' </summary>
        Public Sub PassBatchXMLresult(ByRef B() As BatchXMLcompareResult, ByRef B1 As BatchXMLresult, ByRef B2 As BatchXMLresult)
            On Error Resume Next
            Dim i, i0, iB1 As Integer
            If B Is Nothing Then
                i0 = -1
            Else
                i0 = B.GetUpperBound(0)
            End If
            ' B1 and B2 are typically the same array type being one design results file
            iB1 = B1.DS_Names.GetUpperBound(0) ' for each section in that file
            i0 += 1 + iB1
            ' ReDim Preserve keeps the rows already in B; when B starts as Nothing, i0 began at
            ' -1, so the new rows start at 0.
            ReDim Preserve B(i0)
            Dim iNS As Integer = -1
            For i = i0 - iB1 To i0
                iNS += 1
                B(i) = New BatchXMLcompareResult
                B(i).MyFileName = B1.MyFileName
                B(i).DS_Name = B1.DS_Names(iNS)
                B(i).AreSame = B1.SameResultDS(B2, iNS)
                B(i).IsCalculated1 = B1.IsCalculated(iNS)
                B(i).DXmax1 = B1.DXmax(iNS)
                B(i).Mmax1 = B1.Mmax(iNS)
                B(i).Rmax1 = B1.Rmax(iNS)
                B(i).IsCalculated2 = B2.IsCalculated(iNS)
                B(i).DXmax2 = B2.DXmax(iNS)
                B(i).Mmax2 = B2.Mmax(iNS)
                B(i).Rmax2 = B2.Rmax(iNS)
            Next
        End Sub
        ''' <summary>
        ''' Text rows put Mmax before DXmax, unlike the field order. CStr on the Boolean fields
        ''' gives True or False, which PopulateDataGrid tests for.
        ''' </summary>
        Public Sub GenerateArrayText(ByRef S(,) As String, ByRef B() As BatchXMLcompareResult)
            ' this generate a n x m array of text 
            ' FileName, Design Section Name, A=b, Isc1, M1, DX1, Rmax1, IsC2, M2, DX2, Rmax2
            Dim i As Integer
            Dim i0 As Integer
            i0 = B.GetUpperBound(0)
            ReDim S(10, i0)
            For i = 0 To i0
                S(0, i) = B(i).MyFileName
                S(1, i) = B(i).DS_Name
                S(2, i) = CStr(B(i).AreSame)
                S(3, i) = CStr(B(i).IsCalculated1)
                S(4, i) = B(i).Mmax1
                S(5, i) = B(i).DXmax1
                S(6, i) = B(i).Rmax1
                S(7, i) = CStr(B(i).IsCalculated2)
                S(8, i) = B(i).Mmax2
                S(9, i) = B(i).DXmax2
                S(10, i) = B(i).Rmax2
            Next
        End Sub
        ''' <summary>
        ''' One grid row per comparison row; column k shows S(k, row) under the headers as written.
        ''' </summary>
        Public Sub PopulateDataGrid(ByRef D As DataGridView, ByRef B() As BatchXMLcompareResult)
            ' this generate a compare of results of two analyises
            Dim i, i0, i1, j As Integer
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S(,) As String
            GenerateArrayText(S, B)
            D.Columns.Add("COL_0", "Filename")
            D.Columns.Add("COL_1", "Design section")
            D.Columns.Add("COL_2", "Results are same")
            D.Columns.Add("COL_3", "Is calculated P7")
            D.Columns.Add("COL_4", "Mmax P7")
            D.Columns.Add("COL_5", "DXmax P7")
            D.Columns.Add("COL_6", "Rmax P7")
            D.Columns.Add("COL_7", "IsCalculated")
            D.Columns.Add("COL_8", "Mmax Deep")
            D.Columns.Add("COL_9", "DXmax Deep")
            D.Columns.Add("COL_10", "Rmax Deep")
            i0 = S.GetUpperBound(0)
            i1 = S.GetUpperBound(1)
            D.Rows.Add(i1 + 1)
            For j = 0 To i1
                For i = 0 To i0
                    D.Item(i, j).Value = S(i, j)
                Next
                'condition with samesults
                i = 2
                ' The summary cell follows AreSame, which compared texts exactly, whereas the pair
                ' checks below ignore case, so values differing only in case can show green pairs
                ' next to a red summary cell.
                If S(i, j).ToUpper = "TRUE" Then D.Rows(j).Cells(i).Style.BackColor = Color.LightGreen
                If S(i, j).ToUpper() = "FALSE" Then D.Rows(j).Cells(i).Style.BackColor = Color.Red
                ' condition with is calculated
                If S(3, j).ToUpper = S(7, j).ToUpper Then
                    D.Rows(j).Cells(3).Style.BackColor = Color.LightGreen
                    D.Rows(j).Cells(7).Style.BackColor = Color.LightGreen
                Else
                    D.Rows(j).Cells(3).Style.BackColor = Color.Red
                    D.Rows(j).Cells(7).Style.BackColor = Color.Red
                End If
                ' Each value pair is coloured together: both cells green when the two files' texts
                ' agree ignoring case, both red otherwise. The check is done for Is calculated
                ' first, then Mmax, DXmax and Rmax.
                If UCase(S(4, j)) = UCase(S(8, j)) Then
                    D.Rows(j).Cells(4).Style.BackColor = Color.LightGreen
                    D.Rows(j).Cells(8).Style.BackColor = Color.LightGreen
                Else
                    D.Rows(j).Cells(4).Style.BackColor = Color.Red
                    D.Rows(j).Cells(8).Style.BackColor = Color.Red
                End If
                ' check others
                If UCase(S(5, j)) = UCase(S(9, j)) Then
                    D.Rows(j).Cells(5).Style.BackColor = Color.LightGreen
                    D.Rows(j).Cells(9).Style.BackColor = Color.LightGreen
                Else
                    D.Rows(j).Cells(5).Style.BackColor = Color.Red
                    D.Rows(j).Cells(9).Style.BackColor = Color.Red
                End If
                ' if Rmax agree - green
                If UCase(S(6, j)) = UCase(S(10, j)) Then
                    D.Rows(j).Cells(6).Style.BackColor = Color.LightGreen
                    D.Rows(j).Cells(10).Style.BackColor = Color.LightGreen
                Else
                    D.Rows(j).Cells(6).Style.BackColor = Color.Red
                    D.Rows(j).Cells(10).Style.BackColor = Color.Red
                End If
            Next j
        End Sub
    End Class
End Module
End Namespace
