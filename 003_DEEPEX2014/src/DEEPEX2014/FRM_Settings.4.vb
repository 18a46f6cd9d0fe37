' Event handlers for the settings form that record design-code choices, enable or disable related
' controls, and pick fonts, folders and a report logo. Each steel or concrete menu item writes
' fixed indices into the shared *Temp variables and puts its name on a ribbon label after that
' label's Tag. UpdateDesignCodes rebuilds both labels from a pair of index values. The code-mode
' checkbox and combo box ask MOD_SoilCodes.GeneralCodeModes whether the selected mode fits
' Project3D.DesignSections, and they keep each other's state in step. Most handlers swallow
' exceptions, so assignments made before a failure stay in place and the label is left unchanged.
Imports DEEPEX2014.MOD_3D_Project


Namespace DEEPEX2014
Partial Public Class FRM_Settings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses index 0 for the steel, allowable and index variables but 2 for the ultimate one, so the
    ''' ultimate index need not match; a click leaves MySteelCodeTemp = 0 and
    ''' MySupportSteelCodeULTtemp = 2.
    ''' </summary>
    Private Sub RBTM_ALL_ASD9_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALL_ASD9.Click
        Dim myIndex As Integer = 0
        Dim ult As Integer = 2
        Dim idm As String = RBTM_ALL_ASD9.Text
        Try
            ' All four indices are assigned before the label is touched, so an exception from the
            ' label update still leaves the choice recorded.
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            ' Tag holds the caption prefix and the chosen item's text goes on a second line after
            ' vbCrLf; the Object Tag is turned into text by the & operator.
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RBTM_ALL_LRFD13th_Click(sender As Object, e As System.EventArgs)
        Dim myIndex As Integer = 6
        Dim ult As Integer = 6
        Dim idm As String = RBTM_ALL_LRFD13th.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALL_Italian_UNI_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALL_ITALIAN_UNI.Click
        Dim myIndex As Integer = 7
        Dim ult As Integer = 7
        Dim idm As String = RBTM_ALL_ITALIAN_UNI.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALL_BS_Steel_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALL_BS_STEEL.Click
        Dim myIndex As Integer = 8
        Dim ult As Integer = 8
        Dim idm As String = RBTM_ALL_BS_STEEL.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALLother_EC3_1993_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALLother_EC3_1993.Click
        Dim myIndex As Integer = 9
        Dim ult As Integer = 9
        Dim idm As String = RBTM_ALLother_EC3_1993.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALLother_LRFD2nd_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALLother_LRFD2nd.Click
        Dim myIndex As Integer = 2
        Dim ult As Integer = 2
        Dim idm As String = RBTM_ALLother_LRFD2nd.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALLother_LRFD2000_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALLother_LRFD2000.Click
        Dim myIndex As Integer = 1
        Dim ult As Integer = 1
        Dim idm As String = RBTM_ALLother_LRFD2000.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Pairs steel index 3 with ultimate index 4, the same ultimate value the AASHTO_ULT00 item
    ''' sets, so both AASHTO items give ultimate 4 but steel indices 3 and 4.
    ''' </summary>
    Private Sub RBTM_ALLother_AASHTO_ASD_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALLother_AASHTO_ASD.Click
        Dim myIndex As Integer = 3
        Dim ult As Integer = 4
        Dim idm As String = RBTM_ALLother_AASHTO_ASD.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_ALLother_AASHTO_ULT00_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALLother_AASHTO_ULT00.Click
        Dim myIndex As Integer = 4
        Dim ult As Integer = 4
        Dim idm As String = RBTM_ALLother_AASHTO_ULT00.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Index 12 lies outside the 0 to 9 range that the steel Select in UpdateDesignCodes covers.
    ''' </summary>
    Private Sub RBTM_ALL_NTC2008_Click(sender As Object, e As System.EventArgs) Handles RBTM_ALL_NTC2008.Click
        Dim myIndex As Integer = 12
        Dim ult As Integer = 12
        Dim idm As String = RBTM_ALL_NTC2008.Text
        Try
            MySteelCodeTemp = myIndex
            MySupportSteelCodeALLtemp = myIndex
            MySupportSteelCodeULTtemp = ult
            SteelCodeIndexTemp = myIndex
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag & vbCrLf & idm
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Concrete items write one index into all three concrete variables, unlike the steel items,
    ''' whose ultimate index can differ.
    ''' </summary>
    Private Sub RBTM_CONC_E207_Click(sender As Object, e As System.EventArgs) Handles RBTM_CONC_E207.Click
        Dim index As Integer = 2
        Dim myname As String = RBTM_CONC_E207.Text
        Try
            ConcCodeIndexTemp = index
            MySupportConcCodeALLtemp = index
            MySupportConcCodeULTtemp = index
            ' The menu text read above is replaced by the name from MOD_Concrete.ConcreteCodes, so
            ' the label shows that table's name; if the lookup throws, the three indices stay set
            ' and the label keeps its old text.
            myName = MOD_Concrete.ConcreteCodes(index).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & vbCrLf & myName
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_CONC_ACI2008_Click(sender As Object, e As System.EventArgs) Handles RBTM_CONC_ACI2008.Click
        Dim index As Integer = 1
        Dim myname As String = RBTM_CONC_ACI2008.Text
        Try
            ConcCodeIndexTemp = index
            MySupportConcCodeALLtemp = index
            MySupportConcCodeULTtemp = index
            myName = MOD_Concrete.ConcreteCodes(index).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & vbCrLf & myName
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_CONC_EC2_1993_Click(sender As Object, e As System.EventArgs) Handles RBTM_CONC_EC2_1993.Click
        Dim index As Integer = 3
        Dim myname As String = RBTM_CONC_EC2_1993.Text
        Try
            ConcCodeIndexTemp = index
            MySupportConcCodeALLtemp = index
            MySupportConcCodeULTtemp = index
            myName = MOD_Concrete.ConcreteCodes(index).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & vbCrLf & myName
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_CONC_ACI2002_Click(sender As Object, e As System.EventArgs) Handles RBTM_CONC_ACI2002.Click
        Dim index As Integer = 0
        Dim myname As String = RBTM_CONC_ACI2002.Text
        Try
            ConcCodeIndexTemp = index
            MySupportConcCodeALLtemp = index
            MySupportConcCodeULTtemp = index
            myName = MOD_Concrete.ConcreteCodes(index).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & vbCrLf & myName
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RBTM_CONC_NTC2008_Click(sender As Object, e As System.EventArgs) Handles RBTM_CONC_NTC2008.Click
        Dim index As Integer = 6
        Dim myname As String = RBTM_CONC_NTC2008.Text
        Try
            ConcCodeIndexTemp = index
            MySupportConcCodeALLtemp = index
            MySupportConcCodeULTtemp = index
            myName = MOD_Concrete.ConcreteCodes(index).Name
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag & vbCrLf & myName
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the steel and concrete ribbon captions from a steel code index and a concrete code
    ''' index, each looked up in its own table.
    ''' </summary>
    Private Sub UpdateDesignCodes(MySteelCode1 As Integer,
                                  MyConcCode1 As Integer)

        Dim name As String

        ' The cases follow the indices the click handlers assign, for example 3 for the AASHTO_ASD
        ' item; any index outside 0 to 9 leaves name as Nothing.
        Select Case MySteelCode1
            Case 0
                name = RBTM_ALL_ASD9.Text
            Case 1
                name = RBTM_ALLother_LRFD2000.Text
            Case 2
                name = RBTM_ALLother_LRFD2nd.Text
            Case 3
                name = RBTM_ALLother_AASHTO_ASD.Text
            Case 4
                name = RBTM_ALLother_AASHTO_ULT00.Text
            Case 5
                name = RBTM_ALL_EC3_2007.Text
            Case 6
                name = RBTM_ALL_LRFD13th.Text
            Case 7
                name = RBTM_ALL_ITALIAN_UNI.Text
            Case 8
                name = RBTM_ALL_BS_STEEL.Text
            Case 9
                name = RBTM_ALLother_EC3_1993.Text
        End Select
        Try
            ' Here the name goes straight after the Tag text with no line break and comes from
            ' MOD_SteelCodes.SteelCodes by index; an index outside that table throws and the catch
            ' leaves the label as it was.
            RibbonDrop_SteelCode_Allow.Text = RibbonDrop_SteelCode_Allow.Tag.ToString & MOD_SteelCodes.SteelCodes(MySteelCode1).Name
        Catch ex As Exception
        End Try
        ' Concrete cases cover 0 to 5; index 6, which the NTC2008 concrete item assigns, has no
        ' case here.
        Select Case MyConcCode1
            Case 0
                name = RBTM_CONC_ACI2002.Text
            Case 1
                name = RBTM_CONC_ACI2008.Text
            Case 2
                name = RBTM_CONC_E207.Text
            Case 3
                name = RBTM_CONC_EC2_1993.Text
            Case 4
                name = RBTM_CONC_ITA2000_ULT.Text
            Case 5
                name = RBTM_CONC_ITA2000_ALL.Text
        End Select
        Try
            ' Same pattern as the steel label: the table name is appended without a line break,
            ' and a failed lookup leaves the caption unchanged.
            RBTN_CONC_Code.Text = RBTN_CONC_Code.Tag.ToString & MOD_Concrete.ConcreteCodes(MyConcCode1).Name
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes whether the selected code mode can be used with the project's design sections by
    ''' asking GeneralCodeModes(0) to test it.
    ''' </summary>
    Private Sub CHK_UseCode_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCode.CheckedChanged
        Dim enabled As Boolean
        Try
            ' SelectedIndex is -1 when nothing is selected; any exception in the lookup or the
            ' check leaves enabled at its default False, which disables the combo.
            Dim stdModeIndex As Integer = Me.CBX_CodeModeIndex.SelectedIndex
            enabled = MOD_SoilCodes.GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, MOD_SoilCodes.GeneralCodeModes(stdModeIndex), True)
        Catch ex As Exception
        End Try

        ' Runs after the Try as well, so the combo ends up disabled whenever the check could not
        ' be made.
        Me.CBX_CodeModeIndex.Enabled = enabled

    End Sub

    ''' <summary>
    ''' On a click the combo is enabled only while the box is checked and the selected mode passes
    ''' the check; unchecking always disables it.
    ''' </summary>
    Private Sub CHK_UseCode_Clicked(sender As Object, e As System.EventArgs) Handles CHK_UseCode.Click
        ' Starts True, so if the check throws while the box is checked the combo stays enabled,
        ' the opposite default from the CheckedChanged handler.
        Dim enabled = True
        If CHK_UseCode.Checked Then
            Try
                Dim stdModeIndex As Integer = Me.CBX_CodeModeIndex.SelectedIndex
                enabled = MOD_SoilCodes.GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, MOD_SoilCodes.GeneralCodeModes(stdModeIndex), True)
            Catch ex As Exception
            End Try
        Else
            enabled = False
        End If

        Me.CBX_CodeModeIndex.Enabled = enabled

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user commits a choice, not when code sets
    ''' SelectedIndex.
    ''' </summary>
    Private Sub CBX_CodeIndex_ValueChanged(sender As Object, e As System.EventArgs) Handles CBX_CodeModeIndex.SelectionChangeCommitted
        Dim enabled As Boolean
        Try
            Dim stdModeIndex As Integer = Me.CBX_CodeModeIndex.SelectedIndex
            enabled = MOD_SoilCodes.GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, MOD_SoilCodes.GeneralCodeModes(stdModeIndex), True)
        Catch ex As Exception
        End Try
        ' An unusable mode clears the checkbox, which raises CheckedChanged; that handler repeats
        ' the check and leaves the combo disabled too.
        If enabled = False Then
            CHK_UseCode.Checked = enabled
        End If
        Me.CBX_CodeModeIndex.Enabled = enabled

    End Sub

    ''' <summary>
    ''' The dialog result is ignored; after Cancel the dialog's Font is still the one set before it
    ''' was shown, so MyFontTemp keeps its value.
    ''' </summary>
    Private Sub BTN_SelectFonts_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelectFonts.Click
        Try
            Me.FontDialog1.Font = MyFontTemp
            Me.FontDialog1.ShowDialog()

            MyFontTemp = Me.FontDialog1.Font
            Me.TXT_Fonts.Text = MyFontTemp.FontFamily.Name.ToString
            ' Size is a Single turned into text implicitly, e.g. 9.75 becomes "9.75" in the
            ' current culture's number format.
            Me.CBX_FontSizeR.Text = MyFontTemp.Size
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_AutoSave.CheckedChanged
        Me.TXT_AutoSave.Enabled = Me.CHK_AutoSave.Checked
    End Sub

    ''' <summary>
    ''' The folder box and its browse button follow the same checkbox, so a default directory can be
    ''' entered only while it is checked.
    ''' </summary>
    Private Sub CHK_SaveInWorkDirectory_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_SaveInWorkDirectory.CheckedChanged
        Me.TXT_DefaultDirectory.Enabled = Me.CHK_SaveInWorkDirectory.Checked
        Me.BTN_SelectDirectory.Enabled = Me.CHK_SaveInWorkDirectory.Checked
    End Sub

    Private Sub BTN_SelectDirectory_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelectDirectory.Click
        ' The path box changes only on OK; any other result keeps the previous path.
        If Me.FolderBrowserDialog.ShowDialog = DialogResult.OK Then
            TXT_DefaultDirectory.Text = Me.FolderBrowserDialog.SelectedPath
        End If
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' reportLogoName starts as Nothing; the PictureBox is updated only when logoBitmap is not
    ''' Nothing after the call, otherwise the old image stays.
    ''' </summary>
    Private Sub BTN_SelectLogo_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelectLogo.Click
        Dim reportLogoName As String = Nothing
        FRM_Reports.selectReportLogo(reportLogoName, logoBitmap)
        If logoBitmap IsNot Nothing Then
            ' A new Bitmap is built, so the PictureBox does not share the logoBitmap object and no
            ' GDI handle is left behind.
            PIC_LOGO.Image = New System.Drawing.Bitmap(logoBitmap)
        End If
    End Sub

    ''' <summary>
    ''' Shared by the engineer and company boxes; sender is late-bound, so .text is resolved at run
    ''' time, and a sender without it throws into the empty catch.
    ''' </summary>
    Private Sub TXT_DefaultCompany_Validated(sender As Object, e As System.EventArgs) Handles TXT_DefaultEngineer.Validated, TXT_DefaultCompany.Validated
        Try
            Dim text As String = sender.text
            ' Each ampersand becomes a hyphen, e.g. "A&B" turns into "A-B".
            text = text.Replace("&", "-")
            sender.text = text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the folder box to the ParatieFiles folder under ModMain.ParentDirectory and writes
    ''' that path into paratiefolder.txt there; ParentDirectory is joined without a separator, so it
    ''' must already end with one.
    ''' </summary>
    Private Sub BTN_ResetDefault_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ResetDefault.Click
        TXT_Paratie.Text = ModMain.ParentDirectory & "ParatieFiles\"

        Dim FileName As String = ModMain.ParentDirectory
        FileName = FileName & "ParatieFiles\paratiefolder.txt"
        Dim text As String = ""
        text = text & "False" & vbCrLf
        text = TXT_Paratie.Text & vbCrLf
        Try
            Try

                ' Uses VB runtime file number 100; OpenMode.Output creates or overwrites the file,
                ' and PrintLine adds a line break after text, which already ends in vbCrLf.
                FileSystem.FileOpen(100, FileName, OpenMode.Output)
                FileSystem.PrintLine(100, text)
                FileSystem.FileClose(100)
            Catch ex As Exception
                ' Open and write errors are shown to the user; the outer Try only guards against a
                ' failure of the message box itself.
                MessageBox.Show(ex.ToString)
            End Try

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set when the form loads and cleared in Form_VisibleChanged once the form
    ''' is hidden, so it stays True while the form is on screen.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Only hiding changes the flag; showing the form again does not set it back, because Load
        ' fires only once for each form instance.
        If Me.Visible = False Then

            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
