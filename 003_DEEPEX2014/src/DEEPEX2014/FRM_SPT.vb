' Edits working copies of the project's SPT records in a modal dialog. The second constructor
' copies each record into BorTemp, lists the names in BoringList, shows the dialog, and on OK
' writes the copies back and remaps each design section's SPTindex. MyLST runs parallel to BorTemp
' and records each entry's original position, so ExamineDSforSPT can translate old indices to new
' ones. Selecting a list entry fills the text boxes and grid through UpdateSPT, and the Validated
' handlers write each edited field back into the selected BorTemp record. Grid edits, added rows,
' deletions and inserts keep the record's DP array in step with the grid and sorted by ascending
' Z.
Imports DEEPEX2014.MOD_SPT
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class FRM_SPT
    ''' <summary>
    ''' Set only by the OK button; the constructor reads it after ShowDialog returns to decide
    ''' whether to commit the working copies.
    ''' </summary>
    Public GetValues As Boolean
    ''' <summary>
    ''' Working copies edited by the form; Project3D.SPT_Records is rebuilt from these only when OK
    ''' is pressed.
    ''' </summary>
    Dim BorTemp As New List(Of SPT_Record)
    ''' <summary>
    ''' Raised while code writes grid cells (UpdateSPTgrid, DGV2_AddRow) so DGV2_CellValidated
    ''' ignores those writes instead of storing them and re-sorting mid-refill.
    ''' </summary>
    Dim InvokeValidateB As Boolean = False
    ''' <summary>
    ''' Entry i holds the index that BorTemp(i) had in Project3D.SPT_Records when the form opened,
    ''' or -1 for a record added or imported since. Example: open with records 0,1,2, delete the
    ''' second, add one, and MyLST becomes 0,2,-1.
    ''' </summary>
    Dim MyLST() As Integer
    ''' <summary>
    ''' Builds and localizes the form and registers its controls into the given XML node; it neither
    ''' loads records nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Runs the whole dialog inside New, so editing and committing finish before the constructor
    ''' returns; a negative iRec starts on the first record.
    ''' </summary>
    Public Sub New(ByRef nSEC As Integer, ByRef iRec As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim n As Integer
        InitFormLocale(Me)
        If Project3D.SPT_Records IsNot Nothing Then
            n = Project3D.SPT_Records.Count - 1
            If n >= 0 Then
                ReDim MyLST(n)
                For i = 0 To Project3D.SPT_Records.Count - 1
                    BorTemp.Add(New SPT_Record)
                    ' At the start every record maps to its own position.
                    MyLST(i) = i
                    Project3D.SPT_Records(i).CopyTo(BorTemp(i))
                    BoringList.Items.Add(Project3D.SPT_Records(i).Name)
                Next i
                ' Setting SelectedIndex raises SelectedIndexChanged, which fills the text boxes
                ' and grid from that record.
                BoringList.SelectedIndex = Math.Max(iRec, 0)
            End If
        End If
        ' With no records, the editing groups, the list and the delete button stay disabled, so
        ' only Add or Import can start.
        EnableBoxes(BorTemp)
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()
        If GetValues Then
            If Project3D.SPT_Records Is Nothing Then Project3D.SPT_Records = New List(Of SPT_Record)
            If BorTemp IsNot Nothing Then
                n = BorTemp.Count - 1
                ' The project list is rebuilt in BorTemp order, so record positions shift after
                ' any delete, add or import; the remap below depends on this.
                Project3D.SPT_Records.Clear()
                For i = 0 To n
                    Project3D.SPT_Records.Add(New SPT_Record)
                    BorTemp(i).CopyTo(Project3D.SPT_Records(i))
                Next i
            Else
                Project3D.SPT_Records.Clear()
            End If
            ' Moves each design section's SPTindex from old positions to new ones using MyLST.
            ExamineDSforSPT(Project3D.DesignSections, MyLST)
        End If
    End Sub

    Private Sub UpdateSPT(ByRef S As SPT_Record)
        ' A failing assignment, such as a date outside the picker's range, is skipped and the rest
        ' still run.
        On Error Resume Next
        TXT_Name.Text = S.Name
        TXT_Company.Text = S.MyCompany
        TXT_Operator.Text = S.MyOperator
        TXT_Z.Text = S.TopEL
        TXT_nEfficiency.Text = S.nEfficiency
        MyDate.Value = S.MyDate
        UpdateSPTgrid(S)
    End Sub

    ''' <summary>
    ''' Rewrites the grid from S.DP, putting Z, SPT and RQD in columns 0, 1 and 2. If Rows.Clear
    ''' throws and rows remain, those rows are reused and only the missing ones are added.
    ''' </summary>
    Private Sub UpdateSPTgrid(ByRef S As SPT_Record)
        Dim i, n As Integer
        Dim pDG As Boolean = False
        ' Raised before clearing so the cell events fired by the refill are ignored.
        InvokeValidateB = True
        Try
            DGV.Rows.Clear()
        Catch ex As Exception
            If DGV.Rows.Count > 0 Then pDG = True
        End Try
        Try
            n = S.DP.GetUpperBound(0)
            Dim LC As Integer
            For i = 0 To n
                LC = DGV.Rows.Count - 1
                If Not (pDG) Or i > LC Then DGV.Rows.Add()
                DGV(0, i).Value = S.DP(i).Z
                DGV(1, i).Value = S.DP(i).SPT
                DGV(2, i).Value = S.DP(i).RQD
            Next i
        Catch ex As Exception
        End Try
        ' Reset even after an error, because both catches swallow exceptions.
        InvokeValidateB = False
    End Sub

    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTNcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub

    Private Sub RBTN_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Add.Click
        Dim N As Integer = -1
        If BorTemp IsNot Nothing Then N = BorTemp.Count - 1
        N = N + 1
        ' MyLST grows with BorTemp so the two stay parallel.
        ReDim Preserve MyLST(N)
        BorTemp.Add(New SPT_Record)
        ' A new record has no original position.
        MyLST(N) = -1
        BorTemp(N).TopEL = Project3D.Borings(Project3D.DesignSections(nDesignSection).BoringIndex).Z
        ' When a previous record exists, the new one copies it and is then cut down to a single
        ' point, keeping the first layer.
        If N > 0 Then
            BorTemp(N - 1).CopyTo(BorTemp(N))
            ReDim Preserve BorTemp(N).DP(0)
        End If
        ' Named after copying so it does not keep the previous record's name; with two existing
        ' records N is 2 and the name is "SPT 3".
        BorTemp(N).Name = "SPT " & CStr(N + 1)
        BoringList.Items.Add(BorTemp(N).Name)
        BoringList.SelectedIndex = N
        EnableBoxes(BorTemp)
    End Sub

    Private Sub RBTN_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete.Click
        If BorTemp IsNot Nothing Then
            Dim N As Integer = BoringList.SelectedIndex
            Dim S As New SPT_Record
            ' DeleteRecord removes entry N from BorTemp, and MyLST loses the same entry so the
            ' mapping stays aligned.
            S.DeleteRecord(BorTemp, N)
            Array_RemoveItem(MyLST, N)
            BoringList.Items.RemoveAt(N)
            EnableBoxes(BorTemp)
            If BorTemp IsNot Nothing AndAlso BorTemp.Count > 0 Then
                ' Selects the entry above the deleted one, or the first entry; deleting index 0 of
                ' 3 selects the new index 0.
                N = Math.Max(N - 1, 0)
                BoringList.SelectedIndex = N
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables editing only when the list holds at least one record.
    ''' </summary>
    Private Sub EnableBoxes(ByRef S As List(Of SPT_Record))
        Dim pTF As Boolean = True
        If S Is Nothing Then pTF = False
        If S.Count = 0 Then pTF = False
        EfgGroupBox2.Enabled = pTF
        EfgGroupBox3.Enabled = pTF
        BoringList.Enabled = pTF
        RBTN_Delete.Enabled = pTF
    End Sub

    Private Sub BTN_DeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DeleteLayer.Click
        Dim nRDG, nSEC, nR As Integer
        nRDG = DGV.CurrentRow.Index
        nSEC = BoringList.SelectedIndex
        nR = DGV.Rows.Count
        Try
            ' A layer is removed only when the grid has more than one row and the record has more
            ' than one point. The grid row goes first, then DP is rebuilt from the grid, sorted
            ' and shown again.
            If nR > 1 And nRDG >= 0 And BorTemp(nSEC).DP.GetUpperBound(0) > 0 Then
                DGV.Rows.RemoveAt(nRDG)
                GetBoringFromDG(BorTemp(nSEC), DGV)
                SortLayerData(BorTemp(nSEC))
                UpdateSPTgrid(BorTemp(nSEC))
            Else
                MsgBox("Boring must have atleast one layer", MsgBoxStyle.OkOnly, "Warning: cannot delete last layer")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNinsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Insert.Click
        ' Any error jumps to BadExit, leaving the grid as it was.
        On Error GoTo BadExit
        Dim nRDG, nSEC, nR As Integer, NewPoint As Double
        nRDG = DGV.CurrentRow.Index
        nSEC = BoringList.SelectedIndex
        nR = DGV.Rows.Count
        ' The current row is clamped to the range 0 through the last DP index.
        nRDG = Math.Max(0, nRDG)
        nRDG = Math.Min(nRDG, BorTemp(nSEC).DP.GetUpperBound(0))

        ' On the first row nothing is inserted: the method exits whether or not the top Z equals
        ' NewPoint, which is still 0 here.
        If nRDG = 0 Then
            Dim El1 As Double
            El1 = DGV(0, 0).Value
            If NewPoint = El1 Then
                Exit Sub
            End If
        Else
            ' A middle row gets a point halfway between the row above and the current row; rows at
            ' Z 2 and 6 with row 1 current give 4, inserted at index 1.
            NewPoint = 0.5 * (DGV(0, nRDG - 1).Value + DGV(0, nRDG).Value)
            Dim nRow As Integer = DGV.Rows.Count
            If nRDG < nRow - 1 Then
                BorTemp(nSEC).InsertPoint(nRDG, NewPoint)
            Else
                ' On the last data row, DP grows by one point, whose Z is set to its own value
                ' plus 5.
                nRDG = nRDG + 1
                ReDim Preserve BorTemp(nSEC).DP(nRDG)
                NewPoint = BorTemp(nSEC).DP(nRDG).Z + 5
                BorTemp(nSEC).DP(nRDG).Z = NewPoint
            End If
        End If
        If nRDG = 0 Then
            Exit Sub
        End If
        UpdateSPTgrid(BorTemp(nSEC))
BadExit:
    End Sub

    Private Sub DGV2_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i = 0.0, n As Integer
        Try
            n = BoringList.SelectedIndex + 1
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores an edited cell into the selected record's DP by column. A Z edit re-sorts the points
    ''' and refills the grid.
    ''' </summary>
    Private Sub DGV2_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim iCol, iRow, nSEC As Integer
        Dim MyStr As String = ""
        Dim ElDepth1 As Double
        Dim i = 0.0

        ' Skips cell writes made by code.
        If InvokeValidateB Then Exit Sub
        Try
            nSEC = BoringList.SelectedIndex
            iCol = e.ColumnIndex
            iRow = e.RowIndex
            MyStr = CStr(sender(iCol, iRow).Value.ToString)
            Select Case iCol
                Case 0
                    ElDepth1 = CDbl(MyStr)
                    BorTemp(nSEC).DP(iRow).Z = CDbl(MyStr)
                    SortLayerData(BorTemp(nSEC))
                    UpdateSPTgrid(BorTemp(nSEC))
                Case 1
                    BorTemp(nSEC).DP(iRow).SPT = CInt(MyStr)
                Case 2
                    BorTemp(nSEC).DP(iRow).RQD = CDbl(MyStr)
            End Select
            iRow = iRow
        Catch ex As Exception
            Try
                Select Case iCol
                    Case 0
                        MyStr = CStr(BorTemp(nSEC).DP(iRow).Z)
                    Case 1
                        MyStr = CStr(BorTemp(nSEC).DP(iRow).SPT)
                    Case 2
                        MyStr = CStr(BorTemp(nSEC).DP(iRow).RQD)
                End Select
                DGV(iCol, iRow).Value = MyStr
            Catch
            End Try
        End Try
    End Sub

    Private Sub DGV2_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        Dim iRow, nSEC, nRow As Integer
        nRow = e.Row.Index
        nSEC = BoringList.SelectedIndex
        ' Rows.Count includes the just-committed row and the new-row placeholder, so subtracting 2
        ' gives the committed row's index. With 3 data rows, the count is 5, nRow is 3 and DP
        ' grows to 4 points.
        nRow = DGV.Rows.Count
        nRow = nRow - 2
        Dim DZ As Double = 5.0
        ' The default depth step is 5, or 1.5 when UnitSystem is above 1.
        If Project3D.GeneralInfo.UnitSystem > 1 Then DZ = 1.5
        Try
            ReDim Preserve BorTemp(nSEC).DP(nRow)
            InvokeValidateB = True
            With BorTemp(nSEC)
                Try
                    iRow = nRow
                    ' The new row takes its SPT from the row above, and its shown Z is the row
                    ' above plus DZ. On the first row, iRow - 1 is -1, and the inner catch skips
                    ' these defaults.
                    .DP(iRow).SPT = .DP(iRow - 1).SPT
                    DGV(0, iRow).Value = .DP(iRow - 1).Z + DZ
                    DGV(1, iRow).Value = .DP(iRow - 1).SPT
                Catch ex As Exception
                End Try
            End With
        Catch
        End Try
        InvokeValidateB = False
    End Sub

    Private Sub DGV2_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim nRow As Integer = DGV.Rows.Count
        ' The placeholder row is not counted, so deleting the last real row is cancelled.
        If DGV.AllowUserToAddRows Then nRow = nRow - 1
        If nRow <= 1 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DGV2_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV.UserDeletedRow
        Dim iRow, nSEC, nRow As Integer
        iRow = e.Row.Index
        nSEC = BoringList.SelectedIndex
        nRow = DGV.Rows.Count
        ' After a user deletion, DP is rebuilt from the remaining grid rows, sorted and shown
        ' again.
        GetBoringFromDG(BorTemp(nSEC), DGV)
        SortLayerData(BorTemp(nSEC))
        If nRow >= 1 Then
            UpdateSPTgrid(BorTemp(nSEC))
        End If
    End Sub

    ''' <summary>
    ''' Exchange sort by ascending Z that swaps Z, SPT and RQD together, so each point keeps its
    ''' values. Example: Z 6,2,4 becomes 2,4,6. The grid is refilled only if something moved.
    ''' </summary>
    Private Sub SortLayerData(ByRef B As SPT_Record)
        'This function sorts the Design points based on elevation from top to bottom of boring
        Dim i, ii, nD As Integer
        Dim pTF As Boolean = False
        Try
            nD = B.DP.GetUpperBound(0)
            If nD > 0 Then
                For i = 0 To nD - 1
                    For ii = i + 1 To nD
                        If B.DP(i).Z > B.DP(ii).Z Then
                            SwapValues(B.DP(i).Z, B.DP(ii).Z)
                            SwapValues(B.DP(i).SPT, B.DP(ii).SPT)
                            SwapValues(B.DP(i).RQD, B.DP(ii).RQD)
                            pTF = True
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            MsgBox(ex)
        End Try
        i = i
        Try
            If pTF Then UpdateSPTgrid(B)
        Catch
        End Try
    End Sub

    Private Sub GetBoringFromDG(ByRef B As SPT_Record, ByRef DG As DataGridView)
        'This function reads the data in the Datagrid and loads it in the Boring Array
        Try
            Dim i, n As Integer
            ' Rows.Count - 1 leaves out the new-row placeholder; 4 grid rows give 3 points. An
            ' error part-way leaves DP only partly updated.
            n = DG.Rows.Count - 1
            ReDim Preserve B.DP(n - 1)
            For i = 0 To n - 1
                B.DP(i).Z = DG(0, i).Value
                B.DP(i).SPT = DG(1, i).Value
                B.DP(i).RQD = DG(2, i).Value
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXTZ_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        ' Stores the accepted top elevation in the selected record; it runs only after
        ' TXTZ_Validating did not cancel.
        BorTemp(SelInd).TopEL = CDbl(pS)
    End Sub

    Private Sub TXTZ_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ' Any exception from ValidatePositiveNumber or CDbl cancels the focus change and shows
            ' its message next to the box.
            ValidatePositiveNumber(sender)
            Dim Z As Double
            Z = CDbl(sender.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message())
        End Try
    End Sub

    Private Sub TXTZ_nEFF(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_nEfficiency.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        ' Stores the accepted efficiency after TXT_Neff_Validating has passed.
        BorTemp(SelInd).nEfficiency = CDbl(pS)
    End Sub

    Private Sub TXT_Neff_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_nEfficiency.Validating
        Try
            ' Accepts 0 to 100, labelled with "%".
            ValidateNumber(sender, 0, 100, "%")
            Dim Z As Double
            Z = CDbl(sender.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message())
        End Try
    End Sub

    Private Sub TXTName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        BorTemp(SelInd).Name = pS
        ' Keeps the list entry in step with the edited name.
        BoringList.Items(BoringList.SelectedIndex) = BorTemp(SelInd).Name
    End Sub

    Private Sub TXTOperator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Operator.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        BorTemp(SelInd).MyOperator = pS
    End Sub

    Private Sub TXTMyCompany_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Company.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        BorTemp(SelInd).MyCompany = pS
    End Sub
    Private Sub MyDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyDate.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SelInd As Integer = BoringList.SelectedIndex
        Dim pS As String = sender.text
        BorTemp(SelInd).MyDate = MyDate.Value
    End Sub

    Private Sub TXTName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating, TXT_Operator.Validating, TXT_Company.Validating
        Try
            Dim T As String = sender.Text
            ' An empty name, operator or company is stored as a single space.
            If T = "" Then sender.text = " "
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message())
        End Try

    End Sub

    Private Sub BoringList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoringList.SelectedIndexChanged
        Dim i As Integer = BoringList.SelectedIndex
        ' Clamped because the index can be -1, such as while list items are being removed.
        i = Math.Max(i, 0)
        If BorTemp Is Nothing OrElse BorTemp.Count = 0 Then Exit Sub
        UpdateSPT(BorTemp(i))
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        ' Closes file number 109 before browsing; the import below reads through that same number.
        FileClose(109)
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_Ok(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        On Error GoTo BadExit
        If OpenFileDialog1.FileName = "" Then Exit Sub
        Dim S As New SPT_Record
        Dim iOLDS As Integer = -1
        If BorTemp IsNot Nothing Then iOLDS = BorTemp.Count - 1
        ' Imported records are appended to BorTemp. Only entries past the old last index get list
        ' items and a MyLST value of -1, and the last record is selected. Any error jumps to
        ' BadExit.
        S.ImportFromTabFile(109, OpenFileDialog1.FileName, BorTemp)
        ReDim Preserve MyLST(BorTemp.Count - 1)
        For i = iOLDS + 1 To BorTemp.Count - 1
            BoringList.Items.Add(BorTemp(i).Name)
            MyLST(i) = -1
        Next i
        EnableBoxes(BorTemp)
        BoringList.SelectedIndex = BorTemp.Count - 1
BadExit:
    End Sub

    ''' <summary>
    ''' Applies the single-section remap to every design section.
    ''' </summary>
    Private Sub ExamineDSforSPT(ByRef DS() As DesignSection, ByRef S() As Integer)
        For i = 0 To DS.GetUpperBound(0)
            ExamineDSforSPT(DS(i), S)
        Next
    End Sub
    ''' <summary>
    ''' A negative SPTindex is left alone. Otherwise SPTindex becomes the position in S whose
    ''' original index matches it, or -1 if that record was deleted or S is Nothing. With S =
    ''' 0,2,-1, an index of 2 becomes 1 and an index of 1 becomes -1.
    ''' </summary>
    Private Sub ExamineDSforSPT(ByRef DS As DesignSection, ByRef S() As Integer)
        Dim i, n As Integer
        If DS.SPTindex < 0 Then Exit Sub
        If S Is Nothing Then
            DS.SPTindex = -1
        Else
            n = S.GetUpperBound(0)
            For i = 0 To n
                If S(i) = DS.SPTindex Then
                    DS.SPTindex = i
                    Exit Sub
                End If
            Next
            DS.SPTindex = -1
        End If

    End Sub

    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is set on load and cleared once the form is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not (Me.Visible) Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
