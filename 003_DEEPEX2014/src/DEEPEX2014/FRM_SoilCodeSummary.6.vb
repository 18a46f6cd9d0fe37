' Fills a grid with one row per design section, showing a 0/1 multi-use flag and a chosen user
' soil code combination picked from a dropdown list. Update_DGR_UserDSnew rebuilds the dropdown
' items, optionally rebuilds the rows, then writes each combination's current selection. Cell
' edits flow back into DSuseMulti and MyComb(row).UserCodeIndex, the latter by matching the
' displayed text against the dropdown items. DGVSareUpdating makes the value-changed handler
' ignore changes made while the grid is filled by code.
Namespace DEEPEX2014
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The dropdown items are rebuilt first so that the column 1 values set below match existing
    ''' items. When UpdateRowsNowB is False the existing rows are kept and only column 1 is
    ''' refreshed.
    ''' </summary>
    Private Sub Update_DGR_UserDSnew(ByRef D As DataGridView, ByRef DS() As DesignSection, ByRef UC1 As List(Of General_SoilCode), ByRef UpdateRowsNowB As Boolean)
        DGVSareUpdating = True

        D.SuspendLayout()
        UpdateUserCombList(UC1)
        D.ResumeLayout()

        Dim i As Integer

        If UpdateRowsNowB = True Then
            Try
                D.Rows.Clear()
            Catch ex As Exception
            End Try
            ' GetUpperBound(0) is the last index, so three sections give r = 2 and rows 0 to 2
            ' with headers such as "0: name".
            Dim r As Integer = DS.GetUpperBound(0)
            For i = 0 To r
                D.Rows.Add()
                D.Rows(i).HeaderCell.Value = i & ": " & DS(i).Name

            Next

            Try
                For i = 0 To r

                    ' Any exception here silently ends the loop, leaving the remaining flag cells
                    ' unset.
                    If DSuseMulti(i) = True Then
                        D(0, i).Value = 1
                    Else
                        D(0, i).Value = 0

                    End If

                Next


            Catch ex As Exception

            End Try

        End If

        D.SuspendLayout()
        Try
            ' The loop runs over MyComb rather than over the grid rows. A negative UserCodeIndex
            ' is clamped to 0, so -1 shows the first item.
            For i = 0 To MyComb.Count - 1
                D(1, i).Value = COL_UseList.Items(Math.Max(MyComb(i).UserCodeIndex, 0)).ToString()
            Next
        Catch ex As Exception
        End Try

        D.ResumeLayout()
        DGVSareUpdating = False

    End Sub

    Private Sub UpdateUserCombList(ByRef UC As List(Of General_SoilCode))
        Try
            Dim i, r As Integer
            r = UC.Count - 1
            COL_UseList.Items.Clear()
            For i = 0 To r

                ' The item text has the form "index: name : first section name".
                ' GetUserCombListVal recovers the index by exact text match, so this format must
                ' match what the cells hold.
                COL_UseList.Items.Add(i & ": " & UC(i).Name & " : " & UC(i).S(0).Name)
            Next
        Catch ex As Exception
        End Try

    End Sub
    Private Sub DGR_DSuserNew_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_DSuserNew.CellValidated


        Try
            Dim row As Integer = e.RowIndex
            Dim col As Integer = e.ColumnIndex

            If col = 0 Then
                ' Values other than 0 or 1 leave the flag unchanged.
                Select Case CInt(DGV_DSuserNew(col, row).Value)
                    Case Is = 0
                        DSuseMulti(row) = False
                    Case Is = 1
                        DSuseMulti(row) = True

                End Select

            End If

            If col = 1 Then
                Dim tempstring As String = DGV_DSuserNew(1, row).Value.ToString
                GetUserCombListVal(tempstring, row)
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub DGR_DSuserNewCellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_DSuserNew.CellValueChanged
        ' Changes raised while Update_DGR_UserDSnew fills the grid are ignored here.
        If DGVSareUpdating = True Then Exit Sub

        Try
            Dim row As Integer = e.RowIndex
            Dim col As Integer = e.ColumnIndex

            If col = 0 Then
                Dim s As String = DGV_DSuserNew(col, row).Value
                Select Case s
                    Case Is = 0
                        DSuseMulti(row) = False
                    Case Is = 1
                        DSuseMulti(row) = True

                End Select

            End If
            Dim tempstring As String
            If col = 1 Then
                tempstring = DGV_DSuserNew(1, row).Value

                GetUserCombListVal(tempstring, row)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Finds the first item whose text equals temps and stores its position as the UserCodeIndex of
    ''' combination nD. If nothing matches, the index keeps its old value.
    ''' </summary>
    Private Sub GetUserCombListVal(ByRef temps As String, ByRef nD As Integer)
        Dim r As Integer = COL_UseList.Items.Count - 1
        For i = 0 To r
            If temps = COL_UseList.Items(i).ToString Then
                MyComb(nD).UserCodeIndex = i
                Exit For

            End If

        Next

    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Using SaveDia As New SaveFileDialog()
            SaveDia.Title = "Save User Defined Design Approach to External File"
            SaveDia.Filter = "Text tab delimited file (*.TXT)|*.TXT"
            If SaveDia.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim f As String = SaveDia.FileName
                Try

                    SaveExternalUserCodes(f)

                Catch ex As Exception

                End Try
            End If
        End Using

    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The flag follows visibility, so it is True while the form is shown.
        VoiceOffForForm = Me.Visible
    End Sub

    Private Sub DGR_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellContentClick
        Dim ColNum As Integer = e.ColumnIndex
        ' Clicks on the header row give a negative row index and are ignored.
        If e.RowIndex < 0 Then Exit Sub

        Select Case ColNum
            ' Only column 51 opens the editor. The row is redrawn from the code only when GetVals
            ' reports True.
            Case Is = 51
                Dim Fo As New FRM_UserLoadComb(UserSoilCodes1(e.RowIndex), Nothing)
                If Fo.GetVals = True Then
                    UpdateROWfromCB(e.RowIndex, Me.DGR, UserSoilCodes1(e.RowIndex), 0)

                End If

        End Select


    End Sub


End Class
End Namespace
