' Shows a modal dialog where the user enters a remote-licensing user name, password and activation
' code and picks a licensing mode, with several saved credential sets reachable through the
' user-name combo. The constructor fills the controls from the passed DXremoteCheck, builds three
' parallel lists whose index 0 is a placeholder, reads the stored mode from DXmode.TXT, then
' blocks in ShowDialog. Edits in the combo and text boxes are copied into the lists at
' indexselection, guarded by the Changing and changeingvalues flags. After OK, trimmed values and
' the mapped mode go back into the object and the lists are rebuilt into ACtList.
Imports System.IO
Imports System.Net.WebRequestMethods
Imports DEEPEX2014.MOD_Parameters
Imports DEEPEX2014.MOD_DesignSections
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Public Class FRM_RemoteDX

    ''' <summary>
    ''' Set True only by the OK button; the constructor writes values back to the caller only when
    ''' it is True.
    ''' </summary>
    Public getVals As Boolean
    Public StoreB As Boolean
    Public showpassword As Boolean = False
    Public showActivationCode As Boolean = False
    Public licensingOption As Integer = 0
    ''' <summary>
    ''' Set by the Exit button so the caller can tell the user quit instead of confirming.
    ''' </summary>
    Public ApplicationKill As Boolean = False
    Public NetWorkCheck As Boolean = False
    Public Usernames As List(Of String) = New List(Of String)
    Public Passwords As List(Of String) = New List(Of String)
    Public ActivCodes As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Index shared by the combo items and the Usernames, Passwords and ActivCodes lists; it stays
    ''' -1 until get_Data selects an entry.
    ''' </summary>
    Public indexselection As Integer = -1
    ''' <summary>
    ''' True while the selection handler loads an entry into the controls, so the text-changed
    ''' handlers don't copy those values back into the lists.
    ''' </summary>
    Public Changing As Boolean = False
    ''' <summary>
    ''' Each inner list holds exactly three strings: user name, password, activation code, in that
    ''' order.
    ''' </summary>
    Public ACtList As List(Of List(Of String))
    ''' <summary>
    ''' True during a delete, which makes updateusers return at once.
    ''' </summary>
    Private changeingvalues As Boolean = False
    Friend Sub New(ByRef dx As MOD_DeepEXcloud.DXremoteCheck, Optional retstring As String = "")
        MyBase.New()
        InitializeComponent()

        ' updatefrm must run before get_Data, because get_Data reads either ACtList or the control
        ' texts that updatefrm sets.
        updatefrm(dx)
        get_Data()

        initialiselicensemode()
        ' Holding Caps Lock while the dialog opens is the way to show the licensing-method button.
        If My.Computer.Keyboard.CapsLock = False Then
            BTN_LicenseMethod_Select.Visible = False
        ElseIf My.Computer.Keyboard.CapsLock = True Then
            BTN_LicenseMethod_Select.Visible = True
        End If


        If retstring = "Please select the correct format of your Licensing Method" Then
            BTN_LicenseMethod_Select.Visible = True
        End If

        LabelRetLog.Text = retstring

        ' The stored mode is converted to the dialog's 0–2 range; LicensingOptions converts it
        ' back on OK.
        licensingOption = LicensingOptionsToNew(dx.LicenseMode)

        ' Blocks until OK or Exit hides the form; the code below then runs.
        Me.ShowDialog()
        If getVals = True Then
            dx.UserName = ComB_UserName.Text
            ' Only space characters are trimmed; tabs and other whitespace stay.
            dx.UserName = dx.UserName.TrimStart(" ")
            dx.UserName = dx.UserName.TrimEnd(" ")
            dx.Pass = TXT_Pass.Text
            dx.Pass = dx.Pass.TrimStart(" ")
            dx.Pass = dx.Pass.TrimEnd(" ")

            dx.actCode = TXT_ActCode.Text
            dx.actCode = dx.actCode.TrimStart(" ")
            dx.actCode = dx.actCode.TrimEnd(" ")
            dx.LicenseMode = LicensingOptions()
            StoreB = True

            ' Refreshes ACtList so that edits, additions and deletions made in the dialog are
            ' kept.
            changelist()
        End If
    End Sub
    Private Sub changelist()

        If ACtList Is Nothing Then ACtList = New List(Of List(Of String))
        ACtList.Clear()
        ' Starts at 1 to skip the placeholder that get_Data puts at index 0.
        For i = 1 To ActivCodes.Count - 1
            Dim lst As List(Of String) = New List(Of String)
            lst.Add(Usernames(i))
            lst.Add(Passwords(i))
            lst.Add(ActivCodes(i))
            ACtList.Add(lst)
        Next
    End Sub
    Private Sub updatefrm(ByRef d As MOD_DeepEXcloud.DXremoteCheck)
        ' Empty values leave the control text as it is instead of clearing it.
        If Not d.UserName = "" Then ComB_UserName.Text = d.UserName
        If Not d.Pass = "" Then TXT_Pass.Text = d.Pass
        If Not d.actCode = "" Then TXT_ActCode.Text = d.actCode
        If Not d.EncrList Is Nothing Then ACtList = d.EncrList
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True

        ' Hiding a form shown with ShowDialog ends the modal loop and returns control to the
        ' constructor.
        Me.Hide()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        getVals = False
        ApplicationKill = True
        Me.Hide()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles BTN_ICON_HIDEPASS.Click
        ' Toggles masking: when the text is shown, it masks it with "*" and shows the hide image;
        ' otherwise it clears the mask.
        Select Case True
            Case (showpassword = True)
                TXT_Pass.PasswordChar = "*"
                BTN_ICON_HIDEPASS.BackgroundImage = BTN_HideText.BackgroundImage

                showpassword = False
                Exit Select
            Case (showpassword = False)
                TXT_Pass.PasswordChar = ""
                BTN_ICON_HIDEPASS.BackgroundImage = BTN_ShowText.BackgroundImage

                showpassword = True
                Exit Select
        End Select
    End Sub
    Private Sub BTN_ICON_HIDEACTIV_Click_1(sender As Object, e As EventArgs) Handles BTN_ICON_HIDEACTIV.Click
        Select Case True
            Case (showActivationCode = True)
                TXT_ActCode.PasswordChar = "*"
                BTN_ICON_HIDEACTIV.BackgroundImage = BTN_HideText.BackgroundImage

                showActivationCode = False
                Exit Select
            Case (showActivationCode = False)
                TXT_ActCode.PasswordChar = ""
                BTN_ICON_HIDEACTIV.BackgroundImage = BTN_ShowText.BackgroundImage

                showActivationCode = True
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Maps the dialog option back to the stored mode: 0 becomes 3, while 1 and 2 stay the same;
    ''' other values reach no Return.
    ''' </summary>
    Private Function LicensingOptions()

        Select Case licensingOption
            Case = 0
                Return 3
            Case = 1
                Return 1
            Case = 2
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Inverse of LicensingOptions: stored 3 becomes 0, so 3 goes to 0 and back to 3; any value
    ''' other than 0–3 also gives 0.
    ''' </summary>
    Private Function LicensingOptionsToNew(ByRef licensingOld As Integer)
        Select Case licensingOld
            Case = 0
                Return 0
            Case = 1
                Return 1
            Case = 2
                Return 2
            Case = 3
                Return 0
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Reads the first line of DXmode.TXT as the license mode, if the file exists, and turns
    ''' network checking on only for mode 2.
    ''' </summary>
    Private Sub initialiselicensemode()
        Dim desktoploc As String = MOD_DesignSections.GetDeepEXDocumentsFolder()
        Dim tmpdir As String = desktoploc + "\" + TemporaryFilesDirectory
        Dim path As String = tmpdir + "DXmode.TXT"
        Dim filenum As Integer = 99
        Dim t1 As Integer
        Dim l1 As String
        If My.Computer.FileSystem.FileExists(path) = True Then
            ' Closes any file left open on number 99 so that FileOpen doesn't fail on a number
            ' already in use.
            FileClose(filenum)
            FileOpen(filenum, path, OpenMode.Input)
            l1 = LineInput(filenum)
            ' A first line that is not a whole number makes this conversion throw.
            t1 = CType(l1, Integer)
            DXremote.LicenseMode = t1
            FileClose(filenum)
        End If
        If DXremote.LicenseMode = 2 Then
            PerformNetworkCheck = True
        Else
            PerformNetworkCheck = False
        End If
    End Sub

    Private Sub ButtonLicMethSelct(sender As Object, e As EventArgs) Handles BTN_LicenseMethod_Select.Click

        Dim desktoploc As String = MOD_DesignSections.GetDeepEXDocumentsFolder()
        Dim tmpdir As String = desktoploc + "\" + TemporaryFilesDirectory
        Dim path As String = tmpdir + "DXmode.TXT"
        Dim filenum As Integer = 99
        Dim t1 As Integer
        Dim l1 As String
        If My.Computer.FileSystem.FileExists(path) = True Then
            FileClose(filenum)
            FileOpen(filenum, path, OpenMode.Input)
            l1 = LineInput(filenum)
            t1 = CType(l1, Integer)
            DXremote.LicenseMode = t1
            FileClose(filenum)
        End If
        ' The form opens with the current mode; its val is both converted into licensingOption and
        ' taken as the new mode.
        Dim lset As FRM_LicenseMethod = New FRM_LicenseMethod(DXremote.LicenseMode)
        licensingOption = LicensingOptionsToNew(lset.val)
        DXremote.LicenseMode = lset.val
        ' The file is rewritten only when the method form reports confirmed values, so the choice
        ' persists to the next start.
        If lset.GetVals Then
            DXremote.LicenseMode = lset.val
            FileOpen(filenum, path, OpenMode.Output)
            PrintLine(filenum, lset.val)
            FileClose(filenum)
        End If

        If DXremote.LicenseMode = 2 Then
            PerformNetworkCheck = True
        Else
            PerformNetworkCheck = False
        End If

    End Sub

    Private Sub ComB_UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComB_UserName.SelectedIndexChanged
        Changing = True
        ' Choosing "Add User" appends an empty entry to the combo and all three lists and selects
        ' it; that selection runs this handler again, which loads the empty entry.
        If ComB_UserName.Text = "Add User" Then
            ComB_UserName.Items.Add("")
            Usernames.Add("")
            Passwords.Add("")
            ActivCodes.Add("")
            ComB_UserName.SelectedIndex = ComB_UserName.Items.Count - 1
            TXT_Pass.Text = ""
            TXT_ActCode.Text = ""
            indexselection = ComB_UserName.SelectedIndex
        Else
            If Not indexselection = ComB_UserName.SelectedIndex Then
                indexselection = ComB_UserName.SelectedIndex
                ' Guards the list reads for combo items that have no matching list entry.
                If ComB_UserName.SelectedIndex < Usernames.Count Then
                    ComB_UserName.Text = Usernames(indexselection)
                    TXT_Pass.Text = Passwords(indexselection)
                    TXT_ActCode.Text = ActivCodes(indexselection)
                End If
            End If
        End If
        Changing = False
    End Sub

    Private Sub get_Data()
        ' Placeholder entries at index 0 so that list indices match combo item indices, with real
        ' entries starting at 1.
        Usernames.Add("")
        Passwords.Add("")
        ActivCodes.Add("")
        If Not ACtList Is Nothing AndAlso ACtList.Count > 0 Then
            For i = 0 To ACtList.Count - 1
                ComB_UserName.Items.Add(ACtList(i)(0))
                Usernames.Add(ACtList(i)(0))
                Passwords.Add(ACtList(i)(1))
                ActivCodes.Add(ACtList(i)(2))
            Next
        Else

            ' With no saved list, the single entry is built from the values updatefrm put into the
            ' controls.
            ComB_UserName.Items.Add(ComB_UserName.Text)
            Usernames.Add(ComB_UserName.Text)
            Passwords.Add(TXT_Pass.Text)
            ActivCodes.Add(TXT_ActCode.Text)

        End If
        ' Selecting index 1 fires the selection handler, which sets indexselection and loads that
        ' entry.
        ComB_UserName.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' This handler runs when the user edits the text in the combo.
    ''' </summary>
    Private Sub TXT_UserName_TextChanged(sender As Object, e As EventArgs) Handles ComB_UserName.TextUpdate
        ' Writing the name into the combo's list selects all its text, so the caret is put back.
        Dim caret As Integer = ComB_UserName.SelectionStart
        updateusers()
        ComB_UserName.Select(caret, 0)
    End Sub

    Private Sub TXT_ActCode_TextChanged(sender As Object, e As EventArgs) Handles TXT_ActCode.TextChanged
        updateusers()
    End Sub

    Private Sub TXT_Pass_TextChanged(sender As Object, e As EventArgs) Handles TXT_Pass.TextChanged
        updateusers()
    End Sub

    Private Sub updateusers()
        ' Skipped while a delete rewrites the controls, so the values being loaded aren't written
        ' into the wrong slot.
        If changeingvalues = True Then Exit Sub

        If indexselection > -1 And Changing = False Then

            If indexselection < Usernames.Count Then
                If Not ComB_UserName.Text = "" And Not ComB_UserName.Text = "Add User" Then
                    ComB_UserName.Items(indexselection) = ComB_UserName.Text
                    Usernames(indexselection) = ComB_UserName.Text
                End If
                ' Empty text never overwrites a stored value, so clearing a box keeps the old
                ' password or code in the list.
                If Not TXT_Pass.Text = "" Then Passwords(indexselection) = TXT_Pass.Text
                If Not TXT_ActCode.Text = "" Then ActivCodes(indexselection) = TXT_ActCode.Text
            End If
        End If
    End Sub

    Private Sub BTN_ICON_HIDEACTIV_Click(sender As Object, e As EventArgs) Handles BTN_ICON_HIDEACTIV.Click

    End Sub

    Private Sub BTN_ICON_HIDEPASS_Click(sender As Object, e As EventArgs) Handles BTN_ICON_HIDEPASS.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Btn_DeleteUser.Click
        ' Stays set for the whole delete so that the text assignments below don't trigger
        ' updateusers.
        changeingvalues = True
        If ComB_UserName.Items.Count > 1 Then
            If ComB_UserName.Items.Count = 1 Then
                ComB_UserName.Items(1).value = ""
                Usernames(1) = ""
                Passwords(1) = ""
                ActivCodes(1) = ""
                indexselection = 1
                ComB_UserName.SelectedIndex = 1
            Else
                ' Deleting the last item moves the selection back one: with 4 items and
                ' indexselection 3, item 3 is removed and entry 2 is shown.
                If indexselection = ComB_UserName.Items.Count - 1 Then
                    ComB_UserName.Items.RemoveAt(indexselection)
                    Passwords.RemoveAt(indexselection)
                    Usernames.RemoveAt(indexselection)
                    ActivCodes.RemoveAt(indexselection)

                    indexselection = indexselection - 1
                    ComB_UserName.Text = Usernames(indexselection)
                    TXT_Pass.Text = Passwords(indexselection)
                    TXT_ActCode.Text = ActivCodes(indexselection)
                ElseIf indexselection >= 1 Then
                    ComB_UserName.Items.RemoveAt(indexselection)
                    Passwords.RemoveAt(indexselection)
                    Usernames.RemoveAt(indexselection)
                    ActivCodes.RemoveAt(indexselection)
                    ComB_UserName.Text = Usernames(indexselection)
                    TXT_Pass.Text = Passwords(indexselection)
                    TXT_ActCode.Text = ActivCodes(indexselection)
                End If
            End If
        End If
        changeingvalues = False
    End Sub
End Class
End Namespace
