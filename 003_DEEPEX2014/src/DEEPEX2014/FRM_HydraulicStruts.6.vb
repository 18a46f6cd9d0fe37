' Form logic for editing a list of hydraulic strut sections kept in MyST1 and mirrored in
' LST_Struts. The selected index of LST_Struts picks the strut that most handlers read or write. A
' database import parses a .DEEPHS file into a new HydraulicStrut, then either replaces the
' selected entry or appends a new one. Numeric text boxes reject bad input in their Validating
' handlers before their Validated handlers store the value. The STDL standard-length list is kept
' in step with LST_STDL item by item.
Imports GeometryTools.Geometry
Imports GeometryTools.GeometryIntersections
Imports DeepExLinkCsharp

Imports GeometryTools
Imports DeepEx2.MOD_Beams


Namespace DEEPEX2014
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form


#Region "LOAD_UNLOAD"
#Region "LOAD_UNLOAD_DataBase"
    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click

        Dim MyOpenFileDialog As OpenFileDialog = New OpenFileDialog
        MyOpenFileDialog.Filter = "DeepEX Hydraulic-Mechanical strut section data data (*.DEEPHS)""|*.DEEPHS"
        MyOpenFileDialog.FilterIndex = 0
        MyOpenFileDialog.AddExtension = True
        MyOpenFileDialog.InitialDirectory = Application.StartupPath
        MyOpenFileDialog.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"

        Dim MyResult As DialogResult = MyOpenFileDialog.ShowDialog()

        ' The import goes ahead only when the dialog returned OK and the chosen file exists;
        ' otherwise nothing happens.
        If MyResult = DialogResult.OK And IO.File.Exists(MyOpenFileDialog.FileName) Then
            ' From here to the end of the procedure, any runtime error is ignored and execution
            ' resumes at the next statement, so no exception reaches the caller.
            On Error Resume Next
            ' The file number given to FileToString is the same one closed on the next line.
            Dim S2load As String = FileToString(MyOpenFileDialog.FileName, 189)
            FileClose(189)
            Dim VirtualStrut As HydraulicStrut = New HydraulicStrut(False)
            ' The strut is stored only when FromDataBaseString reports success; otherwise the user
            ' gets a failure note in the current language.
            If VirtualStrut.FromDataBaseString("~", MyVersion, S2load, Project3D.GeneralInfo) Then


                ' The imported strut gets a tag from HydraulicStrut.GetNextTag before it is
                ' stored.
                VirtualStrut.TAG = HydraulicStrut.GetNextTag()

                Dim index As Integer = LST_Struts.SelectedIndex

                Dim WarnString As Object = "Would you like to replace the existing section?"

                If VirtualStrut.UseJack Then
                    ' A jack length outside HYD_Lmin to HYD_Lmax is reset to their midpoint,
                    ' rounded to 3 decimals. For example, with a range of 1.2 to 2.5 and a length
                    ' of 3.0, the length becomes 0.5 × 3.7 = 1.85.
                    If VirtualStrut.LHydraulicUnit < VirtualStrut.HYD_Lmin Or VirtualStrut.LHydraulicUnit > VirtualStrut.HYD_Lmax Then
                        VirtualStrut.LHydraulicUnit = Math.Round(0.5 * (VirtualStrut.HYD_Lmin + VirtualStrut.HYD_Lmax), 3)
                    End If
                End If

                ' AndAlso means the question is asked only when a strut is selected. With no
                ' selection (index −1), or when the user answers No, the strut is appended instead
                ' of replacing the selected one.
                If index >= 0 AndAlso MsgBox(WarnString, MsgBoxStyle.YesNo, MyProgName & ":  Warning?") = MsgBoxResult.Yes Then

                    MyST1(index) = VirtualStrut
                    LST_Struts.Items(index) = MyST1(index).Name

                Else


                    MyST1.Add(VirtualStrut)
                    index = MyST1.Count - 1
                    LST_Struts.Items.Add(MyST1(index).Name)


                End If

                ' Selecting the replaced or appended entry makes it the strut that later handlers
                ' act on.
                LST_Struts.SelectedIndex = index


                ' LangNumber 1 shows the Italian message; every other value shows the English one.
                If LangNumber <> 1 Then
                    MsgBox("Hydraulic section added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Hydraulic section importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  Conferma Importazione")
                End If

            Else

                If LangNumber <> 1 Then
                    MsgBox("Hydraulic strut section could not be added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Puntone no importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  No Importazione")
                End If

            End If


        End If

    End Sub

