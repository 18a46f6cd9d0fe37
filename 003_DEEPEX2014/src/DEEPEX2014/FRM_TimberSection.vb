' Edits a list of timber sections on private copies: the editing constructor deep-copies each
' incoming section into MyST1, lists its name in LST_Struts and shows the form modally. Picking a
' list entry loads that section into the controls through UpdateFRM. Each field's Validating
' handler rejects bad text and keeps focus, and its Validated handler writes the value into the
' section at the selected index. MyST1 and the list items must stay index-aligned, since every
' handler indexes MyST1 by LST_Struts.SelectedIndex. The caller's list is replaced only when
' GetVals is True after the dialog closes.
Imports System.ComponentModel

Namespace DEEPEX2014
''' <summary>
''' list of timber sections
''' </summary>
Public Class FRM_TimberSection
    ''' <summary>
    ''' Set True by the OK button; read after ShowDialog returns to decide whether the edits are
    ''' copied back.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working copies, one per list entry and in the same order, so Cancel leaves the caller's
    ''' sections untouched.
    ''' </summary>
    Private MyST1 As New List(Of TimberSection)



    ''' <summary>
    ''' for general purposes read only
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        ' In this constructor no sections are loaded, so MyST1 stays empty and the editing
        ' handlers have nothing to index.
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' Edit a list of timber sections
    ''' </summary>
    ''' <param name="T">List of timber sections</param>
    Friend Sub New(ByRef T As List(Of TimberSection), ByVal AddDescribe As String)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)

        'add a comment to text
        Me.Text = Me.Text & AddDescribe

        'update timber material list
        UpdateMaterialList(Me.CBX_TimberMat, MOD_3D_Project.Project3D.Timber)

        'copy local list
        For Each S In T
            ' Copy rather than reference, so edits made in the form reach the caller only through
            ' the copy-back after OK.
            Dim S2 As New TimberSection
            S.CopyTo(S2)
            MyST1.Add(S2)
            LST_Struts.Items.Add(S.Name)
        Next
        Me.LAB_L1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD
        Me.LAB_L2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD
        Me.LAB_A1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitA

        'the first is selected
        LST_Struts.SelectedIndex = 0
        ' Blocks until OK or Cancel hides the form. Setting SelectedIndex to 0 beforehand fills
        ' the controls with the first section, so T must hold at least one section.
        Me.ShowDialog()

        'load back
        If Me.GetVals Then
            'clear
            T.Clear()
            ' Copies again, so the caller ends up with objects that the form no longer shares.
            For Each I As TimberSection In MyST1
                Dim J As New TimberSection
                I.CopyTo(J)
                T.Add(J)
            Next
        End If
    End Sub

    ''' <summary>
    ''' copy class data to FRM
    ''' </summary>
    Private Sub UpdateFRM(ByRef T As TimberSection)
        Me.TXT_Name.Text = T.Name
        Me.TXT_B.Text = T.b
        Me.TXT_D.Text = T.D
        Me.TXT_A.Text = T.A
        ' Setting the combo indices fires their change handlers, which write the same values back
        ' into the selected section.
        Me.CBX_TimberMat.SelectedIndex = T.TimbMatIndex
        Me.CBX_Grade.SelectedIndex = T.GradeType

    End Sub

    ''' <summary>
    ''' copy FRM data to class data
    ''' </summary>
    Private Sub GetFRM(ByRef T As TimberSection)
        T.Name = Me.TXT_Name.Text
        ' CDbl converts using the current culture and throws on text that is not numeric.
        T.b = CDbl(Me.TXT_B.Text)
        T.D = CDbl(Me.TXT_D.Text)
        T.A = CDbl(Me.TXT_A.Text)
        T.TimbMatIndex = Me.CBX_TimberMat.SelectedIndex
        T.GradeType = Me.CBX_Grade.SelectedIndex

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        'on ok button click
        Me.GetVals = True
        ' Hide rather than Close, so ShowDialog returns while the form and MyST1 stay usable for
        ' the copy-back.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs only after Validating has passed. For example, with entries "S1" and "s2", renaming
    ''' index 0 to "S2" matches at I=1 and sets an error instead of renaming.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        'clear errors
        Me.ErrorProvider1.SetError(sender, "")

        'sender is a textbox
        Dim StrName As String
        Dim StrName2 As String
        Dim I As Integer
        Dim iAct As Integer
        StrName = sender.text
        StrName2 = ""
        'form has list of properties
        iAct = LST_Struts.SelectedIndex
        Try
            'check with selected list
            For I = 0 To LST_Struts.Items.Count - 1
                'check names
                StrName2 = LST_Struts.Items.Item(I)
                If StrComp(StrName, StrName2, CompareMethod.Text) = 0 And I <> iAct Then
                    Throw New Exception("This section name already exists. Enter another name.")
                End If
            Next I

            'it is unique
            LST_Struts.Items.Item(iAct) = StrName
            ' Reselects the edited entry, so the list stays on the section being renamed.
            LST_Struts.SelectedIndex = iAct
            Me.TXT_Name.Text = StrName

            ' Keeps the section's own name in step with the list text, since the copy-back uses
            ' MyST1.
            MyST1(iAct).Name = StrName

        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The comparison is case-insensitive and skips the selected entry itself. e.Cancel keeps focus
    ''' in the box until a unique name is entered.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        'check on nome univoco
        Dim I As Integer
        Dim nstruts As Integer = Me.LST_Struts.Items.Count
        Dim iAct As Integer
        Dim strName2 As String

        iAct = LST_Struts.SelectedIndex
        Try

            Dim strName As String = sender.Text

            For I = 1 To nstruts
                'check valid name
                strName2 = LST_Struts.Items(I - 1)

                If StrComp(strName.ToUpper, strName2.ToUpper, vbTextCompare) = 0 And iAct <> I - 1 Then
                    Throw New Exception("Section name must be unique.")
                End If
            Next I


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub



    Private Sub TXT_Afree_Validated(sender As Object, e As EventArgs) Handles TXT_A.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim strName As String = sender.text
        Dim iAct As Integer = LST_Struts.SelectedIndex
        ' Implicit string-to-Double conversion. It is reached only after the Validating handler
        ' let the text through.
        MyST1(iAct).A = sender.Text
    End Sub

    Private Sub TXT_Afree_Validating(sender As Object, e As CancelEventArgs) Handles TXT_A.Validating

        Try
            ' ValidatePositiveNumber signals failure by throwing, and the catch turns that into a
            ' cancelled validation with an error icon.
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        'validated new section D
        Me.ErrorProvider1.SetError(sender, "")
        Dim strName As String = sender.text
        Dim iAct As Integer = LST_Struts.SelectedIndex
        MyST1(iAct).D = sender.Text
        ' Changing D recomputes the section, and the A box is refreshed, so a hand-typed A is
        ' overwritten whenever b or D is edited.
        MyST1(iAct).RecalculateProperties()
        Me.TXT_A.Text = MyST1(iAct).A
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs) Handles TXT_D.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_B_Validated(sender As Object, e As EventArgs) Handles TXT_B.Validated
        'validated new section B
        Me.ErrorProvider1.SetError(sender, "")
        Dim strName As String = sender.text
        Dim iAct As Integer = LST_Struts.SelectedIndex
        MyST1(iAct).b = sender.Text
        ' Same recompute-and-refresh as for D.
        MyST1(iAct).RecalculateProperties()
        Me.TXT_A.Text = MyST1(iAct).A
    End Sub

    Private Sub TXT_b_Validating(sender As Object, e As CancelEventArgs) Handles TXT_B.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fires both on selection change and on validation. The Try absorbs index errors while no
    ''' entry is selected or MyST1 is still empty, for example while the material list is being
    ''' filled in the constructor.
    ''' </summary>
    Private Sub CBX_TimberMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TimberMat.SelectedValueChanged, CBX_TimberMat.Validated
        'new timber material
        Dim ID As Integer
        Dim iAct As Integer
        ID = Me.CBX_TimberMat.SelectedIndex
        If ID >= 0 Then
            Try
                iAct = LST_Struts.SelectedIndex
                MyST1(iAct).TimbMatIndex = ID
            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the material combo, storing the grade index.
    ''' </summary>
    Private Sub CBX_Grade_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Grade.Validated, CBX_Grade.SelectedValueChanged
        'new grade
        Dim ID As Integer
        Dim iAct As Integer
        ID = Me.CBX_Grade.SelectedIndex
        If ID >= 0 Then
            Try
                iAct = LST_Struts.SelectedIndex
                MyST1(iAct).GradeType = ID
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        'elimina strut
        If LST_Struts.Items.Count <= 1 Then Exit Sub
        Dim iAct As Integer = LST_Struts.SelectedIndex
        MyST1.RemoveAt(iAct)

        'aggiorna form
        LST_Struts.Items.RemoveAt(iAct)
        ' Selects the previous entry. Deleting index 2 of 3 selects 1, and deleting index 0
        ' selects the new index 0.
        LST_Struts.SelectedIndex = Math.Max(iAct - 1, 0)
    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click

        Dim T As New TimberSection
        ' The new section clones the last one, not the selected one. A last section named
        ' "RE200x100" yields "New RE200x100".
        Dim ID As Integer = MyST1.Count - 1
        'get las values
        MyST1(ID).CopyTo(T)
        T.Name = "New " & T.Name
        'updtae control
        LST_Struts.Items.Add(T.Name)

        'add data to list
        MyST1.Add(T)

        ' Selecting the new entry loads it into the controls through SelectedIndexChanged.
        LST_Struts.SelectedIndex = LST_Struts.Items.Count - 1
    End Sub

    Private Sub LST_Struts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_Struts.SelectedIndexChanged
        'new strut selected
        Dim iAct As Integer = LST_Struts.SelectedIndex
        ' The index is -1 while the list is cleared or empty, and that case is skipped.
        If iAct >= 0 Then
            UpdateFRM(MyST1(iAct))
        End If
    End Sub

    Private Sub BTN_Recalc_Click(sender As Object, e As EventArgs) Handles BTN_Recalc.Click
        'recalculate section properties from D
        Dim iAct As Integer = LST_Struts.SelectedIndex
        ' Reads D straight from the box, without going through its validation handlers.
        MyST1(iAct).D = Me.TXT_D.Text
        MyST1(iAct).RecalculateProperties()
        Me.TXT_A.Text = MyST1(iAct).A
    End Sub

    Private Sub BTN_RENAME_ALL_Click(sender As Object, e As EventArgs) Handles BTN_RENAME_ALL.Click
        'rename all section
        Dim iSelected As Integer = -1
        For Each S In MyST1
            ' Builds the name from D then b, so D=200 and b=100 gives "RE200x100".
            S.Name = "RE" & S.D & "x" & S.b
            S.RecalculateProperties()
        Next
        iSelected = LST_Struts.SelectedIndex
        ' With no selection, the names in MyST1 change but the list is not rebuilt.
        If iSelected < 0 Then Exit Sub
        'update list
        LST_Struts.Items.Clear()
        For Each S In MyST1
            LST_Struts.Items.Add(S.Name)
        Next
        ' Clear reset the selection to -1. Restoring it reloads the renamed section into the
        ' controls.
        LST_Struts.SelectedIndex = iSelected
    End Sub
End Class
End Namespace
