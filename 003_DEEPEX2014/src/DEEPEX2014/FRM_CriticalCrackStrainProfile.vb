' Provides a modal dialog for choosing one of the shared critical cracking strain profiles, or
' none, and for editing the critical strain of each deformation mode in the chosen profile. The
' constructor that takes an index loads the profiles and opens the dialog. Selection and grid
' events edit tempC, and after the dialog closes the constructor either publishes tempC and
' returns the chosen index, or writes the saved values back. Combo entry 0 always stands for no
' profile, so every profile index is shifted by one.
Imports MOD_CriticalCrackinStrainProfile
Imports MOD_Localization

Namespace DEEPEX2014
Public Class FRM_CriticalCrackStrainProfile
    Private tempC As New List(Of CriticalCrackingStrainProfile)

    ''' <summary>
    ''' Builds and localizes the form and passes it to AddControlFormToXml; it loads no profiles and
    ''' does not open the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' Set only by the OK button, so closing the window any other way counts as Cancel.
    ''' </summary>
    Public getVals As Boolean

    Public Sub New(ByRef Indx As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitFormLocale(Me)
        ' Holds the same profile objects as the shared list, so grid edits change them directly.
        tempC.AddRange(CriticalCrackingStrainProfiles)
        ' Keeps a copy of each profile so that Cancel can put its values back.
        Dim kept As New List(Of CriticalCrackingStrainProfile)
        For Each prof As CriticalCrackingStrainProfile In tempC
            Dim copy As CriticalCrackingStrainProfile = Nothing
            prof.CopyTo(copy)
            kept.Add(copy)
        Next
        COL_Type.Items.AddRange(CriticalCrackingStrainProfile.ModeDescribeS)
        UpdateCBXlist()

        ' For example, Indx = -1 selects "Not defined" and Indx = 2 selects entry 3, which is
        ' profile 2.
        CBX_Profile.SelectedIndex = Indx + 1

        ' Execution returns here when a button hides the form; hiding rather than closing keeps
        ' the combo readable afterwards.
        Me.ShowDialog()
        If getVals = True Then
            Indx = CBX_Profile.SelectedIndex - 1

            CriticalCrackingStrainProfiles.Clear()
            CriticalCrackingStrainProfiles.AddRange(tempC)
        Else
            ' The profiles in tempC are shared, so the kept copies are written back into them.
            For pIdx As Integer = 0 To tempC.Count - 1
                kept(pIdx).CopyTo(tempC(pIdx))
            Next

        End If
    End Sub

    Private Sub UpdateFRM(ByRef C As CriticalCrackingStrainProfile)
        LAB_DESCRIBE.Text = C.Describe
        LAB_REF.Text = C.Ref
        UpdateDCols(DGV, C)
    End Sub

    Private Sub UpdateDCols(ByRef D As DataGridView, ByRef C As CriticalCrackingStrainProfile)
        ' Blocks DGV_CellValueChanged while the grid is refilled, so loading cells does not count
        ' as user edits.
        DGVisUpdating = True

        D.Rows.Clear()
        For i As Integer = 0 To C.ModeOfDeformation.Count - 1
            D.Rows.Add()
            ' Mode is used as an index into the names added to COL_Type, so it must lie within
            ' that list.
            D.Item(0, i).Value = COL_Type.Items(C.ModeOfDeformation(i).Mode)
            D.Item(1, i).Value = C.ModeOfDeformation(i).eMIN
            D.Item(2, i).Value = C.ModeOfDeformation(i).eMax
            D.Item(3, i).Value = C.ModeOfDeformation(i).eCrit
            D.Rows(i).Cells.Item(1).Style.BackColor = Color.Orange
            D.Rows(i).Cells.Item(2).Style.BackColor = Color.LightYellow

        Next
        DGVisUpdating = False

    End Sub

    Private Sub UpdateCBXlist()
        CBX_Profile.Items.Clear()
        CBX_Profile.Items.Add("Not defined")
        For i As Integer = 0 To CriticalCrackingStrainProfiles.Count - 1
            CBX_Profile.Items.Add(CriticalCrackingStrainProfiles(i).Describe)
        Next
    End Sub

    Public DGVisUpdating As Boolean

    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If DGVisUpdating = True Then Exit Sub
        ' Only column 3, the critical strain, is written back to the profile.
        If e.ColumnIndex <> 3 Then Exit Sub
        Dim I As Integer = CBX_Profile.SelectedIndex - 1
        If I < 0 Then Exit Sub
        Try
            Dim D As Double = CDbl(DGV.Item(e.ColumnIndex, e.RowIndex).Value)

            Dim R As Integer = e.RowIndex
            ' The entry is read out, changed and stored back, so the change holds even if the
            ' element type is a value type.
            Dim tmpDef As DeformationModeBuilding = tempC(I).ModeOfDeformation(R)
            tmpDef.eCrit = D
            tempC(I).ModeOfDeformation(R) = tmpDef
        Catch ex As Exception


        End Try
    End Sub

    Private Sub FRM_CriticalCrackStrainProfile_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub CBX_Profile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Profile.SelectedIndexChanged
        If CBX_Profile.SelectedIndex > 0 Then
            UpdateFRM(tempC(CBX_Profile.SelectedIndex - 1))
        Else
            LAB_REF.Text = "No reference"
            LAB_DESCRIBE.Text = "Recommendations not selected, default values are used"
            DGV.Rows.Clear()
        End If
    End Sub

    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Disable voice (not very usefull, other conversations prohibit the app usage)
    ''' </summary>
    Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            ' Voice is turned off while the form is shown and turned on again when it is hidden.
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
