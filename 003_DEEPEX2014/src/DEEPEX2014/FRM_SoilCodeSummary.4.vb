' Edits the user soil-code combinations shown in grid DGR, which mirrors the list UserSoilCodes1,
' and keeps the design-section grid DGV_DSuserNew in step with it. Deleting a row removes the
' matching list entry and renumbers the UserCodeIndex of each MyComb entry. Editing a name writes
' it into the list and rebuilds the section grid while keeping each section's chosen code. Both
' import buttons parse a tab-separated text file into new grid rows. GetUserMultipleCodesOnly then
' rebuilds UserSoilCodes1 from the grid, and Update_DGR_UserDSnew refreshes the section grid, in
' that order. Saving writes the same database file through SaveExternalUserCodes after
' confirmation.
Namespace DEEPEX2014
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs before the grid removes a row, so the list entry at the same index is removed here, and
    ''' setting e.Cancel keeps grid and list aligned. Every failure, including the deliberate throw
    ''' below, lands in the Catch and cancels the delete. The section grid is refreshed afterwards
    ''' whether or not the delete went ahead.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        Dim iRowIndex As Integer
        Dim iRowCount As Integer
        Try
            iRowIndex = e.Row.Index
            iRowCount = DGR.Rows.Count - 1
            ' When the grid holds one row, Rows.Count - 1 is 0. The throw is then caught and the
            ' delete cancelled, so a user delete is refused at one row.
            If iRowCount = 0 Then Throw New System.Exception
            UserSoilCodes1.RemoveAt(iRowIndex)
            ' Combinations point into UserSoilCodes1 by index, so they are renumbered to match the
            ' shortened list. With rows 0 to 4 and row 2 deleted, an entry on 2 is reset to 0 and
            ' excluded, 3 becomes 2, 4 becomes 3, and 0 and 1 stay as they are.
            For Each SCU As MultCodeUse In MyComb
                If SCU.UserCodeIndex = iRowIndex Then
                    SCU.UserCodeIndex = 0
                    SCU.CodesIsIncluded = False
                ElseIf SCU.UserCodeIndex > iRowIndex Then
                    SCU.UserCodeIndex = Math.Max(SCU.UserCodeIndex - 1, 0)
                End If
            Next
        Catch ex As Exception
            e.Cancel = True
        End Try
        Try
            ' Rebuilds the section grid from the current list so its code choices reflect the
            ' removal. It runs in its own Try, so a failure here does not change the cancel
            ' decision above.
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
        Catch ex As Exception
        End Try
        iRowIndex = iRowIndex
    End Sub
    Private Sub DGR_UserDeletedRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR.UserDeletedRow
        Dim iRowIndex As Integer
        Try
            iRowIndex = e.Row.Index
        Catch ex As Exception
        End Try
        Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fires after an edited cell passes validation. On Error Resume Next makes any failing
    ''' statement fall through to the next one instead of leaving the handler. Only edits to columns
    ''' 0 and 1 set UdP and trigger the rebuild of the section grid. Edits to other columns only
    ''' pass the row's code and index to GetUserMultipleCodeOnlyFromLine.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated
        Dim ThisColInd As Integer
        Dim ThisRowIndex As Integer

        Dim NewValStr As String
        On Error Resume Next

        ThisColInd = e.ColumnIndex
        ThisRowIndex = e.RowIndex
        NewValStr = DGR(ThisColInd, ThisRowIndex).Value.ToString
        Dim UdP As Boolean
        Select Case ThisColInd
            Case 0
                UdP = True
                UserSoilCodes1(ThisRowIndex).Name = NewValStr
            Case 1
                UdP = True
                UserSoilCodes1(ThisRowIndex).S(0).Name = NewValStr
        End Select
        GetUserMultipleCodeOnlyFromLine(UserSoilCodes1(ThisRowIndex), ThisRowIndex)
        If UdP Then
            ' Each section cell in column 1 holds text whose part before the first colon is a
            ' position in the choice list. The positions are saved, the grid is rebuilt with the
            ' new names, and each cell is set back to the item at its old position. For example, a
            ' cell reading "3: ..." gives 3, and after the rebuild it takes COL_UseList.Items(3),
            ' the renamed text at the same place. The section grid needs at least NumDS + 1 rows.
            Dim NumDS As Integer = Project3D.DesignSections.GetUpperBound(0)
            Dim TextSTR As String
            Dim CurCodeUseIndex(0 To NumDS) As Integer
            For I As Integer = 0 To NumDS
                TextSTR = DGV_DSuserNew(1, I).Value.ToString
                TextSTR = TextSTR.Substring(0, TextSTR.IndexOf(":"))
                CurCodeUseIndex(I) = CInt(TextSTR)
            Next
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
            For I As Integer = 0 To NumDS
                DGV_DSuserNew(1, I).Value = COL_UseList.Items(CurCodeUseIndex(I)).ToString
            Next
        End If
    End Sub
    ''' <summary>
    ''' An attached handler, even an empty one, stops the grid from showing its default error dialog
    ''' when a cell value does not fit its column, such as a value missing from a combo box's list.
    ''' </summary>
    Private Sub DGR_DSuser_Error(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_DSuserNew.DataError

    End Sub

    ''' <summary>
    ''' Runs when the user confirms a file in OpenFileDialog1. Yes clears the grid so the file
    ''' replaces the combinations; No keeps them and appends the file's records. Each step has its
    ''' own Try, so the rebuild of the codes and the section-grid refresh still run when an earlier
    ''' step fails. The refresh runs even with no file name.
    ''' </summary>
    Private Sub OpenFileOK(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        OpenFileDialog1.Filter = "TEXT FILES (*.TXT)|*.TXT"
        Dim FileStr As String = OpenFileDialog1.FileName
        If FileStr <> "" Then

            Dim MessBoxStr As String
            MessBoxStr = "Would you like to replace all existing combinations?"
            If MsgBox(MessBoxStr, MsgBoxStyle.YesNo, MyProgName & ": Warning") = MsgBoxResult.Yes Then
                Try
                    DGR.Rows.Clear()
                Catch ex As Exception
                End Try
            End If
            Try
                InsertCombsFromFIle1(FileStr)
            Catch ex As Exception
            End Try
            Try
                GetUserMultipleCodesOnly(UserSoilCodes1)
            Catch ex As Exception
            End Try
        End If
        Try
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only shows the dialog. The import itself runs in OpenFileOK when a file is confirmed, so
    ''' cancelling the dialog leaves everything unchanged.
    ''' </summary>
    Private Sub BTN_ImportFromTXT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ImportFromTXT.Click
        OpenFileDialog1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Imports from the fixed database file under ParentDirectory, the same path
    ''' BTN_SaveDatabase_Click writes, so saved combinations can be reloaded. Codes are rebuilt and
    ''' the section grid refreshed afterwards even when the import fails.
    ''' </summary>
    Private Sub BTN_ImportDatabase_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ImportDatabase.Click
        Dim FileStr As String = ParentDirectory & "TXTdata\SoilCodeDatabase.txt"
        Try
            Dim MBString As String
            Dim iMB As Integer = 1
            MBString = "Would you like to replace all existing combinations?"
            If MsgBox(MBString, MsgBoxStyle.YesNo, MyProgName & ": Warning") = MsgBoxResult.Yes Then
                Try
                    DGR.Rows.Clear()
                Catch ex As Exception
                End Try
            End If
            FileStr = ParentDirectory
            FileStr = FileStr & "TXTdata\SoilCodeDatabase.txt"
            InsertCombsFromFIle1(FileStr)
        Catch ex As Exception
        End Try
        Try
            GetUserMultipleCodesOnly(UserSoilCodes1)
        Catch ex As Exception
        End Try
        Try
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends one grid row per record of a tab-separated file: a header line, then records of 42
    ''' fields each, the first 41 ending in a tab and the last in a line break. The file is read
    ''' whole into one string and cut field by field, with iStart moving past each field and its
    ''' one-character tab. RowIndex and MyCode stay text. Id and the three _c fields go through
    ''' CInt, the rest through CDbl, both following the current culture's number format. An
    ''' unreadable field stops the import with a message, keeping the rows added before it.
    ''' </summary>
    Private Sub InsertCombsFromFIle1(ByRef MyFileToOpen As String)
        If MyFileToOpen <> "" Then
            Dim NewStrLn As String
            Dim iStart As Integer
            Dim iFind As Integer
            Dim myLine As String
            Dim TStr1 As String
            Dim RowIndex As String
            Dim MyCode As String
            Dim Id As Integer
            Dim mHmult As Double
            Dim mHmin As Double
            Dim mHmax As Double
            Dim mHresid As Double
            Dim mLmult As Double
            Dim mLmin As Double
            Dim mLmax As Double
            Dim mLresid As Double
            Dim sEstimation As Double
            Dim sMin As Double
            Dim sMax As Double
            Dim kc As Double
            Dim kcmin As Double
            Dim kcmax As Double
            Dim fo As Double
            Dim fomin As Double
            Dim fomax As Double
            Dim rkfo_c As Integer
            Dim rckfo_c As Integer
            Dim rmv_c As Integer
            Dim phi As Double
            Dim phimin As Double
            Dim phimax As Double
            Dim c As Double
            Dim cmin As Double
            Dim cmax As Double
            Dim Exse As Double
            Dim Exsemin As Double
            Dim Exsemax As Double
            Dim Exwe As Double
            Dim Exwemin As Double
            Dim Exwemax As Double
            Dim pEstimation As Double
            Dim pMin As Double
            Dim pMax As Double
            Dim pCSS As Double
            Dim pRR As Double
            Dim PWP As Double
            Dim tau0 As Double
            Dim IC As Integer

            Try
                ' File number 6 is closed first in case it is still open, since FileOpen on a
                ' number already in use fails.
                FileClose(6)
            Catch ex As Exception
            End Try

            Try
                ' If the file cannot be opened, only the row headers are refreshed and no rows are
                ' added.
                FileOpen(6, MyFileToOpen, OpenMode.Input)
            Catch ex As Exception
                UpdateDGRuserRowHeaders()
                Exit Sub
            End Try
            Dim strAll As String
            Dim sOnce As String
            strAll = ""
            sOnce = ""
            ' first the whole file will get copied into a single string

            Dim iGnr As Integer : iGnr = 0
            Dim NumLineGuess As Integer
            NumLineGuess = -1

            Dim LNG As Integer
            LNG = -1
            Try
                Do While Not EOF(6)
                    sOnce = LineInput(6)
                    ' LineInput strips the line end, so each line is rejoined with vbCrLf. The
                    ' parse below can then find every record's end by vbCrLf, whatever ending the
                    ' file used.
                    strAll = strAll & sOnce & vbCrLf
                    NumLineGuess = NumLineGuess + 1
                Loop
                ' After the loop NumLineGuess is the line count minus one, the header taken off. An empty
                ' last line (the save writes one after the records) is taken off too, which leaves the
                ' number of records read.
                If sOnce = "" Then NumLineGuess = NumLineGuess + (-1)
                FileClose(6)

                TStr1 = strAll
                iStart = 0
                ' now we read the contain each code block 
                LNG = 1
                ' Skips the header line: the record search starts two characters past its end, the
                ' length of vbCrLf.
                iFind = TStr1.IndexOf(vbCrLf, iStart)
                NewStrLn = TStr1.Substring(iStart, iFind - iStart)
                iStart = iStart + NewStrLn.Length + 2
                Do
                    ' A missing delimiter makes IndexOf return -1, and Substring with a negative
                    ' length throws, which ends the loop in the Catch below.
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    RowIndex = myLine
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    MyCode = myLine
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Id = CInt(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mHmult = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mHmin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mHmax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mHresid = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mLmult = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mLmin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mLmax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    mLresid = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    sEstimation = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    sMin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    sMax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    kc = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    kcmin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    kcmax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    fo = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    fomin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    fomax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    rkfo_c = CInt(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    rckfo_c = CInt(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    rmv_c = CInt(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    phi = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    phimin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    phimax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    c = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    cmin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    cmax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exse = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exsemin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exsemax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exwe = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exwemin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    Exwemax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    pEstimation = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    pMin = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    pMax = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    pCSS = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1
                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    pRR = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    iFind = TStr1.IndexOf(vbTab, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    PWP = CDbl(myLine)
                    iStart = iStart + myLine.Length + 1

                    ' The last field ends in the line break instead of a tab, so iStart moves past
                    ' its two characters to the start of the next record.
                    iFind = TStr1.IndexOf(vbCrLf, iStart)
                    myLine = TStr1.Substring(iStart, iFind - iStart)
                    tau0 = CDbl(myLine)

                    iStart = iStart + myLine.Length + 2

                    ' LNG is raised only after a full record is parsed, so while a record is being
                    ' read it holds that record's number, counting from 1.
                    LNG = LNG + 1
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ' input the scanned data into user code database from flsde in this progran
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    DGR.Rows.Add()
                    IC = DGR.Rows.Count - 1
                    ' The file holds columns 0 to 41: the later ones start from the first standard code's, so that
                    ' the codes rebuilt from the grid (GetUserMultipleCodesOnly) read every row.
                    UpdateROWfromCB(IC, DGR, SoilCodes(0), 0)
                    ' The file's values overwrite the defaults just written, column by column in
                    ' file order.
                    DGR(0, IC).Value = RowIndex
                    DGR(1, IC).Value = MyCode
                    DGR(2, IC).Value = Id
                    DGR(3, IC).Value = mHmult
                    DGR(4, IC).Value = mHmin
                    DGR(5, IC).Value = mHmax
                    DGR(6, IC).Value = mHresid
                    DGR(7, IC).Value = mLmult
                    DGR(8, IC).Value = mLmin
                    DGR(9, IC).Value = mLmax
                    DGR(10, IC).Value = mLresid
                    DGR(11, IC).Value = sEstimation
                    DGR(12, IC).Value = sMin
                    DGR(13, IC).Value = sMax
                    DGR(14, IC).Value = kc
                    DGR(15, IC).Value = kcmin
                    DGR(16, IC).Value = kcmax
                    DGR(17, IC).Value = fo
                    DGR(18, IC).Value = fomin
                    DGR(19, IC).Value = fomax
                    DGR(20, IC).Value = rkfo_c
                    DGR(21, IC).Value = rckfo_c
                    DGR(22, IC).Value = rmv_c
                    DGR(23, IC).Value = phi
                    DGR(24, IC).Value = phimin
                    DGR(25, IC).Value = phimax
                    DGR(26, IC).Value = c
                    DGR(27, IC).Value = cmin
                    DGR(28, IC).Value = cmax
                    DGR(29, IC).Value = Exse
                    DGR(30, IC).Value = Exsemin
                    DGR(31, IC).Value = Exsemax
                    DGR(32, IC).Value = Exwe
                    DGR(33, IC).Value = Exwemin
                    DGR(34, IC).Value = Exwemax
                    DGR(35, IC).Value = pEstimation
                    DGR(36, IC).Value = pMin
                    DGR(37, IC).Value = pMax
                    DGR(38, IC).Value = pCSS
                    DGR(39, IC).Value = pRR
                    DGR(40, IC).Value = PWP
                    DGR(41, IC).Value = tau0

                    ' The exit check sits after the parse, so one record is always attempted.
                    ' NumLineGuess is the number of records, with or without an empty line after the
                    ' last one. For example, a header and 3 records give NumLineGuess 3, and the loop
                    ' stops after the third record.
                    If LNG > NumLineGuess Then
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                ' For example, if the first two records parse and a field of the third does not
                ' convert, LNG is 3 when the exception arrives and the message names record 3.
                ' Rows for records 1 and 2 stay in the grid.
                MsgBox("The import stopped at record " & LNG.ToString & " because it could not be read. The combinations may be incomplete." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, MyProgName & ": Warning")
            End Try

            ' Runs after success and failure alike, so the row headers match whatever rows were
            ' added.
            UpdateDGRuserRowHeaders()
        End If
    End Sub
    ''' <summary>
    ''' Asks for OK before overwriting the fixed database file that BTN_ImportDatabase_Click reads.
    ''' Only OK leads to SaveExternalUserCodes; Cancel makes no call to it.
    ''' </summary>
    Private Sub BTN_SaveDatabase_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SaveDatabase.Click
        Dim MyStr As String
        Dim WarnNumb As Integer
        Dim extFile As String
        extFile = ParentDirectory & "TXTdata\SoilCodeDatabase.txt"
        MyStr = "This action will alter permanent design approach in database: " & vbCrLf
        MyStr = MyStr & extFile & vbCrLf
        MyStr = MyStr & vbCrLf & "Do you want to proceed?"

        WarnNumb = MsgBox(MyStr, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")

        Try
            ' Releases file number 6 in case an earlier read left it open.
            FileClose(6)
        Catch ex As Exception
        End Try
        Try
            extFile = ParentDirectory
            extFile = extFile & "TXTdata\SoilCodeDatabase.txt"
        Catch ex As Exception
        End Try

        If WarnNumb = MsgBoxResult.Ok Then

            Try
                SaveExternalUserCodes(extFile)
            Catch ex As Exception
            End Try
        End If

    End Sub

End Class
End Namespace
