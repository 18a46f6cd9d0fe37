' Shows, for each entry of SLcomb, a results table in the DGR grid and copies it to the clipboard.
' The combo box CBXA is filled with one item per SLcomb element, and choosing an item runs
' GenerateFSTHtable on that element. The table it returns is indexed (column, row). Rows 0 and 1
' form the column headers and later rows become grid rows. The two copy buttons copy either the
' grid's clipboard content or the regenerated table as tab-delimited text.
Namespace DEEPEX2014
Public Class FRM_TrenchTableResults

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' The list must be filled before index 0 is selected, and that selection raises
        ' SelectedIndexChanged, which draws the first table.
        UpdateLst()
        Me.CBXA.SelectedIndex = 0


    End Sub

    Private Sub UpdateLst()

        Me.CBXA.Items.Clear()
        ' One item per element, so the combo index equals the SLcomb index used by the selection
        ' and copy handlers.
        For I = 0 To SLcomb.GetUpperBound(0)
            CBXA.Items.Add("Analysis " & I)
        Next

    End Sub

    Private Sub CBXA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBXA.SelectedIndexChanged

        Try

            Dim i As Integer = CBXA.SelectedIndex
            UpdateDGR(SLcomb(i))

        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateDGR(ByRef S As SlurryCombination)

        'Show current table in DGR

        DGR.Rows.Clear()
        DGR.Columns.Clear()
        Dim TemptablAnalysis(,) As String
        Try

            S.GenerateFSTHtable(S, TemptablAnalysis, True, Project3D.GeneralInfo)
            ' Rows 0 and 1 hold header text, so data starts at row 2.
            Dim NumRow As Integer = TemptablAnalysis.GetUpperBound(1)
            Dim L(TemptablAnalysis.GetUpperBound(0)) As String
            Dim i As Integer
            For i = 0 To TemptablAnalysis.GetUpperBound(0)
                DGR.Columns.Add("COL" & i, TemptablAnalysis(i, 0) & " " & TemptablAnalysis(i, 1))
                DGR.Columns(i).Width = 50
            Next

            ' Exactly columns 0 to 13 are copied, so the generated table needs at least 14
            ' columns. With fewer, the error is caught and shown in a message box.
            For R = 2 To NumRow
                L(0) = TemptablAnalysis(0, R)
                L(1) = TemptablAnalysis(1, R)
                L(2) = TemptablAnalysis(2, R)
                L(3) = TemptablAnalysis(3, R)
                L(4) = TemptablAnalysis(4, R)
                L(5) = TemptablAnalysis(5, R)
                L(6) = TemptablAnalysis(6, R)
                L(7) = TemptablAnalysis(7, R)
                L(8) = TemptablAnalysis(8, R)
                L(9) = TemptablAnalysis(9, R)
                L(10) = TemptablAnalysis(10, R)
                L(11) = TemptablAnalysis(11, R)
                L(12) = TemptablAnalysis(12, R)
                L(13) = TemptablAnalysis(13, R)

                DGR.Rows.Add(L)
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub BTN_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Copy.Click, BTN_Copy2.Click


        Try
            Dim NumCOls As Integer
            Dim NumRows As Integer
            Dim StringArray(,) As String
            Dim i, r, I2 As Integer

            ' The buttons are told apart by their Tag, 1 or 2. Any other tag copies nothing.
            Select Case CInt(sender.tag)
                Case 1
                    NumCOls = DGR.Columns.Count - 1
                    NumRows = DGR.Rows.Count
                    ReDim StringArray(NumCOls, NumRows)

                    'headers
                    For i = 0 To NumCOls
                        StringArray(i, 0) = DGR.Columns(i).HeaderText

                        'Cell Values
                        For r = 0 To NumRows - 1
                            I2 = r + 1
                            StringArray(i, I2) = DGR(i, r).ToString
                        Next
                    Next

                    Clipboard.SetDataObject(DGR.GetClipboardContent, True)
                Case 2
                    I2 = CBXA.SelectedIndex
                    SLcomb(I2).GenerateFSTHtable(SLcomb(I2), StringArray, True, Project3D.GeneralInfo)
                    Clipboard.SetDataObject(ToTabText(StringArray), True)
            End Select

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Function ToTabText(ByVal A(,) As String) As String
        Dim SB As New System.Text.StringBuilder
        For R = 0 To A.GetUpperBound(1)
            ' The array is indexed (column, row). For example, a 2x2 array gives
            ' "A(0,0)<tab>A(1,0)" on the first line and "A(0,1)<tab>A(1,1)" on the next.
            For C = 0 To A.GetUpperBound(0)
                If C > 0 Then SB.Append(vbTab)
                SB.Append(A(C, R))
            Next
            SB.AppendLine()
        Next
        Return SB.ToString
    End Function
End Class
End Namespace
