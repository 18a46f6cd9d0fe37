Imports Elegant.Ui

Namespace DEEPEX2014
''' <summary>
''' Modal editor for a project's train sections. Edits go to a private copy, and the caller's list
''' changes only when OK is pressed.
''' </summary>
Class FRM_TrainSection
    Public GetVALS As Boolean  'if true, copy back the edited list

    ''' <summary>
    ''' Working copy. Its indices match LST item for item, so every add or remove must touch both,
    ''' and the selection handlers index L with LST.SelectedIndex.
    ''' </summary>
    Private L As New List(Of TrainSection)
    ''' <summary>
    ''' FORM contructor
    ''' </summary>
    ''' <param name="L2">List of train sections</param>
    ''' <remarks>The form is displayed with the list of train sections from the project</remarks>
    Friend Sub New(ByRef L2 As List(Of TrainSection))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Unit labels are set once, from the project's units, before the dialog is shown.
        UpdateMyUnits(Project3D.GeneralInfo)

        'Used to restor program state in case the user cancels
        Dim SN As Integer = TrainSection.TrainSectionTagCounter

        'Copy the project's train section to a temp list for edit
        For Each o In L2
            ' This clone is also the reason the tag counter is saved above. Cancel puts the
            ' counter back, undoing the tags handed out here and by new sections.
            L.Add(o.Clone(True)) 'I cannot just copy the values because each section needs a unique tag
            Me.LST.Items.Add(o.Name)
        Next
        If Me.LST.Items.Count > 0 Then
            ' Setting the index raises SelectedIndexChanged, which enables the group and fills the
            ' fields for section 0.
            Me.LST.SelectedIndex = 0
        Else
            ' With no sections, no selection event fires, so the dimension group keeps its
            ' designer state, which is disabled.
            Me.GRB.Enabled = False
        End If


        'Ready to show the form
        Me.ShowDialog()

        'Now from here on form is closed

        'Copy back result if the user selectred OK
        If Me.GetVALS Then
            ' The caller's list object is cleared and refilled in place, so anything else holding
            ' it sees the edited sections.
            L2.Clear()
            For Each o In L
                L2.Add(o.Clone(True))
            Next
        Else
            ' GetVALS is still False after Cancel or closing the window, so the dialog leaves no
            ' trace in the counter.
            TrainSection.TrainSectionTagCounter = SN    ' So, restore old value
        End If


    End Sub

    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL

    End Sub

    ''' <summary>
    ''' Updates the form with the geometric data of a train section
    ''' </summary>
    ''' <param name="o"></param>
    ''' <remarks></remarks>
    Private Sub UpdateFRM(ByRef o As TrainSection)
        Me.TXT_Name.Text = o.Name
        Me.TXT_ArcB.Text = o.arcB
        Me.TXT_ArcT.Text = o.arcT
        Me.TXT_h1.Text = o.H1
        Me.TXT_off1.Text = o.off1
        Me.TXT_W1.Text = o.w1

        UpdateDGVtrainSec(o, Me.DGV)

    End Sub

    ''' <summary>
    ''' Row n of the grid is point n of o.PT. The delete and cell handlers rely on this match.
    ''' </summary>
    Private Sub UpdateDGVtrainSec(ByRef o As TrainSection, ByRef D As DataGridView)
        Dim ind As Integer = -1
        D.Rows.Clear()
        For Each p As Dpoint In o.PT
            ind += 1
            D.Rows.Add()
            D.Item(0, ind).Value = p.X
            D.Item(1, ind).Value = p.Y
        Next

    End Sub

    ''' <summary>
    ''' If you Click OK, it replicate changs 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVALS = True
        ' Hiding a modal form ends ShowDialog, so the constructor resumes and copies back.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' If you click Cancel this just closes the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Adds a new train section and selects it in the listbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RBTN_New1_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_New1.Click
        Dim Name As String = ""
        Dim TS As New TrainSection(True) 'Class is in MOD_...
        Dim n As Integer = L.Count + 1
        Dim Taken As Boolean
        Do
            Name = "TRAIN " & n
            Taken = False
            For Each it In Me.LST.Items
                If StrComp(CStr(it), Name, CompareMethod.Text) = 0 Then Taken = True
            Next
            n += 1
        Loop While Taken
        TS.Name = Name
        ' Added to L before the listbox, because selecting the new item fills the form from L.
        ' With two sections, the new one is named "TRAIN 3" unless that name is taken.
        L.Add(TS)
        Me.LST.Items.Add(TS.Name)
        Me.LST.SelectedIndex = Me.LST.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Deletes the selected train section
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RBTN_Delete1_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim i As Integer = Me.LST.SelectedIndex
        If i < 0 Then Return
        ' L shrinks first, so a selection change raised by the listbox removal reads the shortened
        ' list.
        L.RemoveAt(i)
        Me.LST.Items.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Adds a discrteized profile of the train section
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Called by the user when geometric parameters are changed</remarks>
    Private Sub BTN_REGEN_PTS_Click(sender As System.Object, e As System.EventArgs) Handles BTN_REGEN_PTS.Click
        Dim i As Integer = Me.LST.SelectedIndex
        If i < 0 Then Return
        L(i).regenPoints()
        UpdateDGVtrainSec(L(i), Me.DGV)
    End Sub

    ''' <summary>
    ''' When selecting a train sections, updates the GUI
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LST_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST.SelectedIndexChanged
        If Me.LST.SelectedIndex < 0 Then
            Me.GRB.Enabled = False
        Else
            Me.GRB.Enabled = True
            UpdateFRM(L(Me.LST.SelectedIndex))
        End If
    End Sub

    Private Sub TXT_name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim name As String = sender.text
        Dim i, k As Integer
        Dim s_old As String = ""
        i = Me.LST.SelectedIndex
        Try
            'so we are modifying this one and it does not exist yet
            For k = 0 To LST.Items.Count - 1
                s_old = CStr(LST.Items(k))
                If k <> i AndAlso StrComp(name, s_old, CompareMethod.Text) = 0 Then Throw New Exception("This section name already exists. Enter another name.")
            Next


            'ok, add the new name to the listbox
            Me.LST.Items(i) = name
            ' The selection is set again after replacing the item text, so the group stays bound
            ' to section i.
            Me.LST.SelectedIndex = i
            Me.TXT_Name.Text = name
            L(i).Name = name
        Catch ex As System.Exception
            'this happens only when I selected the name of an existing real plate
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_name_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim L_count As Integer = Me.LST.Items.Count
        Dim SS, name As String
        Dim k As Integer
        Dim CHK As Integer = Me.LST.SelectedIndex
        Try            'so we are modifying this one and it does not exist yet
            name = sender.Text
            For k = 1 To L_count

                SS = CStr(Me.LST.Items(k - 1))
                ' Names are compared without regard to case, and the section's own row is skipped,
                ' so "Train 1" clashes with another "TRAIN 1" but not with itself.
                If (StrComp(name.ToUpper, SS.ToUpper, CompareMethod.Text) = 0 And CHK <> k - 1) Then Throw New Exception("Section name must be unique.")
            Next

        Catch ex As System.Exception
            'this happens only when I selected the name of an existing a section
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_h1_Validated(sender As Object, e As System.EventArgs) Handles TXT_h1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SS As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        ' Validated runs only when Validating was not cancelled, so this text has passed
        ' ValidatePositiveNumber.
        L(i).H1 = CDbl(sender.Text)
    End Sub

    Private Sub TXT_w1_Validated(sender As Object, e As System.EventArgs) Handles TXT_W1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SS As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        L(i).w1 = CDbl(sender.Text)
    End Sub

    Private Sub TXT_arcB_Validated(sender As Object, e As System.EventArgs) Handles TXT_ArcB.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SS As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        L(i).arcB = CDbl(sender.Text)
    End Sub

    Private Sub TXT_arcT_Validated(sender As Object, e As System.EventArgs) Handles TXT_ArcT.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SS As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        L(i).arcT = CDbl(sender.Text)
    End Sub

    Private Sub TXT_off1_Validated(sender As Object, e As System.EventArgs) Handles TXT_off1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim SS As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        L(i).off1 = CDbl(sender.Text)
    End Sub



    Private Sub TXT_h1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_ArcB.Validating, TXT_ArcT.Validating, TXT_h1.Validating, TXT_off1.Validating, TXT_W1.Validating
        Try
            ' sender.text is validated as a usable number
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True ' reject the entery of this control
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub DGV_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim row As Integer = e.Row.Index
        If row < 0 Then
            e.Cancel = True
            Return
        End If

        Dim col As Integer = Me.LST.SelectedIndex
        If col < 0 Then
            e.Cancel = True
            Return
        End If
        ' A row past the last point is the grid's blank new row. It has no point to remove, so the
        ' delete is cancelled.
        If row <= L(col).PT.Count - 1 Then
            L(col).PT.RemoveAt(row)
        Else
            e.Cancel = True
        End If
    End Sub


    Private Sub DGV_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim col As Integer = Me.LST.SelectedIndex
        If col < 0 Then
            e.Cancel = True
            Return
        End If
        Try
            Dim row As Integer = e.RowIndex
            Select Case e.ColumnIndex
                Case 0
                    ' A whole new point replaces the old one and keeps the other coordinate. Text
                    ' that does not convert, or a row with no point, throws here, and the edit is
                    ' rejected.
                    L(col).PT.Item(row) = New Dpoint With {.X = e.FormattedValue, .Y = L(col).PT.Item(row).Y}
                Case 1
                    L(col).PT.Item(row) = New Dpoint With {.X = L(col).PT.Item(row).X, .Y = e.FormattedValue}
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Set train dimensions to standard Cooper E80
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_SETE80_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SETE80.Click
        Dim i = Me.LST.SelectedIndex
        If i < 0 Then Return
        L(i).SetUSstandard(Project3D.GeneralInfo.UnitSystem)
        ' The preset may change the name, so the list entry is refreshed from the section.
        LST.Items(i) = L(i).Name
        UpdateFRM(L(i))
    End Sub

    ''' <summary>
    ''' Set train dimensions to standard Athens subway EA train #18
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_SUBWAY_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SUBWAY.Click
        Dim i = Me.LST.SelectedIndex
        If i < 0 Then Return
        L(i).SetATHENSstandard(Project3D.GeneralInfo.UnitSystem)
        LST.Items(i) = L(i).Name
        UpdateFRM(L(i))
    End Sub

End Class
End Namespace
