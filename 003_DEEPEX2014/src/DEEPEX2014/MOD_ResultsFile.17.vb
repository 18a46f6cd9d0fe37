' Writes and reads result sections of a design section in a text results file that is opened by
' file number. Each writer builds one block framed by start and end marker lines, and either
' prints it directly or returns it through e. Each reader consumes the same block line by line
' through ReadFileLineAndResetN, which refills the shared line buffer and resets the parse cursor.
' Readers must be called in the order the blocks were written, because each one expects the file
' to be positioned at the first line of its block. Tunnel settlements use plain numeric lines,
' while tunnel instance results embed an XML fragment.
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_ResultsFile


    Partial Public Class ResultsFile
        Public Sub WriteHeelBlock_Results(ByRef DS As DesignSection, ByRef MyVER As Double, ByRef D As String, ByRef Pg As ProgressBar, ByRef PVAL As Integer, ByRef nFile As Integer)

            Dim nxs As String = ""
            WriteHeelBlockResults(DS.HeelBlocks, nxs, MyVER, D, DS)

            ' The terminator is appended to the text built by WriteHeelBlockResults, so the whole
            ' heel block section goes out in a single PrintLine call.
            nxs = nxs & "END HEELBLOCK RESULTS"
            PrintLine(nFile, nxs)

        End Sub
        Public Sub ReadHeelBlock_Results(ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef DS As DesignSection, ByRef PG As ProgressBar, ByRef PVAL As Integer, ByRef nFILE As Integer)

            ReadHeelBlockResults(DS.HeelBlocks, nC, e, MyVER, D, nFILE)
            ' Reads the line after the heel block data, which is expected to be the end marker,
            ' and consumes it up to its line break before the cursor is reset.
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim txt As String = ""
            txt = GetTextToCharNew(e, nC, vbCrLf)
            nC = 0

        End Sub
        ''' <summary>
        ''' Writes the Tunnel Settlement Results
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="e"></param>
        ''' <param name="MyVER"></param>
        ''' <remarks></remarks>
        Public Sub WriteTunnelSettlementResults(ByRef DS As DesignSection, ByRef e As String, ByRef MyVER As Double)

            'SET NUMBER OF STAGES EXPORTED
            Dim NoOfStagesWritten As Integer = -1
            ' The stage loop is inclusive of GetNumberOfStages and counts only stages that have a
            ' settlement object. The counter starts at -1, so NUMBER holds the count minus one.
            ' For example, three stages with results give NUMBER: 2, and the reader's inclusive
            ' loop 0 To 2 then reads three stage blocks.
            For i = 0 To DS.GetNumberOfStages()
                Dim TSRS As TunnelSettlementResults2D = TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, i)
                If TSRS IsNot Nothing Then
                    NoOfStagesWritten += 1
                End If
            Next

            'Stage Details
            e = "START: TUNNEL SETTLEMENTS" & vbCrLf
            ' Assigning e at the start discards anything it held before, so the caller receives
            ' only this block.
            e = e & "NUMBER: " & CStr(NoOfStagesWritten) & vbCrLf
            ''Write Settlement Cross Sections
            For I = 0 To DS.GetNumberOfStages()
                Dim TSR = TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, I)
                If TSR IsNot Nothing Then
                    e = e & "STAGE: " & CStr(TSR.StageNumber) & vbCrLf
                    Dim nXSPTs As Integer = TSR.DXPT.Count - 1
                    Dim nELwPTs As Integer = TSR.ELw.Count - 1
                    ' Each point list count is written as count minus one, so an empty list writes
                    ' -1. The reader's >= 0 check then reads no lines for that list.
                    Dim nPPTs As Integer = TSR.P.Count - 1

                    ' Loop Through Stage, and write Cross-sectional Points
                    e = e & CStr(nPPTs) & vbCrLf
                    If nPPTs >= 0 Then
                        For J = 0 To nPPTs
                            ' DXPT is indexed by P's index, so it must hold at least as many
                            ' entries as P.
                            e = e & CStr(TSR.P(J).X) & vbTab & CStr(TSR.P(J).Y) & vbTab & CStr(TSR.P(J).Z) & vbTab & CStr(TSR.DXPT(J)) & vbCrLf
                        Next
                    End If

                    ' Loop Through Stage, and write Settlement Points
                    e = e & CStr(nELwPTs) & vbCrLf
                    If nELwPTs >= 0 Then
                        For J = 0 To nELwPTs
                            e = e & CStr(TSR.ELw(J)) & vbCrLf
                        Next
                    End If

                End If
            Next
            e = e & "END TUNNEL SETTLEMENTS" & vbCrLf
        End Sub
        Public Sub ReadTunnelSettlementResults(ByRef DS As DesignSection, ByRef nFILE As Integer,
                                         ByRef e As String, ByRef n As Integer)

            'Read "START: TUNNEL SETTLEMENTS"
            ReadFileLineAndResetN(e, nFILE, n)

            'Read "NUMBER: " & CStr(NoOfStages)
            ReadFileLineAndResetN(e, nFILE, n)
            Dim t As Integer = 0
            Dim s As String() = e.Split(":"c)
            ' The count is taken from the text after the colon in "NUMBER: n". It uses the same
            ' minus-one convention as the writer, so a value of -1 means no stages follow.
            t = CInt(s(1))
            If t >= 0 Then
                For I = 0 To t
                    ReadFileLineAndResetN(e, nFILE, n)
                    ' Each stage block opens with "STAGE: n", and n is restored as the stage
                    ' number rather than taken from the loop index.
                    s = Split(e, ":", , CompareMethod.Binary)
                    Dim I1tsr As Integer = CInt(s(1))
                    Dim TSR As New TunnelSettlementResults2D
                    TSR.StageNumber = I1tsr

                    ' Read X-sec Pts
                    ReadFileLineAndResetN(e, nFILE, n)
                    Dim nXSPTs As Integer = CInt(e)
                    If nXSPTs >= 0 Then
                        Dim J As Integer
                        For J = 0 To nXSPTs
                            ReadFileLineAndResetN(e, nFILE, n)
                            ' Each line holds four tab-separated fields, X, Y, Z and the DXPT
                            ' value, in the order the writer emits them.
                            s = Split(e, vbTab, , CompareMethod.Binary)
                            Dim P As New Node(False)
                            P.X = CDbl(s(0))
                            P.Y = CDbl(s(1))
                            P.Z = CDbl(s(2))
                            Dim dxPT As Double = CDbl(s(3))
                            TSR.P.Add(P)
                            TSR.DXPT.Add(dxPT)
                        Next
                    End If

                    ' Read Settlement Pts
                    ReadFileLineAndResetN(e, nFILE, n)
                    nXSPTs = CInt(e)
                    If nXSPTs >= 0 Then
                        Dim J As Integer
                        Dim LwPT As Double
                        For J = 0 To nXSPTs
                            ReadFileLineAndResetN(e, nFILE, n)
                            LwPT = CDbl(e)
                            TSR.ELw.Add(LwPT)
                        Next
                    End If

                    ' Stages are appended to the existing list, and the list is not cleared first.
                    DS.TunnelSettlementResults.Add(TSR)
                Next
            End If
            'Read "END TUNNEL SETTLEMENTS"
            ReadFileLineAndResetN(e, nFILE, n)

        End Sub

        ''' <summary>
        ''' Writes the Tunnel Instance Results to file
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="e"></param>
        ''' <param name="MyVER"></param>
        ''' <remarks></remarks>
        Public Sub WriteTunnelInstanceResults(ByRef DS As DesignSection, ByRef e As String, ByRef MyVER As Double)
            e = "START: TUNNEL RESULTS" & vbCrLf
            ' Unlike the settlement block, NUMBER here is the actual instance count. That is why
            ' the reader tests t > 0 rather than t >= 0.
            e = e & "NUMBER: " & CStr(DS.TunnelInstances.Count) & vbCrLf
            If DS.TunnelInstances.Count > 0 Then
                'Tunnel Instances
                Dim thisBuilder As StringBuilder = New StringBuilder()
                Dim thisWriter As XmlWriter = XmlWriter.Create(thisBuilder)
                DS.WriteTunnelXMLresults(thisWriter, DS.Name, "TunnelResults2D")
                ' Closing the writer flushes the XML into the builder, so it must come before
                ' ToString.
                thisWriter.Close()
                Dim bigStr = thisBuilder.ToString()
                e = e & bigStr & vbCrLf
            End If
            e = e & "END: TUNNEL RESULTS" & vbCrLf
        End Sub


        ''' <summary>
        ''' Reads the Tunnel Instance Results from file
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <param name="nFILE"></param>
        ''' <param name="e"></param>
        ''' <param name="n"></param>
        ''' <remarks></remarks>
        Public Sub ReadTunnelResults(ByRef DS As DesignSection, ByRef nFILE As Integer,
                                         ByRef e As String, ByRef n As Integer)

            'Read "START: TUNNEL RESULTS"
            ReadFileLineAndResetN(e, nFILE, n)
            'Read "NUMBER: " & CStr(NoOfStages)
            ReadFileLineAndResetN(e, nFILE, n)
            Dim t As Integer = 0
            Dim s As String() = e.Split(":"c)
            t = CInt(s(1))
            ' When t is 0 no XML is read, and the final ReadFileLineAndResetN below consumes the
            ' END marker.
            If t > 0 Then
                Dim xmlTreeText = ""
                Do
                    ReadFileLineAndResetN(e, nFILE, n)
                    ' Lines are collected verbatim until the END marker, because the XML fragment
                    ' can span any number of lines.
                    If e.StartsWith("END: TUNNEL RESULTS") Then Exit Do
                    xmlTreeText += e & vbCrLf
                Loop

                xmlTreeText = xmlTreeText
                ' The path matches the TunnelResults2D root name that the writer passes in. If no
                ' node is found, DS is left unchanged.
                Dim thisNode = XML_DeepEX_Save.ReturnXMLnodeListFromText(xmlTreeText, "TunnelResults2D/TunnelResults")
                If thisNode IsNot Nothing Then DS.ReadTunnelXMLresults(thisNode)
            End If

            'Read the closing line
            ReadFileLineAndResetN(e, nFILE, n)

        End Sub


        Public Sub ReadFileLineAndResetN(ByRef e As String, ByRef nFILE As Integer, ByRef n As Integer)
            ' LineInput strips the line terminator, so vbCrLf is added back for parsers such as
            ' GetTextToCharNew that scan up to it. The cursor n is reset to 0 so that parsing
            ' starts at the beginning of the new line.
            e = LineInput(nFILE) & vbCrLf
            n = 0
        End Sub
    End Class

End Module
End Namespace
