' Edits a list of hydraulic wales held in HW, with LST_Wales showing their names in the same
' order, so the selected index picks which HW entry every control reads and writes. Each numeric
' text box works in two steps: its Validating handler checks the text and cancels the focus change
' with an ErrorProvider message on failure, and its Validated handler clears the message and
' stores the text in the selected wale. HW, LST_Wales.Items and Lindx must stay the same length,
' so adding and deleting touch all three together. OK and Cancel only hide the form, and the
' caller reads GetValues afterwards to tell them apart.
Namespace DEEPEX2014
Partial Public Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only by OK; Cancel leaves it unchanged, which is False unless something else set
    ''' it, so the caller uses it to decide whether to keep the edits.
    ''' </summary>
    Public GetValues As Boolean

#Region "Traverse Controls"
    ''' <summary>
    ''' Rejects the standard length unless a standard segment is selected in LST_STDL, besides the
    ''' numeric and non-negative checks.
    ''' </summary>
    Private Sub TXT_Lstandard_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Lstandard.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim i As Integer = LST_STDL.SelectedIndex
            If i < 0 Then Throw New Exception("Standard segment not selected")
            ' Assigning the text to a Double fails for non-numeric input, and that exception, like
            ' any raised by the validation helper, becomes the error message and cancels the focus
            ' change.
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after validation passed, so the text is numeric and not negative when it is
    ''' written to the selected wale.
    ''' </summary>
    Private Sub TXT_HYD_Lout_Validated(sender As Object, e As System.EventArgs) Handles TXT_HYD_Lout.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text


        I = LST_Wales.SelectedIndex
        HW(I).HYDout_L = sender.text
        ' Requests a repaint of the form after the wale data changes.
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same non-negative numeric check as the other Validating handlers, attached to the
    ''' TXT_HYD_Lout box.
    ''' </summary>
    Private Sub TXT_HYD_Lmin_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lout.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_HYDout_Mall_Validated(sender As Object, e As System.EventArgs) Handles TXT_HYDout_Mall.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text


        I = LST_Wales.SelectedIndex
        HW(I).HYDout_MmaxALL = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_HYDOut_MmaxALL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYDout_Mall.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_HYDout_Mult_Validated(sender As Object, e As System.EventArgs) Handles TXT_HYDout_Mult.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

        I = LST_Wales.SelectedIndex
        HW(I).HYDout_MmaxULT = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_HYDOut_MmaxULT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYDout_Mult.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses Click, and by the time it runs Checked already holds the new state, which is copied to
    ''' the selected wale.
    ''' </summary>
    Private Sub CHK_HasTrans_Click(sender As Object, e As System.EventArgs) Handles CHK_UseTrans.Click
        Dim i As Integer = LST_Wales.SelectedIndex
        HW(i).HasTransition = CHK_UseTrans.Checked
    End Sub
    Private Sub TXT_Joint_Mall_Validated(sender As Object, e As System.EventArgs) Handles TXT_JointMall.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

        I = LST_Wales.SelectedIndex
        HW(I).JointCapMALL = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Joint_MmaxALL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_JointMall.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Joint_Mult_Validated(sender As Object, e As System.EventArgs) Handles TXT_JointMult.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

        I = LST_Wales.SelectedIndex
        HW(I).JointCapMULT = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Joint_MmaxULT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_JointMult.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Joint_Mout_all_Validated(sender As Object, e As System.EventArgs) Handles TXT_JointMout_all.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

        I = LST_Wales.SelectedIndex
        HW(I).JointCapMout_ALL = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Joint_Mout_ALL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_JointMout_all.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Joint_Mout_ult_Validated(sender As Object, e As System.EventArgs) Handles TXT_JointMout_ULT.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

        I = LST_Wales.SelectedIndex
        HW(I).JointCapMout_ULT = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Joint_Mout_ULT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_JointMout_ULT.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Renames the selected wale in both the list box and HW, so the two stay in step; any error is
    ''' only shown and does not keep the focus in the box.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        Dim I, J As Integer
        ErrorProvider1.SetError(sender, "")
        Dim T As String 'current text in the control
        Dim S As String 'stored text

        T = sender.text
        I = LST_Wales.SelectedIndex


        Try
            ' An empty name is stored as a single space.
            If T = "" Then T = " "
            For J = 0 To LST_Wales.Items.Count - 1
                If StrComp(T, S, vbTextCompare) = 0 Then Throw New Exception("This section name already exists. Enter another name.")
            Next J

            LST_Wales.Items(I) = T
            LST_Wales.SelectedIndex = I
            TXT_Name.Text = T

            HW(I).Name = T
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Blocks leaving the name box while another wale already has the same name, compared without
    ''' regard to case.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim nMax As Integer = LST_Wales.Items.Count
        Dim I As Integer
        Dim selIndx = LST_Wales.SelectedIndex
        Dim SectionName As String
        Try
            SectionName = sender.Text
            For I = 1 To nMax

                Dim userValue As String = LST_Wales.Items(I - 1)

                ' The wale's own entry is skipped, so keeping the current name passes; for
                ' example, typing "hw 0" for the wale at index 2 fails if index 0 is named "HW 0".
                If StrComp(SectionName.ToUpper, userValue.ToUpper, vbTextCompare) = 0 And
                    Not (selIndx = I - 1) Then Throw New Exception("Section name must be unique.")
            Next

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Manufacturer_Validated(sender As Object, e As System.EventArgs) Handles TXT_Manufacturer.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text


        I = LST_Wales.SelectedIndex
        ' Manufacturer and jack designation have no Validating step; empty text is stored as a
        ' single space.
        If value = "" Then value = " "
        HW(I).Manufacturer = value
    End Sub
    Private Sub TXT_JACKDES_Validated(sender As Object, e As System.EventArgs) Handles TXT_JackDES.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text


        I = LST_Wales.SelectedIndex
        If value = "" Then value = " "
        HW(I).JackDesignation = value
    End Sub


    Private Sub TXT_Ltrans_Validated(sender As Object, e As System.EventArgs) Handles TXT_Ltrans.Validated
        Dim I As Integer
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text


        I = LST_Wales.SelectedIndex
        HW(I).Ltrans = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Ltrans_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Ltrans.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Opens the steel section editor on the selected wale's main section and refreshes the text
    ''' box from that section only when the editor reports GetValues.
    ''' </summary>
    Private Sub BTN_MainEdit_Click(sender As Object, e As System.EventArgs) Handles BTN_MainEdit.Click
        Dim wSec As FRM_SteelBeam
        Dim I As Integer
        I = LST_Wales.SelectedIndex

        wSec = New FRM_SteelBeam(HW(I).MainSection, True, False, True, False)

        If wSec.GetValues Then
            TXT_MainSection.Text = HW(I).MainSection.Section
        End If
    End Sub
    Private Sub BTN_HYDinner_Click(sender As Object, e As System.EventArgs) Handles BTN_HYDinner.Click
        Dim wSec As FRM_SteelBeam
        Dim I As Integer
        I = LST_Wales.SelectedIndex

        wSec = New FRM_SteelBeam(HW(I).HYDinn, True, False, True, False)

        If wSec.GetValues Then
            TXT_HYDinn.Text = HW(I).HYDinn.Section
        End If
    End Sub
    Private Sub BTN_HYDout_Click(sender As Object, e As System.EventArgs) Handles BTN_HYDout.Click
        Dim wSec As FRM_SteelBeam
        Dim I As Integer
        I = LST_Wales.SelectedIndex

        wSec = New FRM_SteelBeam(HW(I).HYDout, True, False, True, False)

        If wSec.GetValues Then
            TXT_HYDout.Text = HW(I).HYDout.Section
        End If
    End Sub
    Private Sub BTN_TRANS_EDIT_Click(sender As Object, e As System.EventArgs) Handles BTN_TRANS_EDIT.Click
        Dim wSec As FRM_SteelBeam
        Dim I As Integer
        I = LST_Wales.SelectedIndex

        wSec = New FRM_SteelBeam(HW(I).TRANS, True, False, True, False)

        If wSec.GetValues Then
            TXT_TRANS.Text = HW(I).TRANS.Section
        End If
    End Sub
    ''' <summary>
    ''' The dialog result is not checked: after a cancel, Color still holds the starting button
    ''' color, so the button keeps its color and the wale receives that same color.
    ''' </summary>
    Private Sub BTN_FreeColor_Click(sender As Object, e As System.EventArgs) Handles BTN_FreeColor.Click
        Dim Cd As ColorDialog = New ColorDialog
        Dim I As Integer
        I = LST_Wales.SelectedIndex
        Cd.AllowFullOpen = True
        Cd.ShowHelp = True
        Cd.Color = BTN_FreeColor.BackColor
        Cd.AnyColor = True
        Cd.ShowDialog()

        BTN_FreeColor.BackColor = Cd.Color
        HW(I).MyColor = BTN_FreeColor.BackColor
    End Sub

    ''' <summary>
    ''' A SelectedIndex of -1 means nothing is selected, so the form is loaded from a wale only for
    ''' a real index.
    ''' </summary>
    Private Sub LST_Wales_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LST_Wales.SelectedIndexChanged
        Dim wSel As Integer

        wSel = LST_Wales.SelectedIndex

        If wSel >= 0 Then
            UpdateFRM(HW(wSel))
        End If
    End Sub

    ''' <summary>
    ''' The new wale's index is the old count, so with three wales it is named "HW 3" and lands at
    ''' index 3, which is then selected.
    ''' </summary>
    Private Sub RBTN_New1_Click(sender As Object, e As System.EventArgs) Handles RBTN_New1.Click
        Dim NewSection As New HydraulicWale(Project3D.GeneralInfo.UnitSystem, True)
        Dim I As Integer

        I = HW.Count
        NewSection.Name = "HW " & I

        HW.Add(NewSection)
        LST_Wales.Items.Add(NewSection.Name)
        ' Setting the selection raises SelectedIndexChanged, which loads the new wale into the
        ' form.
        LST_Wales.SelectedIndex = I
        ' Adds -1 to Lindx so it keeps one entry per wale, matching HW and the list box.
        Lindx.Add(-1)
    End Sub

    ''' <summary>
    ''' Removes the selected wale from HW, the list box and Lindx at the same index so the three
    ''' stay aligned.
    ''' </summary>
    Private Sub RBTN_Delete1_Click(sender As Object, e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim wSel As Integer

        wSel = LST_Wales.SelectedIndex

        ' The last remaining wale can't be deleted, so at least one is always left to select.
        If HW.Count > 1 Then
            HW.RemoveAt(wSel)
            LST_Wales.Items.RemoveAt(wSel)
            Lindx.RemoveAt(wSel)
            ' Selects the entry before the deleted one, or index 0 when the first was deleted;
            ' deleting index 2 selects 1.
            LST_Wales.SelectedIndex = Math.Max(wSel - 1, 0)
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As System.EventArgs) Handles BTNOk.Click
        GetValues = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without touching GetValues, so the caller sees the value it had before.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shows the length for the chosen standard segment of the selected wale; if reading it fails,
    ''' for example with no wale selected, the list and text box are disabled.
    ''' </summary>
    Private Sub LST_STDL_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LST_STDL.SelectedIndexChanged
        If LST_STDL.SelectedIndex < 0 Then Exit Sub
        Try
            Dim wSel = LST_Wales.SelectedIndex
            Dim sSel = LST_STDL.SelectedIndex
            TXT_Lstandard.Text = HW(wSel).STDL(sSel)

            LST_STDL.Enabled = True
            TXT_Lstandard.Enabled = True
        Catch ex As Exception
            LST_STDL.Enabled = False
            TXT_Lstandard.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Re-enables the list and text box first, since a failed selection may have disabled them.
    ''' </summary>
    Private Sub BTN_AddSTDL_Click(sender As Object, e As System.EventArgs) Handles BTN_AddSTDL.Click
        LST_STDL.Enabled = True
        TXT_Lstandard.Enabled = True

        Try
            Dim wSel = LST_Wales.SelectedIndex

            ' Each new standard length starts at 5.
            HW(wSel).STDL.Add(5)
            UpdateFRM(HW(wSel))

            ' Selects the last list entry, which loads the new length into TXT_Lstandard through
            ' SelectedIndexChanged.
            LST_STDL.SelectedIndex = LST_STDL.Items.Count - 1

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes the selected standard length from the wale and from the list at the same index,
    ''' keeping at least one length.
    ''' </summary>
    Private Sub BTN_DEL_STDL_Click(sender As Object, e As System.EventArgs) Handles BTN_DEL_STDL.Click
        Try
            Dim wSel = LST_Wales.SelectedIndex
            Dim sSel = LST_STDL.SelectedIndex
            If HW(wSel).STDL.Count > 1 Then
                HW(wSel).STDL.RemoveAt(sSel)
                LST_STDL.Items.RemoveAt(sSel)
                ' Selects the previous length, or the first when the first was removed.
                LST_STDL.SelectedIndex = Math.Max(0, sSel - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes the selected wale to a file as one text line built by ToDataBaseString with "~" as
    ''' the separator.
    ''' </summary>
    Private Sub BTN_DataBaseSave_Click(sender As Object, e As System.EventArgs) Handles BTN_DataBaseSave.Click
        Dim nFileNum As Integer
        Dim DataBaseString As String
        Dim SaveFileDialog1 As New SaveFileDialog()
        Dim result As DialogResult
        Dim mSel As Integer

        SaveFileDialog1.Filter = "DeepEX Hydraulic-Mechanical wale section data (*.DEEPHW)|*.DEEPHW"
        SaveFileDialog1.FilterIndex = 0
        SaveFileDialog1.AddExtension = True

        mSel = LST_Wales.SelectedIndex

        ' The proposed file name is the wale's name, and the dialog opens in the StrutDatabase
        ' folder under ParentDirectory.
        SaveFileDialog1.FileName = HW(LST_Wales.SelectedIndex).Name
        SaveFileDialog1.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"

        result = SaveFileDialog1.ShowDialog()

        If result = System.Windows.Forms.DialogResult.OK Then
            ' A fixed file number is used for the VB file functions.
            nFileNum = 189
            Try
                DataBaseString = HW(mSel).ToDataBaseString("~", MyVersion, Project3D.GeneralInfo)

                ' Closing the number first releases any file still open on it, so FileOpen does
                ' not fail on a number already in use.
                FileClose(nFileNum)
                ' Output mode creates the file or replaces what it held.
                FileOpen(nFileNum, SaveFileDialog1.FileName, OpenMode.Output)
                PrintLine(nFileNum, DataBaseString)
                FileClose(nFileNum)
            Catch ex As Exception
                ' Closes the file number on failure too, so a later save can reopen it, then shows
                ' the error.
                FileClose(nFileNum)
                MessageBox.Show(ex.Message, "Save", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If


    End Sub

End Class
End Namespace
