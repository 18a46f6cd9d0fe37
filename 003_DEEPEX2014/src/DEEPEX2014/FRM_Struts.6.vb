' Event handlers for a strut-editing form whose strut array MyST1 is indexed by the row selected
' in LST_Struts, so the list rows and the array must stay aligned. Each numeric box has a
' Validating handler that checks the text with ValidatePositiveNumber and, for rX, rY, rT and Cw,
' may ask whether to reset an existing calculation; the paired Validated handler then writes the
' parsed value into the selected strut. The HSS combo box looks up a section by name into a new
' SteelBeam and copies it into the strut. Two buttons save one strut to a .DEEPST text file and
' load one back, appending it to MyST1, LST_Struts and MyLst together.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MODprojectInfo
Imports GeometryLibNet
Imports ClipperFacade

Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only after TXT_Hspace_Validating has not cancelled, so the text is a positive number
    ''' here; the handler needs a selected row because pos indexes MyST1 directly.
    ''' </summary>
    Private Sub TXT_Hspace_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Hspace.Validated
        Dim txtValue As String, pos As Integer, cDiameter As Double
        ErrorProvider1.SetError(sender, "")

        txtValue = sender.text
        pos = LST_Struts.SelectedIndex
        MyST1(pos).Hspace = CDbl(sender.Text)
        ' All three listed types take the section width bf; any other Type leaves cDiameter at 0,
        ' so the Max below returns Hspace unchanged and no clamping happens.
        Select Case MyST1(pos).BM.Type
            Case 0  'profilo HE o IPE
                cDiameter = MyST1(pos).BM.bf
            Case 2  'profilo circolare
                cDiameter = MyST1(pos).BM.bf
            Case 1  'profilo generic
                cDiameter = MyST1(pos).BM.bf
        End Select

        ' Hspace may not be smaller than the section width converted by ConvDX and rounded to
        ' RoundDX digits; for example, Hspace 0.2, bf 0.3, ConvDX 1 and RoundDX 2 give Max(0.2,
        ' 0.30) = 0.3.
        cDiameter = Math.Max(MyST1(pos).Hspace, Math.Round(cDiameter * Project3D.GeneralInfo.ConvDX, Project3D.GeneralInfo.RoundDX))
        ' cDiameter is already at least Hspace, so this is true only when the converted width is
        ' larger; in the example 0.2 < 0.3, so Hspace becomes 0.3 and the box is rewritten to show
        ' it.
        If MyST1(pos).Hspace < cDiameter Then
            MyST1(pos).Hspace = cDiameter
            TXT_Hspace.Text = CStr(cDiameter)
        End If
    End Sub

    ''' <summary>
    ''' A failed check cancels the event, which keeps focus in the box and shows the exception
    ''' message; the Validated handler clears that message once the input passes.
    ''' </summary>
    Private Sub TXT_Hspace_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Hspace.Validating

        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
        Catch ex As Exception
            e.Cancel = True ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Hspace, Lb is stored exactly as typed, with no lower bound taken from the section.
    ''' </summary>
    Private Sub TXT_Lb_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lb.Validated
        Dim pos As Integer, txtValue As String

        ErrorProvider1.SetError(sender, "")
        txtValue = sender.text
        pos = LST_Struts.SelectedIndex
        MyST1(pos).Lb = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Lb_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lb.Validating
        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
        Catch ex As Exception
            e.Cancel = True  ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles SelectedValueChanged; it returns with the strut unchanged when no row is selected or
    ''' the database lookup reports failure, and any exception in the body is caught and ends the
    ''' handler without a message.
    ''' </summary>
    Private Sub CBX_HSS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SectionsHSS.SelectedValueChanged
        Dim Pos As Integer
        Dim w As SteelBeam
        Dim Msg As String, message As String, Title As String
        Dim style As MsgBoxStyle, response As MsgBoxResult 'define messagebox responses
        Dim HSS_Name As String, okHSS As Boolean

        Try
            HSS_Name = CBX_SectionsHSS.SelectedItem
            Pos = LST_Struts.SelectedIndex
            If Pos < 0 Then Exit Sub

            ' A fresh SteelBeam receives the strut's current E and Fy before the lookup, so these
            ' material values go into HSS_Beam_FromDataBase together with the name, size standard
            ' and unit system.
            w = New SteelBeam()
            w.E = MyST1(Pos).BM.E
            w.Fy = MyST1(Pos).BM.Fy
            okHSS = HSS_Beam_FromDataBase(HSS_Name, w, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If Not okHSS Then Exit Sub

            ' ... back to main data beam
            MOD_Struts.Pass_Beam_To_Strut(w, MyST1(Pos))
            ' Section and DES are set after Pass_Beam_To_Strut, so they hold the chosen name
            ' whatever that copy wrote.
            MyST1(Pos).BM.Section = HSS_Name
            MyST1(Pos).BM.DES = HSS_Name
            Msg = MsgRenameStrut & HSS_Name
            style = MsgBoxStyle.YesNo
            Title = ModMain.MyProgName & ":  Rename strut"
            ' Answering No keeps the strut's old name, while the new section data stays in place
            ' either way.
            response = MsgBox(Msg, style, Title)
            If response = MsgBoxResult.Yes Then
                MyST1(Pos).Name = HSS_Name
            End If
            UpdateStrutForm(MyST1(Pos))
            ' The list entry and name box show the strut's name, which is the section name only
            ' when the rename was accepted.
            LST_Struts.Items(Pos) = MyST1(Pos).Name
            TXT_Name.Text = MyST1(Pos).Name

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the box text as it was before the pressed key is added and upper-cases it, so the key
    ''' being typed is not part of HSS_Name.
    ''' </summary>
    Private Sub CBX_HSS_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SectionsHSS.KeyPress
        Dim w As SteelBeam
        Dim HSS_Name As String, pos As Integer, okHSS As Boolean, Msg As String, Title As String

        HSS_Name = Sender.text ' current content in text box
        HSS_Name = HSS_Name.ToUpper()

        ' A comma is swallowed and every comma already in the text is removed; writing the text
        ' back also upper-cases what the box shows.
        If CStr(e.KeyChar) = "," Then
            HSS_Name = HSS_Name.Replace(",", "")
            Sender.Text = HSS_Name
            e.Handled = True
            Exit Sub
        End If

        ' Enter (character 13) starts the lookup of the typed name.
        If e.KeyChar = Chr(13) Then
            pos = LST_Struts.SelectedIndex
            If pos < 0 Then Exit Sub
            ' Section and the CBX_Pipe text are set before the lookup, so they change even when
            ' the name is not found; unlike the selection handler there is no rename prompt, and
            ' the list keeps the strut's current name.
            MyST1(pos).BM.Section = HSS_Name
            CBX_Pipe.Text = HSS_Name
            w = New SteelBeam()
            w.E = MyST1(pos).BM.E
            w.Fy = MyST1(pos).BM.Fy
            okHSS = HSS_Beam_FromDataBase(HSS_Name, w, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If okHSS Then
                MOD_Struts.Pass_Beam_To_Strut(w, MyST1(pos))
                UpdateStrutForm(MyST1(pos))
                LST_Struts.Items(pos) = MyST1(pos).Name
                TXT_Name.Text = MyST1(pos).Name
            End If
        Else
            HSS_Name = HSS_Name
        End If

    End Sub

    ''' <summary>
    ''' Builds the dialog, then returns without showing it when no strut is selected; the suggested
    ''' file name is the strut's name.
    ''' </summary>
    Private Sub tplSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DataBaseSave.Click
        Dim Resp As String, Msg As String
        Dim pos As Integer, dlg As New SaveFileDialog()
        Dim DialogResult As DialogResult

        dlg.Filter = "DeepEX steel strut section data (*.DEEPST)""|*.DEEPST"
        dlg.FilterIndex = 0 ' start index
        dlg.AddExtension = True

        pos = LST_Struts.SelectedIndex
        If pos < 0 Then Exit Sub

        dlg.FileName = MyST1(pos).Name
        dlg.InitialDirectory = ModMain.ParentDirectory & "TXTdata\StrutDatabase"
        DialogResult = dlg.ShowDialog()
        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' File number 189 is also the one used by the load handler.
            Const intResults = 189
            ' From here on, errors do not stop execution; closing 189 first releases any file left
            ' open on that number, and Err.Clear discards an error from that close so the final
            ' check reports only errors from building or writing the text.
            On Error Resume Next
            FileClose(intResults)
            Err.Clear()

            ' The same "~" marker is passed to StrutFromDatabase in the load handler, so a saved
            ' file reads back with the same number format.
            Msg = "~" ' no Langsave, consider all commas as "."
            Resp = MOD_Struts.StrutToDatabase(MyST1(pos), MyVersion, Project3D.GeneralInfo, Msg)

            FileOpen(intResults, dlg.FileName, OpenMode.Output)
            PrintLine(intResults, Resp)
            FileClose(intResults)
            ' Because of Resume Next, the open, print and close are all attempted, and only the
            ' error still held in Err at the end is reported.
            If Err.Number <> 0 Then MsgBox("Strut section could not be saved: " & Err.Description, , ModMain.MyProgName & ":  Note")
        End If


    End Sub

    ''' <summary>
    ''' Loading needs OK from the dialog and a file that exists at the chosen path; otherwise
    ''' nothing happens.
    ''' </summary>
    Private Sub tplLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DataBase.Click
        Dim Msg As String, Resp As String, dlg As New OpenFileDialog()
        Dim NewST1() As Strut, pos As Integer, DialogResult As DialogResult
        Dim okStrut As Boolean

        dlg.Filter = "DeepEX steel strut section data data (*.DEEPST)""|*.DEEPST"
        dlg.FilterIndex = 0 ' start index
        dlg.AddExtension = True
        dlg.InitialDirectory = Application.StartupPath
        dlg.InitialDirectory = ModMain.ParentDirectory & "TXTdata\StrutDatabase"

        DialogResult = dlg.ShowDialog()
        If DialogResult = Windows.Forms.DialogResult.OK And (System.IO.File.Exists(dlg.FileName)) Then

            ' With Resume Next active, a read failure leaves Resp empty or partial; an empty Resp
            ' skips all further work.
            On Error Resume Next
            Resp = FileToString(dlg.FileName, 189)
            FileClose(189)

            If Resp <> "" Then

                Dim NewStrut As New Strut
                okStrut = StrutFromDatabase(Resp, NewStrut, Project3D.GeneralInfo, "~", Project3D) ' no Langsave, consider all commas as "."


                If okStrut Then
                    ' Appends after the last element; with struts at indexes 0 to 2, pos is 3 and
                    ' ReDim Preserve grows the array to four while keeping the existing three.
                    pos = MyST1.GetUpperBound(0) + 1 'next available index in the strut array
                    ReDim Preserve MyST1(pos)
                    MyST1(pos) = NewStrut
                    ' The array, the list rows and MyLst are grown together so that a list index
                    ' addresses the same strut in each.
                    LST_Struts.Items.Add(MyST1(pos).Name) ' sync(1): list
                    ' MyLst keeps one entry per list row; -1 marks a strut that is not yet in the project.
                    MyLst.Add(-1)
                    ' Selecting the new row is done last, when MyST1 and MyLst already hold an
                    ' entry at pos.
                    LST_Struts.SelectedIndex = pos ' sync(2): control box
                    ' LangNumber 1 shows Italian messages; every other value shows English.
                    If LangNumber <> 1 Then
                        Msg = "Strut added from database"
                        MsgBox(Msg, , ModMain.MyProgName & ":  Note")
                    Else
                        Msg = "Strut importato correttamente"
                        MsgBox(Msg, , ModMain.MyProgName & ":  Conferma Importazione")
                    End If
                Else
                    If LangNumber <> 1 Then
                        Msg = "Strut section could not be added from database"
                        MsgBox(Msg, , ModMain.MyProgName & ":  Note")
                    Else
                        Msg = "Strut no importato correttamente"
                        MsgBox(Msg, , ModMain.MyProgName & ":  No Importazione")
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Load and VisibleChanged form a pair: VoiceOffForForm is set while the form is open and
    ''' cleared when it is hidden.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then MOD_DeepSpeech.VoiceOffForForm = False
    End Sub

    ''' <summary>
    ''' Changing the width here does not re-check a stored Hspace; the Hspace lower bound is applied
    ''' only when TXT_Hspace is validated again.
    ''' </summary>
    Private Sub TXT_Bf_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bf.Validated
        Dim pos As Integer

        pos = LST_Struts.SelectedIndex
        MyST1(pos).BM.bf = CDbl(TXT_Bf.Text) ' sectional width
    End Sub

    Private Sub TXT_rx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_rX.Validated
        Dim txtValue As String, pos As Integer

        ErrorProvider1.SetError(sender, "")
        txtValue = sender.text
        pos = LST_Struts.SelectedIndex
        MyST1(pos).BM.rX = CDbl(sender.Text)
    End Sub

    ''' <summary>
    ''' The new value is compared with Project3D.Struts, the project's copy, not with MyST1. An
    ''' equal value passes without a prompt; a different one asks MSG_ResetCalculation. Refusing
    ''' cancels the edit, and accepting clears IsCalculated, so later edits skip the prompt. For
    ''' example, a stored rX of 5 and typed 5 pass silently, while typed 6 asks first.
    ''' </summary>
    Private Sub TXT_rx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_rX.Validating
        Dim changeAccepted As Boolean

        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
            If IsCalculated Then
                Dim pos As Integer = LST_Struts.SelectedIndex
                Dim oldVal As Double = Project3D.Struts(pos).BM.rX
                Dim newVal As Double = CDbl(sender.text)
                If oldVal <> newVal Then changeAccepted = MSG_ResetCalculation(IsCalculated)
                If oldVal = newVal Then
                ElseIf changeAccepted = False Then
                    e.Cancel = True
                Else ' if there is a change resetting calculation
                    IsCalculated = False
                    Dim i As Integer
                    For i = 0 To LST_Struts.Items.Count - 1
                    Next
                End If
            End If

        Catch ex As Exception
            e.Cancel = True ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes rY into the selected strut's beam once TXT_ry_Validating has accepted the text.
    ''' </summary>
    Private Sub TXT_ry_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_rY.Validated
        Dim BF As String, n As Integer

        ErrorProvider1.SetError(sender, "")
        BF = sender.text
        n = LST_Struts.SelectedIndex
        MyST1(n).BM.rY = CDbl(sender.Text)
    End Sub

    ''' <summary>
    ''' Same reset check as for rX, against the project strut's rY.
    ''' </summary>
    Private Sub TXT_ry_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_rY.Validating
        Dim changeAccepted As Boolean

        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
            If IsCalculated Then

                Dim pos As Integer = LST_Struts.SelectedIndex

                Dim oldVal As Double = Project3D.Struts(pos).BM.rY
                Dim newVal As Double = CDbl(sender.text)
                If oldVal <> newVal Then changeAccepted = MSG_ResetCalculation(IsCalculated)
                If oldVal = newVal Then
                ElseIf changeAccepted = False Then
                    e.Cancel = True
                Else ' if there is a change resetting calculation
                    IsCalculated = False
                    Dim i As Integer
                    For i = 0 To LST_Struts.Items.Count - 1
                    Next
                End If
            End If

        Catch ex As Exception
            e.Cancel = True ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Writes rT into the selected strut's beam after validation.
    ''' </summary>
    Private Sub TXT_rT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_rT.Validated
        Dim BF As String, n As Integer

        ErrorProvider1.SetError(sender, "")
        BF = sender.text
        n = LST_Struts.SelectedIndex
        MyST1(n).BM.rT = CDbl(sender.Text)
    End Sub
    ''' <summary>
    ''' Same reset check as for rX, against the project strut's rT.
    ''' </summary>
    Private Sub TXT_rT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_rT.Validating
        Dim changeAccepted As Boolean

        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
            If IsCalculated Then

                Dim pos As Integer = LST_Struts.SelectedIndex
                Dim oldVal As Double = Project3D.Struts(pos).BM.rT
                Dim newVal As Double = CDbl(sender.text)
                If oldVal <> newVal Then changeAccepted = MSG_ResetCalculation(IsCalculated)
                If oldVal = newVal Then
                ElseIf changeAccepted = False Then
                    e.Cancel = True
                Else ' if there is a change resetting calculation
                    IsCalculated = False
                    Dim i As Integer
                    For i = 0 To LST_Struts.Items.Count - 1
                    Next
                End If
            End If

        Catch ex As Exception
            e.Cancel = True ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes Cw into the selected strut's beam after validation.
    ''' </summary>
    Private Sub TXT_Cw_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cw.Validated
        Dim BF As String, n As Integer

        ErrorProvider1.SetError(sender, "")
        BF = sender.text
        n = LST_Struts.SelectedIndex
        MyST1(n).BM.Cw = CDbl(sender.Text)
    End Sub
    ''' <summary>
    ''' Same reset check as for rX, against the project strut's Cw; with IsCalculated already False,
    ''' only the positive-number check runs.
    ''' </summary>
    Private Sub TXT_cw_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Cw.Validating
        Dim changeAccepted As Boolean

        Try ' Validate the user input (TextInput)
            Me.ValidatePositiveNumber(sender) ' test sender
            If IsCalculated Then

                Dim pos As Integer = LST_Struts.SelectedIndex
                Dim oldVal As Double = Project3D.Struts(pos).BM.Cw
                Dim newVal As Double = CDbl(sender.text)
                If oldVal <> newVal Then changeAccepted = MSG_ResetCalculation(IsCalculated)
                If oldVal = newVal Then
                ElseIf changeAccepted = False Then
                    e.Cancel = True
                Else ' if there is a change resetting calculation
                    IsCalculated = False
                    Dim i As Integer
                    For i = 0 To LST_Struts.Items.Count - 1
                    Next
                End If
            End If

        Catch ex As Exception
            e.Cancel = True ' Flag a problem with the input
            '  ... and useful feedback if the input is invalid
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class

End Namespace
