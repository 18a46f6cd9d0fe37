' Lets the user edit the roller-compaction loads of one stage in a design section, working on a
' copy so the project changes only when OK is pressed. The constructor copies the stage's list
' into Rtemp, fills the list box and shows the form modally. When the dialog closes, it replaces
' the stored list and runs ExamineAllLinks. Picking an entry in the list box calls UpdateFRM to
' fill the fields. Each field's Validated handler writes its value back into the Rtemp item at the
' selected index.
Option Explicit On
Imports System.ComponentModel
Namespace DEEPEX2014
Public Class FRM_RollerLoads
    ''' <summary>
    ''' Set only by the OK button and read after ShowDialog returns; while it stays False, the edits
    ''' are thrown away.
    ''' </summary>
    Public getVals As Boolean
    ''' <summary>
    ''' Working copy of the stage's roller loads, kept at the same indexes as the list box entries.
    ''' </summary>
    Private Rtemp As New List(Of RollerLoad)
    Public Sub New(ByRef nDES As Integer, ByRef iST As Integer, ByRef Windex As Integer)


        ' This call is required by the designer.
        InitializeComponent()
        With Project3D
            ' Add any initialization after the InitializeComponent() call.
            UpdateUnits()
            ' The staging data lives under the parent section, but ExamineAllLinks below still
            ' gets the original nDES.
            Dim PrnID As Integer = GetMyDSparent(.DesignSections, nDES)
            RollerLoad.CopyList(.DesignSections(PrnID).Staging(Windex).S(iST).RollerCompact, Rtemp)

            If Rtemp.Count > 0 Then
                For I = 0 To Rtemp.Count - 1
                    Dim nm As String = Rtemp(I).Name
                    LST_BPlates.Items.Add(nm)
                Next
                ' Setting the index raises SelectedIndexChanged, which loads the first roller load
                ' into the fields.
                LST_BPlates.SelectedIndex = 0
            End If
            ' ShowDialog blocks, and OK and Cancel only hide the form, so execution continues here
            ' once the dialog closes.
            Me.ShowDialog()
            If getVals Then
                ' Clear followed by AddRange replaces the whole list; if every load was deleted,
                ' the stage ends up with none.
                .DesignSections(PrnID).Staging(Windex).S(iST).RollerCompact.Clear()
                If Rtemp.Count > 0 Then
                    .DesignSections(PrnID).Staging(Windex).S(iST).RollerCompact.AddRange(Rtemp)
                End If
                ExamineAllLinks(nDES, .DesignSections)
            End If

        End With
    End Sub
    Private Sub UpdateUnits()

        LAB_F1.Text = Project3D.GeneralInfo.UnitF
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
    End Sub
    Private Sub UpdateFRM(ByRef R As RollerLoad)
        With R
            TXT_W.Text = CStr(.W)
            TXT_Name.Text = .Name
            TXT_Width.Text = CStr(.Width)
            TXT_X1.Text = CStr(.x1)
            ' The stored method value is used directly as the combo index, so it must lie within
            ' the combo's item range.
            CBX_METHOD.SelectedIndex = CInt(.AnalysisMethod)
            Me.RBTN_Delete1.Enabled = True
        End With
        GRB.Enabled = True
        Me.CHK_IncludeInStage.Checked = R.Include
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub LST_BPlates_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST_BPlates.SelectedIndexChanged
        ' An index of -1 occurs when nothing is selected, for example after a delete, and it locks
        ' the editing controls.
        If Me.LST_BPlates.SelectedIndex < 0 Then
            Me.LST_BPlates.Enabled = False
            Me.RBTN_Delete1.Enabled = False
            Me.GRB.Enabled = False
        Else
            UpdateFRM(Rtemp(LST_BPlates.SelectedIndex))
        End If

    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        LST_BPlates.Enabled = True
        Dim BP As New RollerLoad(True, Project3D.GeneralInfo)
        ' The name comes from the count, so with two loads the new one is "RL3"; names are not
        ' checked for uniqueness.
        BP.Name = "RL" & CStr(Rtemp.Count + 1)
        Rtemp.Add(BP)

        Dim nm As String = BP.Name
        Me.LST_BPlates.Items.Add(nm)
        ' Selecting the new entry fires SelectedIndexChanged, which shows its defaults.
        Me.LST_BPlates.SelectedIndex = Rtemp.Count - 1
    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        If Me.LST_BPlates.Items.Count > 0 And LST_BPlates.SelectedIndex >= 0 Then
            Dim nn As Integer = LST_BPlates.SelectedIndex

            ' Removing at the same index from both lists keeps Rtemp and the list box aligned.
            Rtemp.RemoveAt(nn)
            Me.LST_BPlates.Items.RemoveAt(nn)
        End If
        If Rtemp.Count = 0 Then
            Me.RBTN_Delete1.Enabled = False
            Me.GRB.Enabled = False
        End If
    End Sub

    Private Sub TXT_x1_Validated(sender As Object, e As EventArgs) Handles TXT_X1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As Integer
        Dim s As String = sender.text
        n1 = LST_BPlates.SelectedIndex
        ' The text is converted to the property's type by late binding; Validated runs only after
        ' Validating accepts the value.
        Rtemp(n1).x1 = sender.Text


    End Sub

    Private Sub TXT_W_Validated(sender As Object, e As EventArgs) Handles TXT_W.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As Integer
        Dim s As String = sender.text
        n1 = LST_BPlates.SelectedIndex
        Rtemp(n1).W = sender.Text

    End Sub

    Private Sub TXT_Width_Validated(sender As Object, e As EventArgs) Handles TXT_Width.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As Integer
        Dim s As String = sender.text
        n1 = LST_BPlates.SelectedIndex
        Rtemp(n1).Width = sender.Text

    End Sub
    Private Sub TXT_NAME_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim n1 As Integer
        Dim s As String = sender.text
        n1 = LST_BPlates.SelectedIndex
        Rtemp(n1).Name = sender.Text
        ' Keeps the list box caption in step with the edited name.
        Me.LST_BPlates.Items(n1) = Rtemp(n1).Name


    End Sub
    ''' <summary>
    ''' One handler covers the three numeric boxes; the name box has no check.
    ''' </summary>
    Private Sub TXT_x1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_X1.Validating _
                                                                        , TXT_W.Validating _
                                                                        , TXT_Width.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            ' Cancelling keeps focus in the box and stops Validated, so rejected text never
            ' reaches Rtemp.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_METHOD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_METHOD.SelectedIndexChanged
        Dim n1 As Integer = Me.LST_BPlates.SelectedIndex
        If n1 < 0 Then Exit Sub
        ' Math.Max turns a -1 combo index (no selection) into method 0.
        Rtemp(n1).AnalysisMethod = Math.Max(CBX_METHOD.SelectedIndex, 0)
    End Sub

    ''' <summary>
    ''' Handling Click rather than CheckedChanged means the programmatic Checked update in UpdateFRM
    ''' does not write back.
    ''' </summary>
    Private Sub CHK_IncludeInStage_CLick(sender As Object, e As EventArgs) Handles CHK_IncludeInStage.Click
        If Me.LST_BPlates.SelectedIndex < 0 Then Exit Sub
        Rtemp(Me.LST_BPlates.SelectedIndex).Include = Me.CHK_IncludeInStage.Checked
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        Dim FRM_LIB As New FRM_VibratoryCompactorDatabase
        ' GetVals is read straight after construction, with no Show call made here.
        If FRM_LIB.GetVals Then
            Dim frmLD As New RollerLoad
            frmLD.Name = FRM_LIB.valName
            frmLD.Width = FRM_LIB.valWidth
            frmLD.W = FRM_LIB.valWeightCalc
            frmLD.Include = True
            If Rtemp.Count = 0 Then
                Rtemp.Add(frmLD)
                Me.LST_BPlates.Items.Add(frmLD.Name)
                LST_BPlates.SelectedIndex = 0
                LST_BPlates.Enabled = True
            Else
                Dim msg As String = "Would you like to add this as a new roller load?"
                Dim n As Integer = LST_BPlates.SelectedIndex
                ' OrElse skips the question when nothing is selected; answering No overwrites the
                ' selected load instead.
                If n < 0 OrElse MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ":  Add as new?") = MsgBoxResult.Yes Then
                    Rtemp.Add(frmLD)
                    Me.LST_BPlates.Items.Add(frmLD.Name)
                    LST_BPlates.SelectedIndex = LST_BPlates.Items.Count - 1
                Else
                    ' CopyTo puts the imported values onto the existing object, so its list
                    ' position stays the same.
                    frmLD.CopyTo(Rtemp(n))
                    Me.LST_BPlates.Items(n) = frmLD.Name
                    LST_BPlates.SelectedIndex = n
                End If
            End If
        End If

    End Sub


End Class
End Namespace
