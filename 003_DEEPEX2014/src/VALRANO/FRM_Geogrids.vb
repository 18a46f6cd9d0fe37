' Edits the project's list of geogrid reinforcements in a modal dialog that works on private
' copies, so nothing in Project3D changes unless the user confirms. The main constructor copies
' each Project3D.GeoGrids entry into MySS1 and records its original index in MyInit, then blocks
' in ShowDialog. While the dialog is open, the list box selection decides which copy the text
' boxes show and which copy each Validated or CheckedChanged handler writes into. After OK, the
' copies replace Project3D.GeoGrids and MyInit is handed to DesignSection so section references to
' geogrids can be re-pointed; Cancel discards every edit.
Namespace DEEPEX2014
Public Class FRM_Geogrids
    ''' <summary>
    ''' Set only by the OK handler and read by the main constructor once ShowDialog returns; while
    ''' it stays False nothing is written back to the project.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Working copies of the project geogrids, in list box order; every list box index is also an
    ''' index into this list.
    ''' </summary>
    Private MySS1 As New List(Of DEEPEX2014.GeoGrid)
    ''' <summary>
    ''' For each entry in MySS1 at the same index, the index it had in Project3D.GeoGrids when the
    ''' dialog opened, or -1 for an entry added or imported here. With three originals the list
    ''' starts as 0,1,2; deleting the second and adding one gives 0,2,-1.
    ''' </summary>
    Private MyInit As New List(Of Int32)
    ''' <summary>
    ''' Design section whose units label the form and whose calculated flags are cleared on a
    ''' confirmed OK.
    ''' </summary>
    Private nSectionCur As Integer
    ''' <summary>
    ''' Builds the controls and localizes them, then passes the form, document and node to
    ''' AddControlFormToXml; it loads no geogrids and never shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByRef MyN As Integer, ByRef NsectionCur1 As Integer, nGSindex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' Kept in a field because BTNOk_Click needs the section after this constructor has blocked
        ' in ShowDialog.
        nSectionCur = NsectionCur1

        With Project3D

            ' With no geogrids the editing controls start disabled; the New button is left out of
            ' Enable_form so the first entry can still be added.
            If Project3D.GeoGrids.Count = 0 Then
                Enable_form(False)
            Else
                Enable_form(True)
                For i = 0 To Project3D.GeoGrids.Count - 1
                    MySS1.Add(New GeoGrid)
                    MyInit.Add(i)
                    ' Each entry is copied into a new GeoGrid rather than shared, so edits in the
                    ' form stay off the project objects until GetSteelStripValues copies them
                    ' back.
                    Project3D.GeoGrids(i).Copy(MySS1(i))
                Next
            End If


            Call UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)
            If MySS1 Is Nothing Then
            Else
                Call UpdateSSlist(MySS1)
            End If

            Try
                ' Selecting an index raises SelectedIndexChanged, which fills the text boxes from
                ' that copy; an out of range nGSindex, including 0 on an empty list, throws and is
                ' ignored, leaving nothing selected.
                LST_Geosynthetics.SelectedIndex = nGSindex
            Catch ex As Exception

            End Try



            If MySS1 Is Nothing OrElse MySS1.Count = 0 Then
            Else
                ' The panels shown here follow the selected entry, or the first when none is
                ' selected. Setting Checked raises CheckedChanged, which writes Is_Unixial into the
                ' currently selected entry.
                Dim nShow As Integer = Math.Max(LST_Geosynthetics.SelectedIndex, 0)
                Rbtn_Steel_Grid.Checked = MySS1(nShow).Is_Unixial
                If MySS1(nShow).Is_Unixial Then
                    PictureBox1.Image = ImageList2.Images(1)
                    Panel2.Visible = False
                    Panel3.Visible = True
                Else
                    PictureBox1.Image = ImageList2.Images(0)
                    Panel2.Visible = True
                    Panel3.Visible = False
                End If
            End If

        End With

        ' Blocks until OK or Cancel hides the form; the rest of the constructor then runs with
        ' GetValues holding the user's choice.
        Me.ShowDialog()

        If GetValues Then
            Call GetSteelStripValues()
            With Project3D
                ' Runs only after Project3D.GeoGrids has been rebuilt in MySS1 order, so the
                ' indexes in MyInit line up with the new list positions.
                DesignSection.AdjustSoilReinforcementsIndexesGeoGrids(.DesignSections, MyInit, Nothing, Nothing)
                UpdateBitmapsNow(.DesignSections, True, 0)
            End With
        End If

        ' The form is disposed here, so a caller receives the results only through Project3D.
        Me.Dispose()

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    '
    Private Sub Enable_form(ByRef Enable As Boolean)
        ' The tab control, Delete button and list box are switched together; the New button and
        ' OK/Cancel are never disabled here.
        Me.TabControl1.Enabled = Enable
        Me.RBTN_Delete1.Enabled = Enable
        Me.LST_Geosynthetics.Enabled = Enable
    End Sub
    ''' <summary>
    ''' Fills the unit labels from the section's project information; rates are built as force over
    ''' length, so a force unit of kN and a length unit of m show as kN/m.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim UF As String = MyI.UnitD
        Dim UD As String = MyI.UnitF & "/" & MyI.UnitL
        Dim UL As String = MyI.UnitL
        Dim US As String = MyI.UnitS
        Dim UFy As String = MyI.UnitFy
        LAB_LL.Text = UL
        LAB_LW.Text = UL
        LAB_AL.Text = UF
        LAB_AT.Text = UF
        LAB_WLR.Text = UF
        LAB_WTR.Text = UF
        LAB_TJ.Text = UF
        LAB_TLR.Text = UF
        LAB_TTR.Text = UF
        ' Weight labels come from the project unit system rather than from MyI: value 1 gives
        ' pound units and any other value gives kilogram units.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            LAB_Rweight.Text = "lbs"
            LAB_Uweight.Text = "lbs/ft2"
        Else
            LAB_Uweight.Text = "kg/m2"
            LAB_Rweight.Text = "kg"
        End If
        LAB_ULS.Text = UD
        LAB_J.Text = MyI.UnitF & "/" & MyI.UnitL
    End Sub
    ''' <summary>
    ''' Rebuilds the list box from the names in order, so list index i names MySS1(i).
    ''' </summary>
    Private Sub UpdateSSlist(ByVal MySS1 As List(Of DEEPEX2014.GeoGrid))
        Dim nc As Integer = MySS1.Count - 1
        Dim i As Integer
        LST_Geosynthetics.Items.Clear()
        For i = 0 To nc
            LST_Geosynthetics.Items.Add(MySS1(i).Name)
        Next
    End Sub
    ''' <summary>
    ''' Shows one entry in the text boxes; values are converted to text implicitly.
    ''' </summary>
    Private Sub UpdateSSform(ByVal MyS As GeoGrid)
        TXT_Name.Text = MyS.Name
        Txt_LL.Text = MyS.LL
        Txt_LW.Text = MyS.LW
        Txt_AL.Text = MyS.AL
        Txt_AT.Text = MyS.AT
        Txt_WLR.Text = MyS.WLR
        Txt_WTR.Text = MyS.WTR
        Txt_TJ.Text = MyS.TJ
        Txt_TLR.Text = MyS.TLR
        Txt_TTR.Text = MyS.TTR
        Txt_carbon.Text = MyS.carbon
        ' Checking a radio button raises its CheckedChanged handler, which also sets the image,
        ' the visible panel and Is_Unixial of the selected entry; since the value comes from that
        ' entry, the stored flag is unchanged.
        If MyS.Is_Unixial Then
            Rbtn_Steel_Grid.Checked = True
            PictureBox1.Image = ImageList2.Images(1)
        Else
            Rbtn_Steel_Strip.Checked = True
            PictureBox1.Image = ImageList2.Images(0)

        End If

        Txt_Uweight.Text = MyS.Uweight
        Txt_Polymer.Text = MyS.Polymer
        Txt_Rweight.Text = MyS.Rweight
        Txt_Jstr.Text = MyS.Jstr
        Txt_UL.Text = MyS.ULS
        TXT_J.Text = MyS.J
    End Sub


    ''' <summary>
    ''' Copies every text box back into the given entry; Is_Unixial is not read here because the
    ''' radio button handlers keep it current.
    ''' </summary>
    Private Sub GetSSform(ByRef MyS As GeoGrid)


        MyS.Name = TXT_Name.Text
        MyS.LL = Txt_LL.Text
        MyS.LW = Txt_LW.Text
        MyS.AL = Txt_AL.Text
        MyS.AT = Txt_AT.Text
        MyS.WLR = Txt_WLR.Text
        MyS.WTR = Txt_WTR.Text
        MyS.TJ = Txt_TJ.Text
        MyS.TLR = Txt_TLR.Text
        MyS.TTR = Txt_TTR.Text
        MyS.carbon = Txt_carbon.Text
        MyS.Uweight = Txt_Uweight.Text
        MyS.Polymer = Txt_Polymer.Text
        MyS.Rweight = Txt_Rweight.Text
        MyS.Jstr = Txt_Jstr.Text
        MyS.ULS = Txt_UL.Text
        MyS.J = TXT_J.Text

    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' When the project has calculated results, saving requires confirmation because accepting
        ' clears the calculated state of the current section and its current stage.
        If IsCalculated Then
            Dim Msg As String
            Dim MsgSel As Integer
            ' LangNumber 1 shows the Italian wording; every other value shows English.
            If LangNumber = 1 Then
                Msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                Msg = Msg & "Si desidera procedere?"
                MsgSel = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                Msg = "This action will reset project results." & vbCrLf
                Msg = Msg & "Do you want to proceed?"
                MsgSel = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If


            ' On Cancel in the message box GetValues stays False, yet the form still hides below,
            ' so the edits are dropped exactly as with the Cancel button.
            If MsgSel = vbOK Then
                GetValues = True

                With Project3D
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End With
            End If
        Else
            GetValues = True

        End If

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides rather than closes so the constructor can continue after ShowDialog and dispose the
    ''' form itself.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        GetValues = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Replaces the project list wholesale with fresh copies of MySS1, so order, additions and
    ''' deletions made in the dialog all take effect; an empty MySS1 leaves Project3D.GeoGrids
    ''' empty.
    ''' </summary>
    Private Sub GetSteelStripValues()

        With Project3D
            Dim nc As Integer = MySS1.Count - 1
            Dim i As Integer
            .GeoGrids.Clear()
            For i = 0 To nc
                .GeoGrids.Add(New GeoGrid)
                MySS1(i).Copy(.GeoGrids(i))
            Next
        End With

    End Sub

    Private Sub BTNNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        Dim j As Int32 = 0

        Try
            ' A new default entry is appended to both lists together; -1 in MyInit marks it as
            ' having no original project index.
            MySS1.Add(New GeoGrid)
            MyInit.Add(-1)
            j = MySS1.Count - 1
            ' The default name counts from one; with two entries already present j is 2 and the
            ' name is "Geogrid 3".
            MySS1(j).Name = "Geogrid " & (j + 1)
            LST_Geosynthetics.Items.Add(MySS1(j).Name)
            ' Selecting the new item raises SelectedIndexChanged, which loads the new entry into
            ' the text boxes.
            LST_Geosynthetics.SelectedIndex = j

            ' Needed when the list was empty and the controls had been disabled.
            Enable_form(True)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RBTN_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim nSel As Integer, nc As Integer, Msg As String, MsgSel As Integer
        Try

            nSel = LST_Geosynthetics.SelectedIndex
            nc = MySS1.Count - 1
            ' Deletion runs only when at least two entries exist, since nc is the last index; a
            ' single remaining entry cannot be removed here.
            If nc > 0 Then
                Msg = "This action will erase this section." & vbCrLf
                Msg = Msg & "Would you like to proceed?"
                MsgSel = MsgBox(Msg, MsgBoxStyle.YesNo, "WARNING: DELETE SECTION?")
                If MsgSel <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                If nc = 0 Then
                    Enable_form(False)
                End If

                ' MySS1, MyInit and the list items are removed at the same index so the three stay
                ' aligned; with nothing selected nSel is -1, the first RemoveAt throws and the
                ' Catch leaves all three unchanged.
                MySS1.RemoveAt(nSel)
                MyInit.RemoveAt(nSel)
                LST_Geosynthetics.Items.RemoveAt(nSel)
                If LST_Geosynthetics.Items.Count > 0 Then
                    ' Selects the entry before the deleted one, or the new first entry: deleting
                    ' index 3 selects 2, deleting index 0 selects the entry that moved up to 0.
                    LST_Geosynthetics.SelectedIndex = Math.Max(nSel - 1, 0)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LST_Tiebacks_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Geosynthetics.SelectedIndexChanged
        Dim j As Integer
        Try

            ' After Items.Clear or a deletion the index can be -1; indexing MySS1 then throws and
            ' the Catch leaves the text boxes showing the previous values.
            j = LST_Geosynthetics.SelectedIndex

            Call UpdateSSform(MySS1(j))


        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click


        ' PassValues is read right after construction; when it is False the import changes
        ' nothing.
        Dim F As New FRM_GeogridData

        ' Should we add the data to the list box or replace the data?

        If F.PassValues Then
            Dim Msg As String

            Msg = "Select YES to replace the current section with the imported section." & vbCrLf
            Msg += "Select No to add the imported section as a new section." & vbCrLf

            ' Index of the last entry, or -1 when the list is empty; AndAlso then skips the
            ' question and the import is always appended.
            Dim nSel As Integer = MySS1.Count - 1


            If nSel >= 0 AndAlso MsgBox(Msg, MsgBoxStyle.YesNo, "Warning: Replace section?") = MsgBoxResult.Yes Then
                ' Yes overwrites the last entry in the list, not the selected one, and keeps its
                ' MyInit value, so it still maps to the same original index.
                F.PassToGeotextile(MySS1(nSel))
                LST_Geosynthetics.Items(nSel) = MySS1(nSel).Name


            Else
                ' No appends the imported data as a new entry with MyInit -1, matching what the
                ' New button does.
                nSel = nSel + 1
                MySS1.Add(New GeoGrid)
                F.PassToGeotextile(MySS1(nSel))
                MyInit.Add(-1)
                LST_Geosynthetics.Items.Add(MySS1(nSel).Name)

            End If

            ' Selecting the entry loads it into the text boxes, and setting the radio button
            ' brings the panels and image in line with the imported Is_Unixial.
            LST_Geosynthetics.SelectedIndex = nSel
            Rbtn_Steel_Grid.Checked = MySS1(nSel).Is_Unixial

        End If

    End Sub

    ''' <summary>
    ''' The text is converted to Double before the sign check, so "-0.4" is rejected.
    ''' A failed conversion throws, and the caller shows that message.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' sender is used late bound, so any control with a Text property works; an empty field
        ' fails before the numeric test.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        Else
            Dim MyCh As String
            MyCh = sender.Text
            Dim Ix As Boolean = IsNumeric(MyCh)
            If Ix = False Then
                Throw New Exception("Enter a numeric value")
            Else
                Dim t As Double = sender.Text
                ' Zero passes, because only values below zero are rejected.
                If t < 0 Then Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ValidatePositiveNumber, an empty field is filled with "0" instead of rejected, and
    ''' negative numbers are accepted.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim MyCh As String
            MyCh = sender.Text
            Dim Ix As Boolean = IsNumeric(MyCh)
            If Ix = False Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub


    Private Sub TXT_name_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        ' Runs only after TXT_name_Validating passed, so the error shown earlier on this box can
        ' be cleared.
        ErrorProvider2.SetError(sender, "")

        Dim sName As String = sender.text
        Dim j As Int32
        Dim nSel As Integer = LST_Geosynthetics.SelectedIndex
        Dim sName1 As String
        Try
            Dim i As Int32
            For i = 0 To LST_Geosynthetics.Items.Count - 1
                If StrComp(sName, sName1, CompareMethod.Text) = 0 Then
                    Throw (New Exception("This geogrid name already exists. Enter another name."))
                End If
            Next
            ' The list item, the selection and the working copy all take the new name; reselecting
            ' nSel keeps the form on the same entry after its item text is replaced.
            LST_Geosynthetics.Items(nSel) = sName
            LST_Geosynthetics.SelectedIndex = nSel
            TXT_Name.Text = sName

            MySS1(nSel).Name = sName
        Catch ex As Exception
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Names are compared without regard to case, and the selected entry's own position is skipped
    ''' so keeping its current name passes; with "Geogrid 1" and "Geogrid 2", renaming the second to
    ''' "geogrid 1" is rejected.
    ''' </summary>
    Private Sub TXT_name_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim n As Integer = LST_Geosynthetics.Items.Count
        Dim i As Integer
        Dim nSel As Integer = LST_Geosynthetics.SelectedIndex
        Try

            Dim sName As String = sender.Text
            Dim sName1 As String
            For i = 1 To n
                sName1 = LST_Geosynthetics.Items(i - 1)
                If StrComp(sName.ToUpper, sName1.ToUpper, CompareMethod.Text) = 0 And nSel <> i - 1 Then
                    Throw (New Exception("Geogrid name must be unique."))
                End If
            Next
        Catch ex As Exception
            ' Cancelling keeps focus in the name box and stops Validated from running, so the
            ' duplicate never reaches the list or MySS1.
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after the Validating handler accepted the text, so the stored value has already
    ''' passed ValidatePositiveNumber.
    ''' </summary>
    Private Sub TXT_j_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_J.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        ' Writes to whichever entry is selected at validation time, so the selection must still
        ' point at the entry being edited.
        MySS1(j).J = sender.Text
    End Sub
    Private Sub TXT_LL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_LL.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).LL = sender.Text
    End Sub
    ''' <summary>
    ''' Shared by Txt_LL and TXT_J: any rejected value sets e.Cancel, which holds focus in that box
    ''' and suppresses its Validated handler, so MySS1 keeps the last accepted value.
    ''' </summary>
    Private Sub TXT_LL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_LL.Validating, TXT_J.Validating
        Try

            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the other numeric fields: clear the error, then store the accepted text in
    ''' the selected entry.
    ''' </summary>
    Private Sub TXT_LW_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_LW.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).LW = sender.Text
    End Sub
    ''' <summary>
    ''' A rejected width keeps focus in the box and shows the message from ValidatePositiveNumber
    ''' beside it.
    ''' </summary>
    Private Sub TXT_LW_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_LW.Validating
        Try

            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_AL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_AL.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).AL = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_AL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_AL.Validating
        Try

            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_AT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_AT.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).AT = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_AT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_AT.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_WLR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_WLR.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).WLR = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_WLR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_WLR.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_WTR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_WTR.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).WTR = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_WTR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_WTR.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_TJ_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_TJ.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).TJ = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_TJ_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_TJ.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_TLR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_TLR.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).TLR = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_TLR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_TLR.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_TTR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_TTR.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).TTR = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_TTR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_TTR.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_carbon_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_carbon.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).carbon = sender.Text
    End Sub
    ''' <summary>
    ''' Uses the same positive number check as the dimension fields, so zero is allowed here.
    ''' </summary>
    Private Sub TXT_carbon_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_carbon.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_Uweight_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Uweight.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).Uweight = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_Uweight_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Uweight.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_Rweight_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Rweight.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).Rweight = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_Rweight_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Rweight.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The polymer text is stored as typed; a failure while assigning is shown on the box instead
    ''' of being thrown.
    ''' </summary>
    Private Sub TXT_Polymer_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Polymer.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        Try
            MySS1(j).Polymer = sName
        Catch ex As Exception
            ErrorProvider2.SetError(sender, ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' No rule is applied to this field, so any text, including an empty one, is accepted and
    ''' Validated always follows.
    ''' </summary>
    Private Sub TXT_Polymer_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Polymer.Validating
        Dim n As Integer = LST_Geosynthetics.Items.Count
        Dim j As Integer
        j = LST_Geosynthetics.SelectedIndex
        Try
            Dim sName As String
            sName = sender.Text
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted value of this field in the selected entry.
    ''' </summary>
    Private Sub TXT_Jstr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Jstr.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).Jstr = sender.Text
    End Sub
    ''' <summary>
    ''' Attached to Txt_Jstr.
    ''' </summary>
    Private Sub TXT_Jstr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Jstr.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Txt_UL and stores its accepted text in the ULS field of the selected entry.
    ''' </summary>
    Private Sub TXT_ULS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_UL.Validated
        ' Set the ErrorProvider error with the text to display. 
        ErrorProvider2.SetError(sender, "")
        Dim j As Integer
        Dim sName As String = sender.text
        j = LST_Geosynthetics.SelectedIndex
        MySS1(j).ULS = sender.Text
    End Sub
    ''' <summary>
    ''' Rejects empty, non-numeric or negative text for this field.
    ''' </summary>
    Private Sub TXT_ULS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_UL.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider2.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons write the opposite flag when unchecked, so whichever handler runs, a
    ''' strip choice leaves Is_Unixial False with image 0 and Panel2 shown.
    ''' </summary>
    Private Sub Rbtn_Steel_Strip_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rbtn_Steel_Strip.CheckedChanged
        Dim j As Integer = LST_Geosynthetics.SelectedIndex

        If Rbtn_Steel_Strip.Checked Then
            PictureBox1.Image = ImageList2.Images(0)
            MySS1(j).Is_Unixial = False

            Panel2.Visible = True
            Panel3.Visible = False
        Else
            PictureBox1.Image = ImageList2.Images(1)
            MySS1(j).Is_Unixial = True
            Panel2.Visible = False
            Panel3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the strip handler: a checked grid button means Is_Unixial True, image 1 and Panel3
    ''' shown; both handlers must keep the same mapping or the picture and the stored flag disagree.
    ''' </summary>
    Private Sub Rbtn_Steel_Grid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rbtn_Steel_Grid.CheckedChanged
        Dim j As Integer = LST_Geosynthetics.SelectedIndex


        If Rbtn_Steel_Grid.Checked Then
            PictureBox1.Image = ImageList2.Images(1)
            MySS1(j).Is_Unixial = True
            Panel2.Visible = False
            Panel3.Visible = True
        Else
            PictureBox1.Image = ImageList2.Images(0)
            MySS1(j).Is_Unixial = False
            Panel2.Visible = True
            Panel3.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' VoiceOffForForm is raised while this dialog is loaded.
    ''' </summary>
    Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    ''' <summary>
    ''' Cleared when the form becomes hidden, which happens when OK or Cancel calls Hide, so the
    ''' flag does not outlive the dialog.
    ''' </summary>
    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
