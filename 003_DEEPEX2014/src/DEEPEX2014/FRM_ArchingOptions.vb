' Edits the arching settings (ArchingEquationsLEM) of the stages in one design section as a modal
' dialog. The second constructor fills the three stage combo boxes and loads one stage's settings
' into the controls. It then blocks in ShowDialog. Only when OK has set GetVals do the GetForm
' overloads write the controls back: they first pick the walls (Staging entries) and then the
' stage range set by the radio buttons, and they overwrite every selected settings object.
Imports DEEPEX2014.MOD_Stages

Namespace DEEPEX2014
Public Class FRM_ArchingOptions

    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Private ChkApplyB As Boolean
    ''' <summary>
    ''' Builds and localizes the form only so that its controls can be added to the given XML node;
    ''' no project data is read or written.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        InitializeComponent()
        'Set the Localization
        InitFormLocale()
        'Localize this form.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)


    End Sub
    ''' <summary>
    ''' MyN is the stage whose settings are shown. nDES selects the design section. MyWallIndex
    ''' chooses the wall: zero or less reads Staging(0), 1 reads Staging(1), and a negative value
    ''' also widens the save to all walls.
    ''' </summary>
    Sub New(ByRef MyN As Integer, ByRef nDES As Integer, ByRef MyWallIndex As Integer)

        InitializeComponent()
        'Set the Localization
        InitFormLocale()

        MyStageIndex = MyN
        With Project3D
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage2)
            CBX_ApplyStage.SelectedIndex = MyStageIndex
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = .DesignSections(nDES).GetNumberOfStages()
            ' With MyWallIndex above 1 neither line runs, so the controls keep their designer
            ' values.
            If (MyWallIndex <= 0) Then UpdateFRM(.DesignSections(nDES).Staging(0).S(MyN).ArchingSettingsNL)
            If (MyWallIndex = 1) Then UpdateFRM(.DesignSections(nDES).Staging(1).S(MyN).ArchingSettingsNL)
        End With

        ' BTNOk and BTNCancel only hide the form, which ends ShowDialog and resumes here; GetVals
        ' stays False after Cancel.
        ShowDialog()

        If GetVals Then
            With Project3D
                GetForm(.DesignSections(nDES), MyWallIndex)
            End With
        End If

    End Sub
    Private Sub UpdateFRM(ByRef A As ArchingEquationsLEM)

        TXT_KaReduce.Text = A.yMaxReduce
        TXT_X2.Text = A.x2
        TXT_y3.Text = A.y3
        CHK_UseArching.Checked = A.ConsiderArching

        TXT_Dfactor.Text = A.Dfactor

        TXT_ArchingRatioBetweenSupports.Text = A.ArchingRatioBetweenSupports

        CHK_UseStressesAtLowestSupport.Checked = A.OptionUseStressesAtLowestSupport
        CHK_UseAutomaticAdjustment.Checked = A.OptionSetAutomaticMode

        CHK_OptEAB.Checked = A.OptionUseEABforOneSupport

    End Sub
    ''' <summary>
    ''' Each box was checked with IsNumeric in BTNOk before GetVals was set. ResetAlpha runs last,
    ''' after every field has its new value.
    ''' </summary>
    Private Sub GetForm(ByRef A As ArchingEquationsLEM)

        A.yMaxReduce = CDbl(TXT_KaReduce.Text)
        A.x2 = CDbl(TXT_X2.Text)
        A.y3 = CDbl(TXT_y3.Text)
        A.ConsiderArching = CHK_UseArching.Checked

        A.Dfactor = CDbl(TXT_Dfactor.Text)
        A.ArchingRatioBetweenSupports = CDbl(TXT_ArchingRatioBetweenSupports.Text)

        A.OptionUseStressesAtLowestSupport = CHK_UseStressesAtLowestSupport.Checked
        A.OptionSetAutomaticMode = CHK_UseAutomaticAdjustment.Checked

        A.OptionUseEABforOneSupport = CHK_OptEAB.Checked
        A.ResetAlpha()

    End Sub
    ''' <summary>
    ''' A single-wall section always writes Staging(0), whatever MyWallindex is. With a right wall,
    ''' 0 writes Staging(0), 1 writes Staging(1), and a negative value writes every Staging index
    ''' from 0 up to GetNumberOfWalls().
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)

        If Not DS.UseRightWall Then
            'single Wall
            GetForm(DS.Staging(0).S)
        Else
            'Double Wall
            If MyWallindex <= 0 Then GetForm(DS.Staging(0).S)
            If MyWallindex < 0 Or MyWallindex = 1 Then If DS.UseRightWall Then GetForm(DS.Staging(1).S)
            If MyWallindex < 0 And DS.GetNumberOfWalls() > 0 Then
                If DS.UseRightWall Then
                    For i = 1 To DS.GetNumberOfWalls()
                        GetForm(DS.Staging(i).S)
                    Next
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' With neither radio button checked, every stage in the list is written. With Stage1 = 2 and
    ''' Stage2 = 4 the loop writes stages 2, 3 and 4. If Stage1 is above Stage2, the loop writes
    ''' nothing.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim StartIndex As Integer = 0
        Dim Endindex As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked Then
            StartIndex = CBX_ApplyStage.SelectedIndex
            Endindex = StartIndex
        End If
        If RB_Apply_FromStageToStage.Checked Then
            StartIndex = CBX_Stage1.SelectedIndex
            Endindex = CBX_Stage2.SelectedIndex
        End If
        For d = StartIndex To Endindex
            GetForm(ST(d).ArchingSettingsNL)
        Next
    End Sub
    Private Sub InitFormLocale()
        ' Localization failures are swallowed, so the form still opens with its designer texts.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CHK_UseArching_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseArching.CheckedChanged
        PAN_ARCH.Enabled = CHK_UseArching.Checked
    End Sub

    Private Sub TOG_Advanced_PressedChanged(sender As Object, e As EventArgs) Handles TOG_Advanced.PressedChanged
        GRB_Advanced.Enabled = TOG_Advanced.Pressed
    End Sub
    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub
    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' The first non-numeric box gets focus and the dialog stays open, so CDbl in GetForm only
        ' sees values that passed IsNumeric.
        For Each T As Control In New Control() {TXT_KaReduce, TXT_X2, TXT_y3, TXT_Dfactor, TXT_ArchingRatioBetweenSupports}
            If Not IsNumeric(T.Text) Then
                T.Focus()
                Exit Sub
            End If
        Next
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Loads the defaults of a fresh ArchingEquationsLEM into the controls but restores the current
    ''' Use arching tick, which UpdateFRM would otherwise overwrite.
    ''' </summary>
    Private Sub BTN_Reset_Click(sender As Object, e As EventArgs) Handles BTN_Reset.Click
        Dim A As New ArchingEquationsLEM
        Dim AutomaticAdjust As Boolean = CHK_UseArching.Checked
        UpdateFRM(A)
        CHK_UseArching.Checked = AutomaticAdjust
    End Sub

    Private Sub CHK_UseAutomaticAdjustment_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseAutomaticAdjustment.CheckedChanged
        ' Only the visibility changes; the hidden checkbox's value is still saved by GetForm.
        Select Case CHK_UseAutomaticAdjustment.Checked
            Case True
                CHK_UseStressesAtLowestSupport.Visible = False
            Case False
                CHK_UseStressesAtLowestSupport.Visible = True
        End Select


    End Sub

    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ' The voice flag is set while the dialog loads and cleared below once it is hidden.
        MOD_DeepSpeech.VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged

        If Not Me.Visible Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If

    End Sub
End Class
End Namespace