#End Region

#End Region

#Region "FORMMANAGEMENT"
    ''' <summary>
    ''' These four handlers each pass one plate of the selected strut to FRM_StrutPlate: start,
    ''' start strut, end strut and end.
    ''' </summary>
    Private Sub BTN_StartPL_Click(sender As Object, e As EventArgs) Handles BTN_StartPL.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_StrutPlate(MyST1(index).StartPlate)
    End Sub
    Private Sub BTN_Strut1PL_Click(sender As Object, e As EventArgs) Handles BTN_Strut1PL.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_StrutPlate(MyST1(index).StartStrutPlate)
    End Sub
    Private Sub BTN_Strut2PL_Click(sender As Object, e As EventArgs) Handles BTN_Strut2PL.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_StrutPlate(MyST1(index).EndStrutPlate)
    End Sub
    Private Sub BTN_EndPL_Click(sender As Object, e As EventArgs) Handles BTN_EndPL.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_StrutPlate(MyST1(index).EndPlate)
    End Sub

    ''' <summary>
    ''' Index 0 shows the fluids panel and labels the area as the piston. Index 1 hides the panel
    ''' and labels it as the jack.
    ''' </summary>
    Private Sub CBX_JackType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_JackType.SelectedIndexChanged
        Select Case CBX_JackType.SelectedIndex
            Case 0
                PAN_FLUIDS.Visible = True
                Label3.Text = "Area piston"
            Case 1
                PAN_FLUIDS.Visible = False
                Label3.Text = "Area jack"
        End Select
    End Sub
    Private Sub CBX_JackType_Validated(sender As Object, e As EventArgs) Handles CBX_JackType.Validated
        Dim index As Integer = LST_Struts.SelectedIndex
        ' The zero-based combo position is stored directly as JackType, so the item order must
        ' match the values JackType expects.
        MyST1(index).JackType = CBX_JackType.SelectedIndex
    End Sub
    Private Sub CBX_Units_Validated(sender As Object, e As EventArgs) Handles CBX_Units.Validated
        Dim index As Integer = LST_Struts.SelectedIndex
        ' NumberOfHydraulicUnits receives the zero-based combo position, not the item text, so the
        ' first item stores 0.
        MyST1(index).NumberOfHydraulicUnits = CBX_Units.SelectedIndex
    End Sub

    Private Sub BTN_EditStartConnector_Click(sender As Object, e As EventArgs) Handles BTN_EditStartConnector.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_HydStrutConnector(MyST1(index).StartConnector)
    End Sub
    Private Sub BTN_EditEndConnector_Click(sender As Object, e As EventArgs) Handles BTN_EditEndConnector.Click
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim MyForm As New FRM_HydStrutConnector(MyST1(index).EndConnector)
    End Sub

    ''' <summary>
    ''' The selected standard length is shown for editing. If reading it throws, both the list and
    ''' the text box are disabled.
    ''' </summary>
    Private Sub LST_STDL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_STDL.SelectedIndexChanged
        If LST_STDL.SelectedIndex >= 0 Then

            Try
                Dim MyIndex As Integer = LST_Struts.SelectedIndex
                Dim MyIndex2 As Integer = LST_STDL.SelectedIndex
                TXT_Lstandard.Text = MyST1(MyIndex).STDL.Item(MyIndex2)
                'And then:
                LST_STDL.Enabled = True
                TXT_Lstandard.Enabled = True
            Catch ex As Exception
                LST_STDL.Enabled = False
                TXT_Lstandard.Enabled = False
            End Try
        End If
    End Sub
    Private Sub BTN_AddSTDL_Click(sender As Object, e As EventArgs) Handles BTN_AddSTDL.Click
        Try
            Dim MyIndex As Integer = LST_Struts.SelectedIndex
            ' A default length of 5 is appended. Afterwards the last list item is selected. Any
            ' exception, such as no strut being selected, is silently ignored.
            MyST1(MyIndex).STDL.Add(5R)
            UpdateHYDstrut(MyST1(MyIndex))
            LST_STDL.SelectedIndex = LST_STDL.Items.Count - 1
            LST_STDL.Enabled = True
            TXT_Lstandard.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTN_DEL_STDL_Click(sender As Object, e As EventArgs) Handles BTN_DEL_STDL.Click
        Try
            Dim indexPanel As Integer = LST_Struts.SelectedIndex
            Dim IndexValue As Integer = LST_STDL.SelectedIndex
            ' At least one standard length always remains. After a delete, the previous item is
            ' selected, or item 0 when the first item was deleted. For example, deleting index 0
            ' of 3 selects the new index 0.
            If MyST1(indexPanel).STDL.Count > 1 Then
                MyST1(indexPanel).STDL.RemoveAt(IndexValue)
                LST_STDL.Items.RemoveAt(IndexValue)
                LST_STDL.SelectedIndex = Math.Max(0, IndexValue - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Lstandard_Validated(sender As Object, e As EventArgs) Handles TXT_Lstandard.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyText As String = sender.text
        Dim index As Integer = LST_Struts.SelectedIndex
        Dim indexP As Integer = LST_STDL.SelectedIndex
        ' The text is implicitly converted to a number when stored. This relies on the value
        ' having reached Validated.
        MyST1(index).STDL(indexP) = sender.text

        ' The list entry shows the value followed by the project's length unit.
        LST_STDL.Items(indexP) = MyST1(index).STDL(indexP) & " " & Project3D.GeneralInfo.UnitL
        Invalidate()
    End Sub
    Private Sub TXT_HYD_Lmin_Validated(sender As Object, e As EventArgs) Handles TXT_HYD_Lmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyText As String = sender.text
        Dim index As Integer = LST_Struts.SelectedIndex
        ' Reached only when Validating did not cancel, so the text has already been checked as a
        ' non-negative number.
        MyST1(index).HYD_Lmin = sender.text
        Invalidate()
    End Sub
    ''' <summary>
    ''' ValidateNumber is called first, then the text is converted and must be at least 0. On any
    ''' failure, e.Cancel keeps the focus in the box and the error icon shows the message.
    ''' TXT_HYD_Lmax and TXT_HYD_Lout use the same checks.
    ''' </summary>
    Private Sub TXT_HYD_Lmin_Validating1(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lmin.Validating
        Try

            ValidateNumber(sender)

            Dim MyValue As Double = sender.text
            If MyValue < 0 Then Throw New Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True

            ErrorProvider1.SetError(sender, ex.Message)

        End Try


    End Sub
    Private Sub TXT_HYD_Lmax_Validated(sender As Object, e As EventArgs) Handles TXT_HYD_Lmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyText As String = sender.text
        Dim index As Integer = LST_Struts.SelectedIndex
        MyST1(index).HYD_Lmax = sender.text
        Invalidate()
    End Sub
    Private Sub TXT_HYD_Lmax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lmax.Validating
        Try

            ValidateNumber(sender)

            ' A conversion failure lands in the Catch block just as a negative value does.
            Dim MyValue As Double = sender.text
            If MyValue < 0 Then Throw New Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True

            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub
    Private Sub TXT_HYD_Lmout_Validated(sender As Object, e As EventArgs) Handles TXT_HYD_Lout.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyText As String = sender.text
        Dim index As Integer = LST_Struts.SelectedIndex
        ' HYD_Lout is stored only after TXT_HYD_Lout_Validating accepts the text.
        MyST1(index).HYD_Lout = sender.text
        Invalidate()
    End Sub
    Private Sub TXT_HYD_Lout_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lout.Validating
        Try

            ValidateNumber(sender)

            Dim MyValue As Double = sender.text
            If MyValue < 0 Then Throw New Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True

            ErrorProvider1.SetError(sender, ex.Message)

        End Try


    End Sub
#End Region

#Region "VOICE"
    ''' <summary>
    ''' VoiceOffForForm is set to True when the form loads and back to False when the form is
    ''' hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
#End Region

    Private Sub CHK_ModelAsElastic_Click(sender As Object, e As EventArgs) Handles CHK_ModelAsElastic.Click
        Dim MyText As String = sender.text
        Dim index As Integer = LST_Struts.SelectedIndex
        ' The checkbox state is written directly to the selected strut's main section on each
        ' click.
        MyST1(index).MainStrutSection.ModelAsElastic = CHK_ModelAsElastic.Checked
    End Sub

End Class
End Namespace
