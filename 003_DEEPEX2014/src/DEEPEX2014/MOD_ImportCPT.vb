' Converts the project's list of CPT logs to and from delimited project text, and imports new logs
' through an external native routine that writes them to an XML file. On import, the user picks or
' accepts an output path, and the native routine fills that file. The user then chooses to replace
' or extend the current logs, ReadXMLcpt streams the file into new CPTlog objects, and a summary
' lists each log with its point count. CPTToString and CPTFromString must stay in step: the writer
' emits a start marker, the highest index, each log's own text and an end marker, and the reader
' consumes tokens in that same order. Message text and titles follow ModMain.LangNumber, with 1
' giving Italian and any other value English.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Xml


Namespace DEEPEX2014
Partial Public Module MOD_ImportCPT
    ''' <summary>
    ''' Base folder for the default import output; when the user declines to choose a file, the
    ''' external routine writes to a file named "temporary" inside it.
    ''' </summary>
    Public ImportCPTdirectory As String
    ''' <summary>
    ''' Declared without an Alias, so the entry point is looked up by the name ExportCPTLog; the
    ''' routine writes its XML to OutputPath, and ImportFile always passes AutoSelect as True.
    ''' </summary>
    Private Declare Sub ExportCPTLog Lib "geologismiki.dll" (ByRef OutputPath As String, ByRef InputFile As String, ByVal AutoSelect As Boolean)

    Public Show_CPT_SBTN As Boolean = True

    ''' <summary>
    ''' Title prefix for the Italian message boxes; the English boxes use their own fixed titles.
    ''' </summary>
    Private MyProgName As String = "DeepEX"

    ''' <summary>
    ''' Rebuilds MyCPT from the text e starting at cursor n, in the layout CPTToString writes. The
    ''' count token holds the highest index, not the count: "2" yields logs 0, 1 and 2, while "-1"
    ''' leaves the list empty. Each log parses its own block through CPTlog.FromString with the same
    ''' separator DIVS and version MyVER, so n has moved past the last log before the end marker is
    ''' consumed.
    ''' </summary>
    Public Sub CPTFromString(ByRef e As String, ByRef MyCPT As List(Of CPTlog), ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer)
        Dim NG, i As Integer
        Dim t1 As String

        ' Skips the start marker line; its text is not checked.
        t1 = GetTextToCharNew(e, n) 'MagicTrigger
        t1 = GetTextToCharNew(e, n)
        ' CInt throws if this token is not numeric, so a cursor that is out of step with the data
        ' fails here.
        NG = CInt(t1)

        ' Existing entries are discarded first, so the result holds only what the text contains.
        MyCPT.Clear()
        If (NG >= 0) Then
            For i = 0 To NG
                Dim Mylog As New CPTlog(1)
                Mylog.FromString(e, n, DIVS, MyVER)
                MyCPT.Add(Mylog)
            Next
        Else
            Try
                MyCPT.Clear()
            Catch ex As Exception
            End Try
        End If
        ' Consumes the end marker so n points at whatever section follows.
        t1 = GetTextToCharNew(e, n) 'End of data
    End Sub

    ''' <summary>
    ''' Writes the logs as a block framed by start and end marker lines. The number written is Count
    ''' - 1, the highest index: three logs write "2" and no logs write "-1", matching the loop bound
    ''' CPTFromString uses. Each log supplies its own text through CPTlog.ToString with DIVS and
    ''' MyVER.
    ''' </summary>
    Public Function CPTToString(ByRef MyCPT As List(Of CPTlog), ByRef DIVS As String, ByVal MyVER As Double) As String
        Dim i, NG As Integer
        Dim strRead As String
        Dim Sx As String

        ' Sx starts as Nothing, which VB string concatenation treats as an empty string.
        Sx += "*START DATA FOR ADDITIONAL CPTS" + ControlChars.NewLine

        Try
            ' If MyCPT is Nothing, reading Count throws and the catch writes -1, so an empty
            ' framed block is still produced.
            NG = MyCPT.Count - 1
        Catch ex As Exception
            NG = -1
        End Try
        Sx += CStr(NG) + ControlChars.NewLine
        If (NG >= 0) Then
            For i = 0 To NG
                strRead = MyCPT(i).ToString(DIVS, MyVER)
                Sx += strRead
            Next
        End If
        Sx += "*END DATA FOR ADDITIONAL CPTS" + ControlChars.NewLine
        Return Sx
    End Function

    Partial Public Class ImportCPT

        ''' <summary>
        ''' Runs the whole import: choose where the external routine writes its XML, call it, ask
        ''' whether to replace or append, parse the file into CPTlogs, then list every log in a
        ''' message box. Returns True only when all of this finishes. A cancelled file dialog or any
        ''' exception leaves the False set on the first line, and the exception text is shown
        ''' instead of being passed to the caller.
        ''' </summary>
        Public Function ImportFile(ByRef CPTlogs As List(Of CPTlog), ByRef MyI As ProjectInformation) As Boolean
            ImportFile = False

            Try

                '
                ' https://docs.microsoft.com/en-us/dotnet/visual-basic/developing-apps/programming/computer-resources/how-to-open-xml-files-in-visual-basic
                '
                Dim XMLfileToOpen As String
                ' A save dialog fits because the chosen file is the target the external routine
                ' writes, not an existing file to open.
                Dim opnFileDlg As New SaveFileDialog
                Dim WL As String

                'Set Default Output File
                XMLfileToOpen = "C:\ZalreRel\05 Ventures\DeepParatie_Development\25 Geologismiki\TestOut"

                '
                ' Set Outputfile path
                '
                If (ModMain.LangNumber = 1) Then
                    ' Italian branch; the English branch below does the same with its own wording.
                    If (MsgBox("Si desidera modificare il percorso in cui verrà salvato il file di output (consigliato: no)?", MsgBoxStyle.YesNo, MyProgName + ": Avviso") = MsgBoxResult.Yes) Then
                        opnFileDlg.Filter = " XML Files (*.XML)|*.XML"
                        opnFileDlg.AddExtension = True
                        If (opnFileDlg.ShowDialog() = DialogResult.OK) Then
                            XMLfileToOpen = opnFileDlg.FileName
                        Else
                            ' Cancelling leaves the Try block early, skipping the import so the
                            ' function returns False.
                            Exit Try
                        End If
                    Else
                        ' Declining uses the "temporary" file in ImportCPTdirectory; no extension
                        ' is added on this path.
                        XMLfileToOpen = MOD_ImportCPT.ImportCPTdirectory + "\temporary"
                    End If
                Else
                    If (MsgBox("Would you like to select the Output file (recommend select no)?", MsgBoxStyle.YesNo, "Option: Select output file for CPT") = MsgBoxResult.Yes) Then
                        opnFileDlg.Filter = " XML Files (*.XML)|*.XML"
                        opnFileDlg.AddExtension = True
                        If (opnFileDlg.ShowDialog() = DialogResult.OK) Then
                            XMLfileToOpen = opnFileDlg.FileName
                        Else
                            Exit Try
                        End If
                    Else
                        XMLfileToOpen = MOD_ImportCPT.ImportCPTdirectory + "\temporary"
                    End If
                End If

                'Call
                Dim InputName As String
                Try
                    ' The external library writes its XML to XMLfileToOpen. Any exception it
                    ' raises is passed on, so nothing is imported and the function returns False.
                    ExportCPTLog(XMLfileToOpen, InputName, True)
                    '
                Catch ex As Exception
                    ' A bare Throw keeps the original stack trace for the text shown by the outer
                    ' handler.
                    Throw
                End Try

                ' True makes ReadXMLcpt clear the current logs before adding the imported ones;
                ' False appends to them.
                Dim OptionResetCPTs As Boolean

                If (ModMain.LangNumber = 1) Then
                    ' The prompt text is built once here and reused by both language branches
                    ' below.
                    WL = "Si desidera cancellare tutte le prove CPT?" + ControlChars.NewLine
                    WL += "YES: sostituisce le prove CPT archiviate con quella importata." + ControlChars.NewLine
                    WL += "NO: aggiunge la prova CPT importata a quelle archiviate." + ControlChars.NewLine
                Else
                    WL = "Would you like to Reset all CPT logs?" + ControlChars.NewLine
                    WL += "YES: Deletes current CPT logs and replaces them with imported CPT logs." + ControlChars.NewLine
                    WL += "NO: Adds imported CPT logs to current CPT logs." + ControlChars.NewLine
                End If
                '
                'Ask Opion: Reset CPT logs or add to current set?
                '
                If (ModMain.LangNumber = 1) Then
                    If (MsgBox(WL, MsgBoxStyle.YesNo, MyProgName + ": Avviso") = MsgBoxResult.Yes) Then
                        OptionResetCPTs = True
                    Else
                        OptionResetCPTs = False
                    End If
                Else
                    If (MsgBox(WL, MsgBoxStyle.YesNo, "Option: Reset CPT logs?") = MsgBoxResult.Yes) Then
                        OptionResetCPTs = True
                    Else
                        OptionResetCPTs = False
                    End If
                End If

                'Import new set of CPTs
                ReadXMLcpt(XMLfileToOpen, CPTlogs, OptionResetCPTs, MyI)

                ' The summary covers every log in CPTlogs after the import, including the ones
                ' kept from before when appending.
                If (ModMain.LangNumber = 1) Then
                    WL = "Lista di prove CPT" + ControlChars.NewLine
                Else
                    WL = "List of CPT logs" + ControlChars.NewLine
                End If
                For Each ptr As CPTlog In CPTlogs
                    If (ModMain.LangNumber = 1) Then
                        ' Number_of_Samples is what the summary reports as the point count.
                        WL += ptr.Name + ", Punti: " + CStr(ptr.Number_of_Samples) + ControlChars.NewLine
                    Else
                        WL += ptr.Name + ", Points: " + CStr(ptr.Number_of_Samples) + ControlChars.NewLine
                    End If
                Next
                MsgBox(WL)

                '
                '***************************************************************************************************************
                '
                ImportFile = True
                '
            Catch ex As Exception
                ' The full exception text, stack trace included, is shown; the function then
                ' returns False.
                MsgBox(ex.ToString)
            End Try

        End Function

        ''' <summary>
        ''' Builds one CPTlog per direct child named CPTlog, matched on LocalName so a namespace
        ''' prefix does not matter; grandchildren and other element names are skipped. Each log is
        ''' created with the given unit system and reads its own fields from the node before being
        ''' appended to cptlogs, which is not cleared here.
        ''' </summary>
        Shared Sub ImportCptFromGeo(ByRef XL As XmlNode, ByRef cptlogs As List(Of CPTlog), ByRef UnitsSystem As Integer)
            Dim Xnd As XmlNode

            For Each Xnd In XL.ChildNodes
                Select Case Xnd.LocalName
                    Case "CPTlog"
                        Dim G As CPTlog
                        G = New CPTlog(UnitsSystem)
                        G.ReadFromXML(Xnd)
                        cptlogs.Add(G)
                    Case Else

                End Select
            Next
        End Sub


        ''' <summary>
        ''' Parses the XML written by the external routine into new logs and merges them into
        ''' MyCPTs. The file is read as a flat stream: each start tag records its name in TagRead,
        ''' and each text node is stored according to that name, so values are placed by element
        ''' name alone, not by nesting. A log counts as complete only when StdDevGamma arrives for
        ''' its last sample, and completed logs are named CPT-1, CPT-2 and so on in file order.
        ''' </summary>
        Public Sub ReadXMLcpt(FileToOpen1 As String, ByRef MyCPTs As List(Of CPTlog), ByRef OptionResetCPTs As Boolean, ByRef MyI As ProjectInformation)
            Dim xmlInp As XmlDocument = New XmlDocument()
            ' Without a resolver, external DTDs and entities are not fetched; Load then throws on
            ' a malformed file before any log is built.
            xmlInp.XmlResolver = Nothing
            'Open XML with Geologismiki parameters
            xmlInp.Load(FileToOpen1)
            ' Define XmlNodeList to get values
            Dim MyXmlNodeList As XmlNodeList = xmlInp.GetElementsByTagName("CPT_Logs")
            '
            Dim Testo, TagRead, LocalTpAr As String
            Dim i1, i2, NG, CountCPT As Integer
            'Read XML file
            Dim Mylog As CPTlog = New CPTlog(MyI.UnitSystem)
            ' Completed logs collect here and reach MyCPTs only after the whole file is read, so
            ' an exception partway through leaves MyCPTs unchanged.
            Dim MyCPTlogs As New List(Of CPTlog)
            '
            ' List of tag in XML file
            '
            '<CPT_Logs>
            '
            'Create an XmlReader
            Using reader As XmlTextReader = New XmlTextReader(FileToOpen1)
                ' Same resolver setting for the streaming reader that actually extracts the
                ' values.
                reader.XmlResolver = Nothing
                Do While (reader.Read())
                    ' Only Element and Text nodes affect the result; whitespace between elements
                    ' arrives as a separate node type and falls to Case Else.
                    Select Case reader.NodeType
                        Case XmlNodeType.XmlDeclaration
                            Testo = reader.ToString
                            i1 = i1
                        Case XmlNodeType.Entity
                            Testo = reader.ToString
                            i1 = i1
                        Case XmlNodeType.EndEntity
                            Testo = reader.ToString
                            i1 = i1
                        Case XmlNodeType.Element
                            Testo = reader.Name.ToString
                            i1 = i1
                            If (Testo = "CPT-01") Then
                                i1 = i1
                            End If
                            If (Testo = "CPT-02") Then
                                i1 = i1
                            End If
                            ' TagRead keeps the most recent start tag, so a text node is
                            ' attributed to the element just opened.
                            TagRead = Testo
                        Case XmlNodeType.Text
                            ' Values are converted with CInt and CDbl, which follow the current
                            ' culture, so decimal separators in the file must match it.
                            LocalTpAr = reader.Value.ToString()
                            Select Case TagRead
                                Case "CPT_Logs"
                                    TagRead = "CPT_Logs"
                                Case "Number_of_Samples"
                                    Mylog.Number_of_Samples = CInt(LocalTpAr)
                                    ' Samples is sized to hold Number_of_Samples entries at
                                    ' indices 0 to NG, and i2 rewinds so the next StartDepth fills
                                    ' index 0; for example, 3 gives NG = 2 and indices 0 to 2,
                                    ' while 0 gives an empty array.
                                    NG = Mylog.Number_of_Samples - 1
                                    i2 = -1
                                    ReDim Preserve Mylog.Samples(NG)
                                Case "Test_Depth"
                                    Mylog.Test_Depth = CDbl(LocalTpAr)
                                Case "GWT"
                                    Mylog.WaterDepth = CDbl(LocalTpAr)
                                Case "Units"
                                    Mylog.Units = LocalTpAr
                                Case "StartDepth"
                                    ' StartDepth opens a new sample, so it must come first among
                                    ' each sample's fields; a field arriving before it goes to the
                                    ' previous sample, or fails on index -1 at the start of a log.
                                    i2 = i2 + 1
                                    Mylog.Samples(i2) = New CPTlogPoint
                                    Mylog.Samples(i2).StartDepth = CDbl(LocalTpAr)
                                Case "EndDepth"
                                    ' Writes to the sample opened by the latest StartDepth.
                                    Mylog.Samples(i2).EndDepth = CDbl(LocalTpAr)
                                Case "Color"
                                    Mylog.Samples(i2).Color = CInt(LocalTpAr)
                                Case "MeanQt"
                                    Mylog.Samples(i2).MeanQt = CDbl(LocalTpAr)
                                Case "StdDevQt"
                                    Mylog.Samples(i2).StdDevQt = CDbl(LocalTpAr)
                                Case "MeanFriction"
                                    Mylog.Samples(i2).MeanFriction = CDbl(LocalTpAr)
                                Case "StdDevFriction"
                                    Mylog.Samples(i2).StdDevFriction = CDbl(LocalTpAr)
                                Case "MeanIc"
                                    Mylog.Samples(i2).MeanIc = CDbl(LocalTpAr)
                                Case "SBTn"
                                    Mylog.Samples(i2).SBTn = CInt(LocalTpAr)
                                Case "SBTnDescription"
                                    Mylog.Samples(i2).SBTnDescription = LocalTpAr
                                Case "MeanKsbt"
                                    Mylog.Samples(i2).MeanKsbt = CDbl(LocalTpAr)
                                Case "StdDevKsbt"
                                    Mylog.Samples(i2).StdDevKsbt = CDbl(LocalTpAr)
                                Case "MeanN60"
                                    Mylog.Samples(i2).MeanN60 = CDbl(LocalTpAr)
                                Case "StdDevN60"
                                    Mylog.Samples(i2).StdDevN60 = CDbl(LocalTpAr)
                                Case "MeanEs"
                                    Mylog.Samples(i2).MeanEs = CDbl(LocalTpAr)
                                Case "StdDevEs"
                                    Mylog.Samples(i2).StdDevEs = CDbl(LocalTpAr)
                                Case "MeanDr"
                                    Mylog.Samples(i2).MeanDr = CDbl(LocalTpAr)
                                Case "StdDevDr"
                                    Mylog.Samples(i2).StdDevDr = CDbl(LocalTpAr)
                                Case "MeanPhi"
                                    Mylog.Samples(i2).MeanPhi = CDbl(LocalTpAr)
                                Case "StdDevPhi"
                                    Mylog.Samples(i2).StdDevPhi = CDbl(LocalTpAr)
                                Case "MeanM"
                                    Mylog.Samples(i2).MeanM = CDbl(LocalTpAr)
                                Case "StdDevM"
                                    Mylog.Samples(i2).StdDevM = CDbl(LocalTpAr)
                                Case "MeanG0"
                                    Mylog.Samples(i2).MeanG0 = CDbl(LocalTpAr)
                                Case "StdDevG0"
                                    Mylog.Samples(i2).StdDevG0 = CDbl(LocalTpAr)
                                Case "MeanSu"
                                    Mylog.Samples(i2).MeanSu = CDbl(LocalTpAr)
                                Case "StdDevSu"
                                    Mylog.Samples(i2).StdDevSu = CDbl(LocalTpAr)
                                Case "MeanSuRatio"
                                    Mylog.Samples(i2).MeanSuRatio = CDbl(LocalTpAr)
                                Case "StdDevSuRatio"
                                    Mylog.Samples(i2).StdDevSuRatio = CDbl(LocalTpAr)
                                Case "MeanOCR"
                                    Mylog.Samples(i2).MeanOCR = CDbl(LocalTpAr)
                                Case "StdDevOCR"
                                    Mylog.Samples(i2).StdDevOCR = CDbl(LocalTpAr)
                                Case "MeanGamma"
                                    Mylog.Samples(i2).MeanGamma = CDbl(LocalTpAr)
                                Case "StdDevGamma"
                                    ' StdDevGamma is taken as the last field of a sample. On the
                                    ' last sample (i2 = Number_of_Samples - 1) the log is
                                    ' complete; with 3 samples this happens when i2 is 2, and the
                                    ' first completed log is named CPT-1.
                                    Mylog.Samples(i2).StdDevGamma = CDbl(LocalTpAr)
                                    If (i2 = Mylog.Number_of_Samples - 1) Then
                                        i1 = i1
                                        CountCPT = CountCPT + 1
                                        Mylog.Name = "CPT-" + CStr(CountCPT)
                                        MyCPTlogs.Add(Mylog)
                                        Mylog.Samples = Nothing
                                        Mylog.Name = ""
                                        Mylog.Number_of_Samples = 0
                                        Mylog.Test_Depth = 0
                                    End If
                                Case Else
                                    i1 = i1
                            End Select
                        Case XmlNodeType.EndElement
                            i1 = i1
                        Case Else
                            i1 = i1
                    End Select
                Loop
            End Using
            '
            If (CountCPT >= 1) Then
                If (OptionResetCPTs) Then
                    MyCPTs.Clear()
                End If
                ' Imported logs go after any kept ones, in file order.
                MyCPTs.AddRange(MyCPTlogs)
            End If
            '
        End Sub

    End Class

End Module
End Namespace
