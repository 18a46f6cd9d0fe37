' Reads and writes parts of a delimited text results file for excavation stages: per-stage
' settlement results, the ten toe factor-of-safety options, and per-node flownet results for every
' stage. The readers share a cursor: e holds the current line, ReadFileLineAndResetN loads the
' next line from nFILE and resets nC, and consecutive GetTextToCharNew calls on the same line
' return successive fields. The writers build each line in a string and send it to FileNo with
' PrintLine. Every reader must take fields and lines in exactly the order its writer emits them,
' or all later values shift.
Namespace DEEPEX2014
Partial Module MOD_ResultsFile

    Partial Public Class ResultsFile


        ''' <summary>
        ''' Fills ST's settlement fields from the file, starting at the line after the current one;
        ''' on return e holds the last line read and nC points past its last field.
        ''' </summary>
        Public Sub ReadOneStageSettlements(ByRef ST As Stage,
                                           ByRef nC As Integer,
                                           ByRef iST As Integer,
                                           ByRef e As String,
                                           ByRef MyVER As Double,
                                           ByRef D As String, ByRef nFILE As Integer)


            'reads parameters for all the settlement points
            Dim i As Integer
            Dim Ctxt As String
            ' The first two lines carry no data; only their first token is read, and Ctxt is never
            ' used afterwards.
            ReadFileLineAndResetN(e, nFILE, nC)

            Ctxt = GetTextToCharNew(e, nC)
            ReadFileLineAndResetN(e, nFILE, nC)

            Ctxt = GetTextToCharNew(e, nC)
            ReadFileLineAndResetN(e, nFILE, nC)

            ' The first field of the third line is skipped; the rest of that line holds the scalar
            ' settlement values in this fixed order.
            Ctxt = GetTextToCharNew(e, nC, D)


            ST.SETTL_Calculated = GetTextToCharNew(e, nC, D)


            ST.SETTL_Dc = GetTextToCharNew(e, nC, D)
            ST.SETTL_DcminF = GetTextToCharNew(e, nC, D)
            ST.SETTL_DsF = GetTextToCharNew(e, nC, D)
            ST.SETTL_Dvcmax = GetTextToCharNew(e, nC, D)
            ST.SETTL_Dvsmax = GetTextToCharNew(e, nC, D)
            ST.SETTL_Max = GetTextToCharNew(e, nC, D)
            ST.SETTL_nD = GetTextToCharNew(e, nC, D)

            ST.SETTL_Ab = GetTextToCharNew(e, nC, D)
            ST.SETTL_Acs = GetTextToCharNew(e, nC, D)
            ST.SETTL_Ad = GetTextToCharNew(e, nC, D)
            ST.SETTL_Ahc = GetTextToCharNew(e, nC, D)
            ST.SETTL_Ahs = GetTextToCharNew(e, nC, D)
            ST.SETTL_Am = GetTextToCharNew(e, nC, D)
            ST.SETTL_Apl = GetTextToCharNew(e, nC, D)
            ST.SETTL_As = GetTextToCharNew(e, nC, D)
            ST.SETTL_Avc = GetTextToCharNew(e, nC, D)
            ST.SETTL_Avs = GetTextToCharNew(e, nC, D)
            ST.SETTL_AVX = GetTextToCharNew(e, nC, D)
            ' AVY is the last field on the line, so it is read without the D delimiter.
            ST.SETTL_AVY = GetTextToCharNew(e, nC)
            ReadFileLineAndResetN(e, nFILE, nC)

            Dim nSP As Integer
            ' nSP is the highest point index, not the count: 0 means one point, and 4 means five
            ' point lines follow.
            nSP = GetTextToCharNew(e, nC)
            ' A negative count returns before the ReDim, so any settlement point arrays already in
            ' ST stay as they were.
            If nSP < 0 Then Exit Sub
            ReadFileLineAndResetN(e, nFILE, nC)
            ' Skips the column-header line that sits between the count and the point lines.
            Ctxt = GetTextToCharNew(e, nC)


            ' ReDim without Preserve replaces any earlier arrays, giving nSP + 1 entries in each.
            ReDim ST.SETTL_xy(nSP), ST.SETTL_dv(nSP)
            For i = 0 To nSP
                ' Each point is on its own line as X, Y and then the settlement value.
                ReadFileLineAndResetN(e, nFILE, nC)

                ST.SETTL_xy(i).X = GetTextToCharNew(e, nC, D)
                ST.SETTL_xy(i).Y = GetTextToCharNew(e, nC, D)
                ST.SETTL_dv(i) = GetTextToCharNew(e, nC)

            Next i
        End Sub
        ''' <summary>
        ''' Builds one delimited string holding the ten toe factor-of-safety options;
        ''' ReadMinToeFSreq takes them back in the same order.
        ''' </summary>
        Public Function WriteMinToeFSreq(ByRef F As FS_RequirementsToe, ByRef D As String) As String
            ' F is ByRef, so a missing object is replaced by a new default one in the caller as
            ' well.
            If F Is Nothing Then
                F = New FS_RequirementsToe
            End If

            Dim TXT As String
            ' D is passed as both separator and end character, so the result is a flat list of 20
            ' fields with a trailing D; with D = ";" an available option starts "True;" followed
            ' by its FSval and ";".
            TXT = WriteFSoption(F.FS_Basal, D, D)
            TXT = TXT & WriteFSoption(F.FS_Basal_Circular, D, D)
            TXT = TXT & WriteFSoption(F.FS_Basal_Prandtl, D, D)
            TXT = TXT & WriteFSoption(F.FS_Basal_PrandtlCN, D, D)
            TXT = TXT & WriteFSoption(F.FS_HYD, D, D)
            TXT = TXT & WriteFSoption(F.FS_toe, D, D)
            TXT = TXT & WriteFSoption(F.FS_toe_Circular, D, D)
            TXT = TXT & WriteFSoption(F.FS_toe_Length, D, D)
            TXT = TXT & WriteFSoption(F.FS_toe_Passive, D, D)
            TXT = TXT & WriteFSoption(F.FS_toe_Rotation, D, D)
            Return TXT
        End Function
        ''' <summary>
        ''' Reads the ten options in the order WriteMinToeFSreq writes them. All 20 fields must be
        ''' on the single line e, and nC carries over from one option to the next. F is not created
        ''' here, so the caller passes an existing object.
        ''' </summary>
        Public Sub ReadMinToeFSreq(ByRef F As FS_RequirementsToe, ByRef D As String,
                                   ByRef endChar As String,
                                   ByRef nC As Integer, ByVal e As String, ByRef MyVER As Double)
            ReadFSoption(F.FS_Basal, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_Basal_Circular, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_Basal_Prandtl, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_Basal_PrandtlCN, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_HYD, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_toe, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_toe_Circular, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_toe_Length, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_toe_Passive, D, D, nC, e, MyVER)
            ReadFSoption(F.FS_toe_Rotation, D, D, nC, e, MyVER)
        End Sub

        ''' <summary>
        ''' Writes one option as availability flag, D, value, then EndChar, for example "True" &amp;
        ''' D &amp; FSval &amp; EndChar.
        ''' </summary>
        Public Function WriteFSoption(ByRef F As FS_option, ByRef D As String, EndChar As String) As String
            Dim TXT As String
            TXT = F.IsAvailable & D & F.FSval & EndChar
            Return TXT
        End Function
        Public Sub ReadFSoption(ByRef F As FS_option, ByRef D As String, ByRef endChar As String,
                                ByRef nC As Integer, ByVal e As String, ByRef MyVER As Double)
            F.IsAvailable = GetTextToCharNew(e, nC, D)
            ' The value is read up to endChar, which lets the final field of a line end at a
            ' different character than D.
            F.FSval = GetTextToCharNew(e, nC, endChar)
        End Sub
        ''' <summary>
        ''' Writes a header line, the highest stage index, one block per stage, and a footer line
        ''' that ReadFlownetResults reads back.
        ''' </summary>
        Public Sub WriteFlownetResults(ByRef ST As List(Of Stage), ByRef MyVER As Double, ByRef D As String, ByRef FileNo As Int32, ByRef MyI As ProjectInformation)
            Dim i, j As Integer
            Dim Ctxt As String = "*FLOWNET RESULTS FOR ALL STAGES, IF THEY EXIST"
            PrintLine(FileNo, Ctxt)

            Ctxt = ""
            ' The line holds Count - 1: three stages give "2", and an empty list gives "-1" with
            ' no stage blocks.
            Dim nST As Integer = ST.Count - 1
            Ctxt = Ctxt & nST
            PrintLine(FileNo, Ctxt)


            Ctxt = ""
            For i = 0 To nST
                WriteFlownetOneStage(ST(i), i, D, MyVER, FileNo, MyI)
            Next i

            Ctxt = Ctxt & "*END FLOWNET RESULTS FOR ALL STAGES, IF THEY EXIST"
            PrintLine(FileNo, Ctxt)

            Ctxt = ""
        End Sub
        ''' <summary>
        ''' Writes one stage's flownet block. Its first line names the stage and is followed by the
        ''' upper bounds of the Pwp node grid, or -1 for both when no results are written. Then come
        ''' a column-name line, a unit line and one line per node.
        ''' </summary>
        Public Sub WriteFlownetOneStage(ByRef ST As Stage, ByRef iST As Integer, ByRef D As String, ByRef MyVER As Double, ByRef FileNo As Int32, ByRef MyI As ProjectInformation)
            Dim i, j, k As Integer  ' counters for the loop
            Dim nW As Integer  ' number of points in the wall
            Dim nN As Integer  ' number of nodes
            Dim nP As Integer  ' number of (maximum) pressures at each node
            Dim Ctxt As String
            Dim CtxtL As String
            Dim CtxtS As String
            Ctxt = ""
            CtxtL = MyI.UnitL
            CtxtS = MyI.UnitS

            If ST.FlowNetIsCalculated = True Then
                Ctxt = Ctxt & "*Flownet results exist for stage " & iST & ": " & ST.NAME & vbNewLine
                Try
                    ' A failure while taking either bound is treated like missing results, so -1
                    ' is written and the block ends after that line.
                    nW = ST.Pwp.GetUpperBound(0)
                    nN = ST.Pwp.GetUpperBound(1)
                Catch ex As Exception
                    nW = -1
                    nN = -1
                End Try
            Else

                Ctxt = Ctxt & "*Flownet results DO NOT exist for stage " & iST & ": " & ST.NAME & vbNewLine
                nW = -1
                nN = -1
            End If
            ' The vbNewLine added above makes this PrintLine write two lines: the stage message
            ' and then nW D nN.
            Ctxt = Ctxt & nW & D & nN
            PrintLine(FileNo, Ctxt)
            Ctxt = ""

            ' With either bound at -1 nothing more is written, and the reader gets only the two
            ' lines above for this stage.
            If nW < 0 Or nN < 0 Then
                Exit Sub
            End If

            ' Column names and units go out together as two lines; both list 24 columns in the
            ' same order as the first 24 values of each node line.
            Ctxt = Ctxt & "i" & D
            Ctxt = Ctxt & "j" & D
            Ctxt = Ctxt & "IsActive" & D
            Ctxt = Ctxt & "IsAboveGWT" & D
            Ctxt = Ctxt & "ClosedFlow" & D
            Ctxt = Ctxt & "DefinedHead" & D
            Ctxt = Ctxt & "X" & D
            Ctxt = Ctxt & "Y" & D
            Ctxt = Ctxt & "FS" & D
            Ctxt = Ctxt & "FShyd" & D
            Ctxt = Ctxt & "H" & D
            Ctxt = Ctxt & "Ho" & D
            Ctxt = Ctxt & "Hp" & D
            Ctxt = Ctxt & "kx" & D
            Ctxt = Ctxt & "ky" & D
            Ctxt = Ctxt & "n" & D
            Ctxt = Ctxt & "nPoisson" & D
            Ctxt = Ctxt & "OnWallIndex" & D
            Ctxt = Ctxt & "qZ" & D
            Ctxt = Ctxt & "qZperm" & D
            Ctxt = Ctxt & "qZtemp" & D
            Ctxt = Ctxt & "u" & D
            Ctxt = Ctxt & "SVE" & D
            Ctxt = Ctxt & "SVT" & vbNewLine

            Ctxt = Ctxt & "Node" & D
            Ctxt = Ctxt & "Node" & D
            Ctxt = Ctxt & "(T/F)" & D
            Ctxt = Ctxt & "(T/F)" & D
            Ctxt = Ctxt & "(T/F)" & D
            Ctxt = Ctxt & "(T/F)" & D
            Ctxt = Ctxt & CtxtL & D
            Ctxt = Ctxt & CtxtL & D
            Ctxt = Ctxt & "-" & D
            Ctxt = Ctxt & "-" & D
            Ctxt = Ctxt & CtxtL & D
            Ctxt = Ctxt & CtxtL & D
            Ctxt = Ctxt & CtxtL & D
            Ctxt = Ctxt & MyI.UnitL & "/sec" & D
            Ctxt = Ctxt & MyI.UnitL & "/sec" & D
            Ctxt = Ctxt & "-" & D
            Ctxt = Ctxt & "-" & D
            Ctxt = Ctxt & "-" & D

            Ctxt = Ctxt & CtxtS & D
            Ctxt = Ctxt & CtxtS & D
            Ctxt = Ctxt & CtxtS & D
            Ctxt = Ctxt & CtxtS & D
            Ctxt = Ctxt & CtxtS & D
            Ctxt = Ctxt & CtxtS
            PrintLine(FileNo, Ctxt)

            Ctxt = ""
            ' Nodes are written with i in the outer loop and j in the inner loop; a grid with
            ' bounds 2 and 4 gives 3 × 5 = 15 lines.
            For i = 0 To nW
                For j = 0 To nN
                    Ctxt = Ctxt & i & D
                    Ctxt = Ctxt & j & D
                    Ctxt = Ctxt & ST.Pwp(i, j).IsActive & D
                    Ctxt = Ctxt & ST.Pwp(i, j).IsAboveGWT & D
                    Ctxt = Ctxt & ST.Pwp(i, j).ClosedFlow & D
                    Ctxt = Ctxt & ST.Pwp(i, j).DefinedHead & D
                    Ctxt = Ctxt & ST.Pwp(i, j).X & D
                    Ctxt = Ctxt & ST.Pwp(i, j).Y & D
                    Ctxt = Ctxt & ST.Pwp(i, j).FS & D
                    Ctxt = Ctxt & ST.Pwp(i, j).FShyd & D
                    Ctxt = Ctxt & ST.Pwp(i, j).H & D
                    Ctxt = Ctxt & ST.Pwp(i, j).Ho & D
                    Ctxt = Ctxt & ST.Pwp(i, j).Hp & D
                    Ctxt = Ctxt & ST.Pwp(i, j).kx & D
                    Ctxt = Ctxt & ST.Pwp(i, j).ky & D
                    Ctxt = Ctxt & ST.Pwp(i, j).n & D
                    Ctxt = Ctxt & ST.Pwp(i, j).nPoisson & D
                    Ctxt = Ctxt & ST.Pwp(i, j).OnWallIndex & D
                    Ctxt = Ctxt & ST.Pwp(i, j).qZ & D
                    Ctxt = Ctxt & ST.Pwp(i, j).qZperm & D
                    Ctxt = Ctxt & ST.Pwp(i, j).qZtemp & D
                    Ctxt = Ctxt & ST.Pwp(i, j).u & D
                    Ctxt = Ctxt & ST.Pwp(i, j).SVE & D
                    Ctxt = Ctxt & ST.Pwp(i, j).SVT & D
                    ' After the 24 named columns each line also holds n a second time, then the
                    ' upper bound of Fr, then each Fr value, which the header lines do not list.
                    Ctxt = Ctxt & ST.Pwp(i, j).n & D

                    ' A missing Fr array, or a failure while reading its bound, gives -1, so the
                    ' line carries no Fr values.
                    Try
                        If ST.Pwp(i, j).Fr IsNot Nothing Then
                            nP = ST.Pwp(i, j).Fr.GetUpperBound(0)
                        Else
                            nP = -1
                        End If
                    Catch ex As Exception
                        nP = -1
                    End Try
                    ' With three Fr values the line holds "2" and then the three values, each
                    ' followed by D.
                    Ctxt = Ctxt & nP & D
                    If nP >= 0 Then
                        For k = 0 To nP
                            Ctxt = Ctxt & ST.Pwp(i, j).Fr(k) & D
                        Next k

                    End If
                    ' "BLANK" closes every node line, so the last Fr value, or the -1 bound, is
                    ' still followed by D.
                    Ctxt = Ctxt & "BLANK"
                    PrintLine(FileNo, Ctxt)
                    Ctxt = ""

                Next j
            Next i
        End Sub

        ''' <summary>
        ''' Reads the block written by WriteFlownetResults: header, highest stage index, each stage
        ''' block through ReadFlownetOneStage, then the footer line.
        ''' </summary>
        Public Sub ReadFlownetResults(ByRef ST As List(Of Stage), ByRef nC As Integer, ByRef e As String, ByRef MyVER As Double, ByRef D As String, ByRef nFILE As Integer)
            ReadFileLineAndResetN(e, nFILE, nC)
            Dim Ctxt As String = GetTextToCharNew(e, nC)
            Dim i As Integer
            Dim nST As Integer

            ReadFileLineAndResetN(e, nFILE, nC)
            Ctxt = GetTextToCharNew(e, nC)
            ' The implicit conversion turns the text into the highest stage index, so "2" means
            ' three stage blocks follow and "-1" means none.
            nST = Ctxt

            ' ST must already hold at least nST + 1 stages, because each block is read into the
            ' existing stage at index i.
            For i = 0 To nST
                ReadFlownetOneStage(ST(i), nC, e, D, MyVER, nFILE)

            Next i
            ' Consumes the footer line so the next reader starts on the following section.
            ReadFileLineAndResetN(e, nFILE, nC)
            Ctxt = GetTextToCharNew(e, nC)

        End Sub


    End Class
End Module

End Namespace
