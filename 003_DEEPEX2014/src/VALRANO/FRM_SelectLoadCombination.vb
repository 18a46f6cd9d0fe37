' Shows a modal dialog where the user decides whether a design section uses a load combination,
' and which one. The integer constructor fills the combo box from the global LoadCombinations
' array and the section's current settings, then shows the dialog. It writes the choices back and
' resets the section's calculated results only when OK was pressed, so Cancel or closing the
' window leaves the section unchanged. The other constructor adds the form's controls to an XML
' document without showing the form.
Imports System.ComponentModel
Namespace DEEPEX2014
Public Class FRM_SelectLoadCombination
    ''' <summary>
    ''' Set only by the OK button and read after ShowDialog returns; it decides whether the user's
    ''' choices are applied.
    ''' </summary>
    Public GetVals As Boolean = False

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        Call InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub New(ByVal nDES As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Call InitFormLocale()

        ' The list has to be filled before ShowDialog, because that call blocks until the form is
        ' hidden.
        Call UpdateMyForm(Project3D.DesignSections(nDES))

        Call MyClass.ShowDialog()

        If GetVals Then
            Call GetMyForm(Project3D.DesignSections(nDES))
            ' Runs after the new settings are stored, so results calculated for the old
            ' combination are cleared.
            Call ResetCalculatedDesignSection(Project3D.DesignSections(nDES), False)
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub UpdateMyForm(ByRef DS As DesignSection)
        Try
            Call UpdateLoadCombList(LoadCombinations, Me.CBX_LoadCombs)
        Catch ex As Exception

        End Try

        Try
            ' An empty array gives -1 here; a Nothing array throws, and the exception is
            ' swallowed.
            Dim LCIndex As Integer = LoadCombinations.GetUpperBound(0)
            CHK_UseLC.Checked = DS.UseLoadCombination
            If DS.UseLoadCombination And (LCIndex >= 0) Then
                Me.CBX_LoadCombs.Enabled = True
            End If
            ' Clamps the stored index to the list. For example, a stored 5 with three combinations
            ' (upper bound 2) selects item 2.
            Me.CBX_LoadCombs.SelectedIndex = Math.Min(LCIndex, DS.LoadCombinationIndex)

        Catch ex As Exception

        End Try

    End Sub
    Private Sub GetMyForm(ByRef DS As DesignSection)
        DS.UseLoadCombination = CHK_UseLC.Checked
        ' This is -1 when no item is selected.
        DS.LoadCombinationIndex = Me.CBX_LoadCombs.SelectedIndex
    End Sub

    Private Sub CHK_UseLC_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseLC.CheckedChanged
        Try
            Dim LCIndex As Integer = LoadCombinations.GetUpperBound(0)
            If CHK_UseLC.Checked AndAlso LCIndex >= 0 Then
                PANEL_LoadComb.Enabled = True
                CBX_LoadCombs.Enabled = True
            Else
                ' The panel stays enabled: it holds this checkbox, which must stay usable.
                CBX_LoadCombs.Enabled = False
            End If
        Catch ex As Exception
            ' Reached when LoadCombinations is Nothing, so the whole panel is disabled.
            PANEL_LoadComb.Enabled = False
            CBX_LoadCombs.Enabled = False
        End Try
    End Sub

    Private Sub UpdateLoadCombList(ByRef LC As LoadCombination(), ByRef CBX As Elegant.Ui.ComboBox)
        Try
            Dim j As Integer
            Dim LCub As Integer = LC.GetUpperBound(0)
            Try
                CBX.Items.Clear()

            Catch ex As Exception

            End Try
            For j = 0 To LCub
                CBX.Items.Add(LC(j).Name)
            Next
            PANEL_LoadComb.Enabled = True
            CHK_UseLC.Enabled = True

        Catch ex As Exception
            ' If the list can't be built, the checkbox is cleared and locked, so no combination
            ' can be chosen.
            CHK_UseLC.Enabled = False
            CHK_UseLC.Checked = False
            CBX.Enabled = False
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This flag stays set while the form is shown and is cleared once the form becomes hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
