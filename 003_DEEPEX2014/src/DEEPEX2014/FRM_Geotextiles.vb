' Edits the project's geotextile list through a modal dialog that works on private copies rather
' than the live objects. The second constructor copies every Project3D geotextile into MySS1,
' records each one's starting index in MyInit, shows the dialog, and only if OK leaves GetValues
' True does it write the copies back, pass MyInit to
' DesignSection.AdjustSoilReinforcementsIndexesGeoGrids and refresh the section bitmaps. The list
' box selection decides which copy the text boxes display and which copy each Validated handler
' writes into, while the Validating handlers block bad input first. New, delete and import keep
' MySS1, MyInit and the list items aligned index by index.
Imports DEEPEX2014.MOD_Geogrids
Namespace DEEPEX2014
Public Class FRM_Geotextiles
    ''' <summary>
    ''' Set by the OK and Cancel handlers and read by the constructor after ShowDialog returns. Only
    ''' True causes the edited copies to be written back to the project.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Working copies of the project geotextiles. Index i here always matches list item i and
    ''' MyInit(i), so any add or remove must touch all three.
    ''' </summary>
    Private MySS1 As New List(Of Geotextile)
    ''' <summary>
    ''' Index into Project3D.DesignSections of the section whose units label the form and whose
    ''' results are reset on OK.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' For each working copy, the index it had in Project3D.Geotextiles when the dialog opened, or
    ''' -1 for entries added by New or Import. It is handed to the section index adjustment after
    ''' the copies are written back.
    ''' </summary>
    Private MyInit As New List(Of Integer)

    ''' <summary>
    ''' Builds the form only to pass it and its controls to AddControlFormToXml. No project data is
    ''' loaded and no dialog is shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Runs the whole edit session inside the constructor: load copies, show the modal dialog,
    ''' apply the result, then dispose. nGSindex is the entry selected when the dialog opens.
    ''' </summary>
    Public Sub New(ByRef MyN As Integer, ByRef NsectionCur1 As Integer, nGSindex As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        'Add any initialization after the InitializeComponent() call.
        nSectionCur = NsectionCur1
        '-----------------------------------------------------------------------------
        With Project3D
            ' With no geotextiles the list, delete button and tab pages are disabled. New and
            ' Import still work and enable them again.
            If Project3D.Geotextiles.Count = 0 Then
                Enable_form(False)
            Else
                Enable_form(True)
                Dim Nlayers As Integer = Project3D.Geotextiles.Count - 1
                For i = 0 To Nlayers
                    MySS1.Add(New Geotextile)
                    MyInit.Add(i)
                    ' Copies are edited instead of the project objects, so Cancel leaves
                    ' Project3D.Geotextiles untouched.
                    Project3D.Geotextiles(i).Copy(MySS1(i))
                Next
            End If

            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)

            If MySS1.Count = 0 Then
            Else
                UpdateSSlist(MySS1)
            End If
            Try
                ' An nGSindex outside the list, such as 0 when the list is empty, throws and is
                ' swallowed, which leaves nothing selected and the text boxes blank.
                LST_Geosynthetics.SelectedIndex = nGSindex
            Catch ex As Exception

            End Try
            ' Blocks until OK or Cancel hides the form. Both handlers hide it rather than close
            ' it, so the fields are still readable afterwards.
            ShowDialog()
            If GetValues Then
                ' Must run before the index adjustment, so that project entry i is MySS1(i) and
                ' lines up with MyInit(i).
                GetSteelStripValues()
                DesignSection.AdjustSoilReinforcementsIndexesGeoGrids(.DesignSections, Nothing, MyInit, Nothing)
                UpdateBitmapsNow(.DesignSections, True, 0)

            End If
        End With
        ' The form is used for one session only and is disposed once the result has been applied.
        Me.Dispose()
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Private Sub Enable_form(ByRef Enable As Boolean)
        Me.TabControl1.Enabled = Enable
        Me.RBTN_Delete1.Enabled = Enable
        Me.LST_Geosynthetics.Enabled = Enable
    End Sub
    ''' <summary>
    ''' Labels show the section's length unit and force per length. For example, UnitF "kN" and
    ''' UnitL "m" give "kN/m". The unit weight label depends only on the project unit system.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As ProjectInformation)
        Dim MyUnitL, MyUnitF, MyUnitD, MyUnitWd, MyUnitFY As String
        MyUnitD = MyI.UnitD
        MyUnitL = MyI.UnitL
        MyUnitF = MyI.UnitF & "/" & MyI.UnitL
        MyUnitFY = MyI.UnitFy
        MyUnitWd = MyI.UnitWDL
        With Me
            .LAB_LL.Text = MyUnitL
            .LAB_LW.Text = MyUnitL
            If Project3D.GeneralInfo.UnitSystem = UnitSystemType.IMPERIAL_units Then .LAB_Uweight.Text = "lbs/ft2" Else .LAB_Uweight.Text = "kg/m2"
            .LAB_Creep.Text = MyUnitF
            .LAB_LTS.Text = MyUnitF
            .LAB_TTS.Text = MyUnitF
            .LAB_J.Text = MyUnitF
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the list items from the names in the given list, in the same order, so list index
    ''' and MySS1 index agree.
    ''' </summary>
    Private Sub UpdateSSlist(MySS1 As List(Of Geotextile))
        Dim my_n As Integer = MySS1.Count - 1
        LST_Geosynthetics.Items.Clear()
        For i = 0 To my_n
            LST_Geosynthetics.Items.Add(MySS1(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Fills every text box from one geotextile. It is called whenever the list selection changes.
    ''' </summary>
    Private Sub UpdateSSform(MyS As Geotextile)
        TXT_Name.Text = MyS.Name

        Txt_LL.Text = MyS.LL
        Txt_LW.Text = MyS.LW
        Txt_Uweight.Text = MyS.Uweight
        Txt_Polymer.Text = MyS.Polymer
        Txt_Strain.Text = MyS.Strain
        Txt_creep.Text = MyS.Creep
        Txt_LTS.Text = MyS.LTS
        Txt_TTS.Text = MyS.TTS
        TXT_J.Text = MyS.J

    End Sub
    ''' <summary>
    ''' The reverse of UpdateSSform: copies all text box values into the given geotextile.
    ''' </summary>
    Private Sub GetSSform(ByRef MyS As Geotextile)

        MyS.Name = TXT_Name.Text
        MyS.LL = Txt_LL.Text
        MyS.LW = Txt_LW.Text
        MyS.Uweight = Txt_Uweight.Text
        MyS.Polymer = Txt_Polymer.Text
        MyS.Strain = Txt_Strain.Text
        MyS.Creep = Txt_creep.Text
        MyS.LTS = Txt_LTS.Text
        MyS.TTS = Txt_TTS.Text
        MyS.J = TXT_J.Text

    End Sub
    ''' <summary>
    ''' If the project already has results, the user must confirm, because applying the edits clears
    ''' the calculated flags. Choosing Cancel in that prompt leaves GetValues False, yet the form
    ''' still hides, so all edits are discarded.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim ans As Integer
        Dim msg1 As String
        If IsCalculated Then
            If LangNumber = 1 Then
                msg1 = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                msg1 = msg1 & "Si desidera procedere?"
                ans = MsgBox(msg1, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                msg1 = "This action will reset project results." & vbCrLf
                msg1 = msg1 & "Do you want to proceed?"
                ans = MsgBox(msg1, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            ' 1 is MsgBoxResult.Ok.
            If ans = 1 Then
                GetValues = True
                With Project3D
                    ' Only the current section and its current stage are marked uncalculated.
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End With
            End If
        Else
            GetValues = True
        End If
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        GetValues = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Replaces the project list with fresh copies of MySS1 in the same order. Deleted entries
    ''' disappear and new ones are appended at their list positions.
    ''' </summary>
    Private Sub GetSteelStripValues()
        Dim my_n As Integer = MySS1.Count - 1
        With Project3D
            .Geotextiles.Clear()
            For i = 0 To my_n
                .Geotextiles.Add(New Geotextile)
                MySS1(i).Copy(.Geotextiles(i))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Appends a default entry named from its 1-based position. With two existing entries, my_n is
    ''' 2 and the name is "Geotextile 3". The Add happens before the selection, so
    ''' SelectedIndexChanged can load the new copy into the text boxes.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Dim my_n As Integer = 0

        Try
            MySS1.Add(New Geotextile)
            my_n = MySS1.Count - 1
            MySS1(my_n).Name = "Geotextile " & my_n + 1
            LST_Geosynthetics.Items.Add(MySS1(my_n).Name)
            LST_Geosynthetics.SelectedIndex = my_n
            ' -1 marks the entry as having no original project index.
            MyInit.Add(-1)
            Enable_form(True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected entry from MySS1, MyInit and the list together, after a Yes/No
    ''' confirmation.
    ''' </summary>
    Private Sub RBTN_Delete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim I_select As Integer
        Dim MyMessage1 As String
        Dim my_n As Integer
        Dim ans As Integer
        Try
            I_select = LST_Geosynthetics.SelectedIndex
            my_n = MySS1.Count - 1
            If my_n < 0 Then Exit Sub
            MyMessage1 = "This action will erase this section." & vbCrLf
            MyMessage1 = MyMessage1 & "Would you like to proceed?"

            ans = MsgBox(MyMessage1, MsgBoxStyle.YesNo, "WARNING: DELETE SECTION?")
            ' 6 is MsgBoxResult.Yes; any other answer leaves the list unchanged.
            If ans <> 6 Then
                Exit Sub
            End If
            ' With no selection, I_select is -1 and RemoveAt throws. The Catch then silently skips
            ' the whole delete.
            MySS1.RemoveAt(I_select)
            MyInit.RemoveAt(I_select)
            LST_Geosynthetics.Items.RemoveAt(I_select)
            If my_n = 0 Then
                Enable_form(False)
            End If
            ' Selects the new last entry, whatever was deleted. For example, with three entries
            ' (my_n = 2), deleting index 0 selects index 1. Deleting the only entry gives -1,
            ' which clears the selection.
            LST_Geosynthetics.SelectedIndex = my_n - 1

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the newly selected copy into the text boxes. A -1 selection throws inside the Try and
    ''' leaves the boxes as they were.
    ''' </summary>
    Private Sub LST_Tiebacks_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles LST_Geosynthetics.SelectedIndexChanged
        Dim I_select As Integer
        Try
            I_select = LST_Geosynthetics.SelectedIndex
            UpdateSSform(MySS1(I_select))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        Dim FRM As FRM_GeotextileDatabase
        Dim ans As Integer
        Dim MyMsg As String
        Dim i_Object As Integer
        FRM = New FRM_GeotextileDatabase
        ' The database form reports through PassValues whether a record was chosen.
        ' PassToGeotextile then fills a geotextile from it.
        If FRM.PassValues Then
            ' get value
            MyMsg = "Select YES to replace the current section with the imported section." & vbCrLf
            MyMsg = MyMsg & "Select No to add the imported section as a new section." & vbCrLf

            i_Object = LST_Geosynthetics.SelectedIndex
            ' With no selection, the last entry is the replace target. If the list is empty this
            ' gives -1, so even a Yes answer falls through to adding a new entry.
            If i_Object < 0 Then i_Object = MySS1.Count - 1
            ans = MsgBox(MyMsg, MsgBoxStyle.YesNo, "Warning: Replace section?")
            If ans = MsgBoxResult.Yes AndAlso i_Object >= 0 Then
                FRM.PassToGeotextile(MySS1(i_Object))
                LST_Geosynthetics.Items(i_Object) = MySS1(i_Object).Name
            Else
                MySS1.Add(New Geotextile)
                i_Object = MySS1.Count - 1
                FRM.PassToGeotextile(MySS1(i_Object))
                MyInit.Add(-1)
                LST_Geosynthetics.Items.Add(MySS1(i_Object).Name)
                Enable_form(True)
            End If
            ' Selecting the replaced or added entry reloads its imported values into the text
            ' boxes.
            LST_Geosynthetics.SelectedIndex = i_Object
        End If
    End Sub
    ''' <summary>
    ''' Empty, non-numeric and negative text are rejected; zero is accepted.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        ' sender is late-bound, so any control with a Text property is accepted.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim strName As String = sender.Text
        Dim isNum As Boolean = IsNumeric(strName)
        If Not isNum Then
            Throw New Exception("Enter a numeric value")
        End If
        If isNum Then
            Dim sval As Double = CDbl(sender.Text)
            If sval < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Used only for J. Empty text becomes "0" and is accepted, and negative numbers pass, unlike
    ''' in ValidatePositiveNumber.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        End If
        Dim strName As String = sender.Text
        Dim isNum As Boolean = IsNumeric(strName)
        If Not isNum Then
            Throw New Exception("Enter a numeric value")
        End If
    End Sub

    Private Sub TXT_j_stiff_Validated(sender As Object, e As EventArgs) Handles TXT_J.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ' Runs only after Validating did not cancel. It clears the error mark and stores the text
        ' into the selected copy.
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .J = sender.Text
        End With
    End Sub
    Private Sub TXT_j_Validated(sender As Object, e As EventArgs) Handles TXT_J.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .J = sender.Text
        End With
    End Sub
    ''' <summary>
    ''' Cancelling keeps focus in the box until the value is numeric or empty.
    ''' </summary>
    Private Sub TXT_j_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_J.Validating
        Dim ErrorMessage1 As String
        Try
            ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim str1, str2 As String
        Dim MyN As Integer
        Dim i_Object, i As Integer
        Dim ErrorMessage1 As String
        ' Clears the error, then renames the list item, the text box and the selected copy to the
        ' entered text.
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        Try
            MyN = LST_Geosynthetics.Items.Count - 1
            For i = 0 To MyN
                If StrComp(str1, str2, CompareMethod.Text) = 0 Then
                    Throw New Exception("This geotextile name already exists. Enter another name.")
                End If
            Next
            LST_Geosynthetics.Items(i_Object) = str1
            LST_Geosynthetics.SelectedIndex = i_Object
            TXT_Name.Text = str1
            MySS1(i_Object).Name = str1
        Catch ex As Exception
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Rejects a name that matches any other list item, ignoring case. The selected item itself is
    ''' skipped, so retyping its own name passes. For example, with items "A" and "B" and index 0
    ''' selected, typing "b" is rejected.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim str1, str2 As String
        Dim MyN As Integer = LST_Geosynthetics.Items.Count
        Dim i, i_Object As Integer
        i_Object = LST_Geosynthetics.SelectedIndex
        Dim ErrorMessage1 As String
        Try
            str1 = sender.Text
            For i = 1 To MyN
                str2 = LST_Geosynthetics.Items(i - 1)
                If StrComp(str1.ToUpper, str2.ToUpper, CompareMethod.Text) = 0 And i_Object <> i - 1 Then
                    Throw New Exception("Geotextile name must be unique.")
                End If
            Next

        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub

    ''' <summary>
    ''' Each numeric property has the same pair of handlers: Validating rejects empty, non-numeric
    ''' or negative text, then Validated stores the text into the selected copy. With no selection
    ''' the value is not stored.
    ''' </summary>
    Private Sub TXT_LL_Validated(sender As Object, e As EventArgs) Handles Txt_LL.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .LL = sender.Text
        End With
    End Sub

    Private Sub TXT_LL_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_LL.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the text into LW of the selected copy, or does nothing when no entry is selected.
    ''' </summary>
    Private Sub TXT_LW_Validated(sender As Object, e As EventArgs) Handles Txt_LW.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .LW = sender.Text
        End With
    End Sub
    Private Sub TXT_LW_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_LW.Validating

        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the text into Uweight of the selected copy, or does nothing when no entry is
    ''' selected.
    ''' </summary>
    Private Sub TXT_Uweight_Validated(sender As Object, e As EventArgs) Handles Txt_Uweight.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .Uweight = sender.Text
        End With
    End Sub

    Private Sub TXT_Uweight_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_Uweight.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the text into Strain of the selected copy, or does nothing when no entry is selected.
    ''' </summary>
    Private Sub TXT_Strain_Validated(sender As Object, e As EventArgs) Handles Txt_Strain.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .Strain = sender.Text
        End With
    End Sub
    Private Sub TXT_Strain_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_Strain.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub

    ''' <summary>
    ''' Polymer is free text, so it has no numeric check. A -1 selection throws inside the Try, and
    ''' its message is shown on the error provider instead of a value being stored.
    ''' </summary>
    Private Sub TXT_Polymer_Validated(sender As Object, e As EventArgs) Handles Txt_Polymer.Validated
        Dim ErrorMessage1, str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        Try
            MySS1(i_Object).Polymer = str1
        Catch ex As Exception
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    Private Sub TXT_Polymer_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_Polymer.Validating
        Dim str1 As String
        Dim MyN As Integer = LST_Geosynthetics.Items.Count
        Dim IXobj As Integer = LST_Geosynthetics.SelectedIndex
        Dim ErrorMessage1 As String
        Try
            str1 = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the text into Creep of the selected copy, or does nothing when no entry is selected.
    ''' </summary>
    Private Sub TXT_Creep_Validated(sender As Object, e As EventArgs) Handles Txt_creep.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .Creep = sender.Text
        End With
    End Sub
    Private Sub TXT_Creep_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_creep.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the text into LTS of the selected copy, or does nothing when no entry is selected.
    ''' </summary>
    Private Sub TXT_LTS_Validated(sender As Object, e As EventArgs) Handles Txt_LTS.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .LTS = sender.Text
        End With
    End Sub
    Private Sub TXT_LTS_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_LTS.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text into TTS of the selected copy, or does nothing when no entry is selected.
    ''' </summary>
    Private Sub TXT_TTS_Validated(sender As Object, e As EventArgs) Handles Txt_TTS.Validated
        Dim str1 As String
        Dim i_Object As Integer
        ErrorProvider1.SetError(CType(sender, Control), "")
        str1 = sender.text
        i_Object = LST_Geosynthetics.SelectedIndex
        If i_Object < 0 Then Exit Sub
        With MySS1(i_Object)
            .TTS = sender.Text
        End With
    End Sub
    Private Sub TXT_TTS_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_TTS.Validating
        Dim ErrorMessage1 As String
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorMessage1 = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), ErrorMessage1)
        End Try
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the form is shown and cleared when the form is hidden by OK or
    ''' Cancel.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
