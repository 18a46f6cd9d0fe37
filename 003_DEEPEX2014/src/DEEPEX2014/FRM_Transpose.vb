' Lets the user edit the site's transpose corrections in a modal dialog, working on copies so that
' Cancel leaves MySite.MyTranspose unchanged. The index-taking constructor copies each entry into
' S, lists its name and shows the dialog. On OK it copies S back into fresh objects and passes L1
' to MySite.ExamineTransposeCorrectionIndexes. Selecting a list entry loads its Z, A and B points
' into the grid, and grid edits, added rows and deleted rows go straight back to the selected
' entry.
Option Explicit On

Imports SharedInclinometerCode

Namespace DEEPEX2014
Public Class FRM_Transpose


    ''' <summary>
    ''' Working copies being edited, kept in the same order as the LST items; Nothing once every
    ''' correction is deleted.
    ''' </summary>
    Dim S() As MOD_InclinoViewer.TransposeCorrection
    ''' <summary>
    ''' Runs parallel to S and holds each entry's original position in MySite.MyTranspose, or -1 for
    ''' an entry added in this dialog.
    ''' </summary>
    Private L1() As Integer

    ''' <summary>
    ''' Set only by OK, so Cancel or closing the window leaves it False and the site is not touched.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Builds the form without loading data or showing it, handing the form, document and element
    ''' to MOD_Localization.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Blocks in ShowDialog until OK or Cancel hides the form; MyIndex must be a valid list
    ''' position or negative for no selection.
    ''' </summary>
    Public Sub New(ByVal MyIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        Dim NL As Integer
        Dim K As Integer

        If MySite.MyTranspose IsNot Nothing Then
            NL = MySite.MyTranspose.GetUpperBound(0)
            ReDim S(NL)
            ReDim L1(NL)
            For K = 0 To NL
                S(K) = New MOD_InclinoViewer.TransposeCorrection()
                L1(K) = K
                MySite.MyTranspose(K).CopyTo(S(K))
                LST.Items.Add(S(K).Name)
            Next
            ' Setting the selection raises SelectedIndexChanged, which loads that entry into the
            ' grid.
            If MyIndex >= 0 Then LST.SelectedIndex = MyIndex
            LST.Enabled = True
        End If
        Me.ShowDialog()
        If Not GetVals Then Exit Sub

        ' The user deleted every correction, so the site gets none.
        If S Is Nothing Then
            MySite.MyTranspose = Nothing
            MySite.ExamineTransposeCorrectionIndexes(L1)
            Exit Sub
        End If
        NL = S.GetUpperBound(0)
        ' Fresh objects are created so the site never shares instances with the form's working
        ' copies.
        ReDim MySite.MyTranspose(NL)
        For K = 0 To NL
            MySite.MyTranspose(K) = New MOD_InclinoViewer.TransposeCorrection
            S(K).CopyTo(MySite.MyTranspose(K))
        Next

        MySite.ExamineTransposeCorrectionIndexes(L1)

    End Sub
    Private Sub Update(ByRef S1 As MOD_InclinoViewer.TransposeCorrection)
        On Error Resume Next

        TXT_Name.Text = S1.Name
        UpdateDGrows(S1, DGR)
    End Sub
    Private Sub UpdateDGrows(ByRef S1 As MOD_InclinoViewer.TransposeCorrection, ByRef D As DataGridView)


        ' Hiding the new-row placeholder while filling keeps grid row K matched to point K.
        D.AllowUserToAddRows = False

        D.Rows.Clear()

        ' Makes CellValidated ignore the values written below, so only user edits reach S.
        RowsUpdatingB = True

        If S1.Z IsNot Nothing Then
            Dim X1 As Integer = S1.Z.GetUpperBound(0)
            Dim K As Integer
            For K = 0 To X1
                D.Rows.Add()
                D.Item(0, K).Value = S1.Z(K)
                D.Item(1, K).Value = S1.A(K)
                D.Item(2, K).Value = S1.B(K)

            Next
            Dim II As Integer
            If S1.Z.GetUpperBound(0) >= 0 Then
                D.Item(0, II).Value = S1.Z(II)
                D.Item(1, II).Value = S1.A(II)
                D.Item(2, II).Value = S1.B(II)
            End If
        End If
        RowsUpdatingB = False
        D.AllowUserToAddRows = True
    End Sub

    Private Sub BTN_Ok_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        Dim II As Integer
        II = LST.SelectedIndex
        If II >= 0 Then
            S(II).Name = sender.text
            LST.Items(II) = sender.text
        End If
    End Sub

    Private RowsUpdatingB As Boolean

    Private Sub DGR_CellValidated(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated
        On Error Resume Next

        ' Grid row and column map directly to point index and to Z, A or B; text that CDbl cannot
        ' convert is skipped by On Error Resume Next, leaving the point unchanged.
        If RowsUpdatingB Then Exit Sub
        Dim II As Integer
        II = LST.SelectedIndex


        Select Case e.ColumnIndex
            Case 0
                S(II).Z(e.RowIndex) = CDbl(DGR.Item(e.ColumnIndex, e.RowIndex).Value)
            Case 1
                S(II).A(e.RowIndex) = CDbl(DGR.Item(e.ColumnIndex, e.RowIndex).Value)
            Case 2
                S(II).B(e.RowIndex) = CDbl(DGR.Item(e.ColumnIndex, e.RowIndex).Value)
        End Select

    End Sub

    Private Sub DGR_UserAddedRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        On Error Resume Next
        Dim II As Integer
        Dim K As Integer
        II = LST.SelectedIndex


        ' The new grid row is shown with whatever values AddPoint gives the new last point; with
        ' points 0 to 2, K becomes 3.
        S(II).AddPoint()
        K = S(II).Z.GetUpperBound(0)
        DGR.Item(0, K).Value = S(II).Z(K)
        DGR.Item(1, K).Value = S(II).A(K)
        DGR.Item(2, K).Value = S(II).B(K)
    End Sub

    Private Sub DGR_UserDeletingRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        On Error Resume Next

        Dim K As Integer
        Dim II As Integer
        K = e.Row.Index
        II = LST.SelectedIndex
        ' Runs before the grid removes the row, so row K and point K still match.
        S(II).DeletePoint(K)
    End Sub

    Private Sub BTN_Add_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Add.Click
        Dim K As Integer
        If S Is Nothing Then
            K = -1
        Else
            K = S.GetUpperBound(0)
        End If
        K += 1

        ReDim Preserve S(K)
        S(K) = New MOD_InclinoViewer.TransposeCorrection
        ' Default names are one-based; with two entries (upper bound 1), K is 2 and the name is
        ' "Correction 3".
        If S(K).Name = "" Then S(K).Name = "Correction " & (K + 1)

        LST.Items.Add(S(K).Name)
        Update(S(K))
        LST.Enabled = True
        GRB_General.Enabled = True
        BTN_Delete.Enabled = True

        ReDim Preserve L1(K)
        ' Marks the entry as new; selecting it then loads it through SelectedIndexChanged.
        L1(K) = -1
        LST.SelectedIndex = K
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST.SelectedIndexChanged
        Dim K As Integer
        K = LST.SelectedIndex
        If K < 0 Then Exit Sub
        RowsUpdatingB = True
        Update(S(K))
        GRB_General.Enabled = True
    End Sub

    Private Sub BTN_Delete_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Delete.Click
        Dim K1 As Integer
        K1 = LST.SelectedIndex
        If S Is Nothing Then Exit Sub



        Dim U As Integer = S.GetUpperBound(0)
        ' With a single entry, deleting clears everything even when nothing is selected.
        If U = 0 Then
            S = Nothing
            L1 = Nothing
            LST.Items.Clear()
            LST.Enabled = False
            GRB_General.Enabled = False
            BTN_Delete.Enabled = False
            Exit Sub
        End If
        If K1 < 0 Then Exit Sub

        ' L1 is trimmed at the same index as S so the two arrays stay parallel.
        Mod_Math.Array_RemoveItem(L1, K1)



        Dim K As Integer
        If K1 = U Then
            ReDim Preserve S(U - 1)
            LST.Items.RemoveAt(K1)
            LST.SelectedIndex = Math.Max(K1 - 1, 0)
        Else
            ' Entries above the removed one are copied down by one; with U = 2 and K1 = 0, S(1)
            ' goes to S(0) and S(2) to S(1) before S shrinks to two entries.
            For K = K1 To U - 1
                S(K + 1).CopyTo(S(K))
            Next
            ReDim Preserve S(U - 1)
            LST.Items.RemoveAt(K1)
            LST.SelectedIndex = Math.Max(K1, 0)
        End If

    End Sub

End Class
End Namespace
