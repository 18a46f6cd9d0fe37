' Event handlers for the hydraulic wale form: they import whole wale sections and jack-ram data
' from text database files, export jack-ram data, and write checkbox, joint-dialog and text-box
' edits into the wale selected in LST_Wales. Each handler uses LST_Wales.SelectedIndex as the
' index into HW, so list entries and HW items must stay in the same order. File reading and
' writing go through file number 189, which is closed after each use so that other handlers can
' reuse it. Edits are written to the model from Click and Validated events, while CheckedChanged
' events only show or hide controls.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_HydraulicWales

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports a whole wale section from a .DEEPHW file, either replacing the selected section or
    ''' appending a new one, then selects it and reports the result in English or Italian.
    ''' </summary>
    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click
        Dim filedlg As New OpenFileDialog

        filedlg.Filter = "DeepEX Hydraulic-Mechanical waler section data data (*.DEEPHW)|*.DEEPHW"
        filedlg.FilterIndex = 0
        filedlg.AddExtension = True
        Dim s As String = CurDir()

        filedlg.InitialDirectory = Application.StartupPath
        filedlg.InitialDirectory = ParentDirectory + "TXTdata\StrutDatabase"

        Dim res As DialogResult = filedlg.ShowDialog
        If ((res = Windows.Forms.DialogResult.OK) And IO.File.Exists(filedlg.FileName)) Then
            ' From here on, runtime errors do not raise; execution goes on at the next statement,
            ' so a failed read reaches FromDataBaseString, which decides success.
            On Error Resume Next
            ' Reads the whole file into one string through file number 189, and the next line
            ' releases that number.
            Dim fileloc As String = MOD_DesignSections.FileToString(filedlg.FileName, 189)
            FileClose(189)

            Dim myWale As HydraulicWale = New HydraulicWale(Project3D.GeneralInfo.UnitSystem, False)

            If (myWale.FromDataBaseString("~", MyVersion, fileloc, Project3D.GeneralInfo)) Then

                ' The imported wale gets a fresh tag from GetNextTag, whatever tag the file data
                ' held.
                myWale.TAG = HydraulicWale.GetNextTag()

                Dim sel As Integer = LST_Wales.SelectedIndex
                ' Replacement happens only when a section is selected and the user answers Yes.
                ' Otherwise the wale is appended: with three wales, sel becomes 3 and the list
                ' gains a fourth entry.
                If (sel >= 0 AndAlso MsgBox("Would you like to replace the existing section?", MsgBoxStyle.YesNo, MyProgName + ":  Warning?") = MsgBoxResult.Yes) Then
                    HW.Item(sel) = myWale
                    LST_Wales.Items.Item(sel) = HW.Item(sel).Name
                Else

                    HW.Add(myWale)
                    sel = HW.Count - 1
                    LST_Wales.Items.Add(HW.Item(sel).Name)

                End If
                ' Selecting the entry makes the imported or replaced section the current one for
                ' all other handlers.
                LST_Wales.SelectedIndex = sel
                ' A LangNumber of 1 selects the Italian messages; any other value selects English.
                If LangNumber <> 1 Then
                    MsgBox("Hydraulic wale section added from database", MsgBoxStyle.OkOnly, MyProgName + ":  Note")
                Else
                    MsgBox("Hydraulic wale section importato correttamente", MsgBoxStyle.OkOnly, MyProgName + ":  Conferma Importazione")
                End If
            Else
                If LangNumber <> 1 Then
                    MsgBox("Hydraulic wale section could not be added from database", MsgBoxStyle.OkOnly, MyProgName + ":  Note")
                Else
                    MsgBox("Hydraulic wale no importato correttamente", MsgBoxStyle.OkOnly, MyProgName + ":  No Importazione")
                End If
            End If
        End If

        ' Puts back the working directory captured before the dialog opened.
        filedlg.InitialDirectory = s

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when code sets Checked, so this keeps the joint group box in step
    ''' both when values are loaded and when the user clicks.
    ''' </summary>
    Private Sub CHK_ShowJoint_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ShowJoint.CheckedChanged

        Me.GroupBox10.Enabled = Me.CHK_ShowJoint.Checked

    End Sub

    ''' <summary>
    ''' Click fires only for user clicks, so the model changes only on user action, never when the
    ''' form fills the checkbox.
    ''' </summary>
    Private Sub CHK_ShowJoint_Click(sender As Object, e As EventArgs) Handles CHK_ShowJoint.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        HW(sel).IncludeJointDetails = CHK_ShowJoint.Checked
    End Sub
    Private Sub CHK_EnableEndJoint_Click(sender As Object, e As EventArgs) Handles CHK_EnableEndJoint.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        HW(sel).EndJointTypeOptionAvailable = CHK_EnableEndJoint.Checked
    End Sub
    Private Sub CHK_EnableEndJoint_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_EnableEndJoint.CheckedChanged
        BTN_JD_END.Visible = CHK_EnableEndJoint.Checked
        CBX_JD_END.Visible = CHK_EnableEndJoint.Checked
    End Sub

    Private Sub BTN_JD_START_Click(sender As Object, e As EventArgs) Handles BTN_JD_START.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        ' The joint dialog edits the joint object passed to it. When GetValues returns True, the
        ' combo box is resynced, because joint Type values double as combo indices.
        If (New FRM_HYDWALE_JOINT_TYPE(HW(sel).StartJoint).GetValues) Then
            CBX_JD_START.SelectedIndex = HW(sel).StartJoint.Type
        End If
    End Sub
    Private Sub BTN_JD_MAIN_Click(sender As Object, e As EventArgs) Handles BTN_JD_MAIN.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        If (New FRM_HYDWALE_JOINT_TYPE(HW(sel).MainJoint).GetValues) Then
            CBX_JD_MAIN.SelectedIndex = HW(sel).MainJoint.Type
        End If
    End Sub
    Private Sub BTN_JD_END_Click(sender As Object, e As EventArgs) Handles BTN_JD_END.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        If (New FRM_HYDWALE_JOINT_TYPE(HW(sel).EndJoint).GetValues) Then
            CBX_JD_END.SelectedIndex = HW(sel).EndJoint.Type
        End If
    End Sub
    Private Sub CHK_HYDinn_Double_Click(sender As Object, e As EventArgs) Handles CHK_HYDinn_Double.Click
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        HW(sel).HYDinn_IsDoubleMember = CHK_HYDinn_Double.Checked
    End Sub

    ''' <summary>
    ''' Loads jack-ram data into the selected wale through a scratch copy, so the selected wale is
    ''' replaced only when parsing succeeds.
    ''' </summary>
    Private Sub BTN_JackFromDatabase_Click(sender As Object, e As EventArgs) Handles BTN_JackFromDatabase.Click

        Dim filedlg As New OpenFileDialog
        filedlg.Filter = "Jack-ram data (*.DEEPHWR)|*.DEEPHWR"
        filedlg.FilterIndex = 0
        filedlg.AddExtension = True

        Dim s As String = CurDir()

        filedlg.RestoreDirectory = True
        filedlg.InitialDirectory = ParentDirectory + "TXTdata\StrutDatabase"

        Dim res As DialogResult = filedlg.ShowDialog
        If ((res = Windows.Forms.DialogResult.OK) And IO.File.Exists(filedlg.FileName)) Then

            On Error Resume Next
            Dim fileloc As String = MOD_DesignSections.FileToString(filedlg.FileName, 189)
            FileClose(189)

            Dim myWale As HydraulicWale = New HydraulicWale(Project3D.GeneralInfo.UnitSystem, False)

            Dim pos As Integer = LST_Wales.SelectedIndex
            ' The scratch wale first receives the selected wale's data, so fields that the jack
            ' file does not set keep their current values.
            HW(pos).Copy(myWale, False)

            If (myWale.JackFromDataBaseString("~", MyVersion, fileloc, Project3D.GeneralInfo)) Then
                ' The result is copied back and the form is refreshed only on success; a failed
                ' parse leaves HW(pos) unchanged.
                myWale.Copy(HW(pos), False)
                UpdateFRM(HW(pos))
            End If
        End If

        filedlg.InitialDirectory = s
    End Sub

    ''' <summary>
    ''' Writes the selected wale's jack-ram data to a .DEEPHWR file, with the wale name as the
    ''' default file name.
    ''' </summary>
    Private Sub BTN_JackToDabase_Click(sender As Object, e As EventArgs) Handles BTN_JackToDabase.Click
        Dim filedlg As New SaveFileDialog
        filedlg.Filter = "DeepEX Hydraulic wale jack-ram data (*.DEEPHWR)|*.DEEPHWR"
        filedlg.FilterIndex = 0
        filedlg.AddExtension = True

        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        Dim s As String = CurDir()

        filedlg.FileName = HW(LST_Wales.SelectedIndex).Name

        filedlg.RestoreDirectory = True
        filedlg.InitialDirectory = ParentDirectory + "TXTdata\StrutDatabase"

        Dim res As DialogResult = filedlg.ShowDialog
        If (res = Windows.Forms.DialogResult.OK) Then

            Dim iFile As Integer = 189
            On Error Resume Next
            Dim instring As String = HW.Item(sel).JackToDatabaseString("~", MyVersion, Project3D.GeneralInfo)
            ' Closes file number 189 before reopening it for output, in case it is still open.
            FileClose(iFile)

            FileOpen(iFile, filedlg.FileName, OpenMode.Output)
            PrintLine(iFile, instring)
            FileClose(iFile)
            ' Under On Error Resume Next, a failure in FileOpen or PrintLine shows up only through
            ' Err.Number, which is checked here.
            If (Err.Number <> 0) Then
                If LangNumber <> 1 Then
                    MsgBox("Jack-ram data could not be saved", MsgBoxStyle.OkOnly, MyProgName + ":  Note")
                Else
                    MsgBox("Dati martinetto non salvati", MsgBoxStyle.OkOnly, MyProgName + ":  Note")
                End If
            End If

        End If

        filedlg.InitialDirectory = s

    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is True while the form is loaded and is set back to False when the form
        ' is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

    Private Sub CHK_SpecifyJointShearCap_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SpecifyJointShearCap.CheckedChanged
        Me.PAN_JOINT_VCAP.Visible = Me.CHK_SpecifyJointShearCap.Checked
    End Sub

    Private Sub CHK_SpecifyJointShearCap_Click(sender As Object, e As EventArgs) Handles CHK_SpecifyJointShearCap.Click
        Dim sel As Integer = Me.LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        HW(sel).SpecifyJointShearCap = Me.CHK_SpecifyJointShearCap.Checked
    End Sub

    ''' <summary>
    ''' Validated runs only if Validating was not cancelled, so the text has passed the non-negative
    ''' number check before it is stored.
    ''' </summary>
    Private Sub TXT_VCAP_JULT_Validated(sender As Object, e As EventArgs) Handles TXT_VCAP_JULT.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strng As String = sender.text
        Dim sel As Integer = LST_Wales.SelectedIndex
        If (sel < 0) Then Return
        ' The text is stored through implicit late-bound conversion to the property's type.
        HW(sel).VCAP_JOINT_ULT = sender.text
        ' Invalidate repaints the form so that the drawing reflects the new capacity.
        Me.Invalidate()
    End Sub

    Private Sub TXT_VCAP_JALL_Validated(sender As Object, e As EventArgs) Handles TXT_VCAP_JALL.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strng As String = sender.text
        Dim sel As Integer = LST_Wales.SelectedIndex
        HW(sel).VCAP_JOINT_ALL = sender.text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Shared check for both joint shear capacity boxes. Any exception from ValidateNumber, from
    ''' the conversion or from the negative test is caught; e.Cancel keeps focus in the box and the
    ''' error icon shows the message. For example, "-5" is rejected, and "0" is accepted.
    ''' </summary>
    Private Sub TXT_VCAP_JULT_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TXT_VCAP_JALL.Validating, TXT_VCAP_JULT.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If (value < 0) Then
                Throw New Exception("Value must be 0 or greater.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class

End Namespace
