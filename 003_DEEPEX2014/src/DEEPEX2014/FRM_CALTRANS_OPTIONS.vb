' Edits the CALTRANS settings of a design section's stages in a modal dialog. The three-argument
' constructor looks up the parent design section and fills the three stage combo boxes from its
' first staging list. It then loads one stage's settings into the controls and blocks on
' ShowDialog. Only when OK set GetVals does it write the controls back into the chosen stages and
' walls. ChkApplyB carries the ModifiedKranz analysis type from the loaded stage to every stage
' written.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_CALTRANS_OPTIONS

    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Public ChkApplyB As Boolean

    ''' <summary>
    ''' Only builds the form and passes its controls to AddControlFormToXml; no design section is
    ''' read or written.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement) 'Constructor for xmlDoc
        Call InitializeComponent()
        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        With Project3D
            ' T indexes the parent design section; every read and write below goes through it, not
            ' through DS_index.
            Dim T = GetMyDSparent(.DesignSections, DS_index)
            MyStageIndex = MyN
            'Update stage list
            Call UpdateStageListComboBox(.DesignSections(T).Staging(0).S, CBX_ApplyStage)
            Call UpdateStageListComboBox(.DesignSections(T).Staging(0).S, CBX_Stage1)
            Call UpdateStageListComboBox(.DesignSections(T).Staging(0).S, CBX_Stage2)
            Call UpdateMyFRM(.DesignSections(T), MyN, MyWallIndex)
            ' The combo lists come from the same stage list that MyN indexes, so the loaded stage
            ' is preselected.
            CBX_ApplyStage.SelectedIndex = MyStageIndex
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = .DesignSections(T).GetNumberOfStages()
            ' ShowDialog returns once OK or Cancel hides the form; GetVals is then read to decide
            ' whether to save.
            Call Me.ShowDialog()
            If GetVals Then
                Call GetForm(.DesignSections(T), MyWallIndex)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Localization failures are swallowed so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A wall index of 1 or more loads that wall's staging, the one GetForm writes; 0 or a
    ''' negative index loads the left wall.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        If Not DS.UseRightWall Then
            Call UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            'For right walls
            If MyWallIndex <= 0 Then
                Call UpdateMyFRM(DS.Staging(0).S(MyN))
            Else
                ' MyWallIndex selects a per-wall staging list; MyN must be a valid stage index in
                ' that list too.
                Call UpdateMyFRM(DS.Staging(MyWallIndex).S(MyN))
            End If
        End If
    End Sub
    Private Sub UpdateMyFRM(ByRef ST As Stage)
        ' Setting Checked raises the CheckedChanged handlers only when the value changes, so the
        ' dependent panels keep their designer state if it doesn't.
        CHK_IgnorePassive.Checked = ST.CALTRANS_Settings.MultiplyTopStrutForce
        TXT_DepthIgnore.Text = ST.CALTRANS_Settings.mTopStrut
        CHK_CreateNegativeDX.Checked = ST.CALTRANS_Settings.AssumeNegativeDisplacementAtBase
        TXT_NegativePercent.Text = ST.CALTRANS_Settings.NegPercentDX
        ' ChkApplyB is only ever raised here, never cleared, so it stays True for this form once
        ' set.
        If ST.WallBeamAnalysisType = eWallBeamAnalysisType.ModifiedKranz Then ChkApplyB = True
        CHK_UseCALTRANScantilever.Checked = ST.CALTRANS_Settings.UseCantileverDeflectionMethod
        TXT_DoPercentFix.Text = ST.CALTRANS_Settings.DoFixDepthPercent
        CHK_OptWLbyVAL.Checked = ST.CALTRANS_Settings.OptModifyWL2
        TXT_WLbyVAL.Text = ST.CALTRANS_Settings.WLbyVAL

    End Sub

    Private Sub GetForm(ByRef ST As Stage)
        ST.CALTRANS_Settings.MultiplyTopStrutForce = CHK_IgnorePassive.Checked
        ST.CALTRANS_Settings.mTopStrut = TXT_DepthIgnore.Text
        ST.CALTRANS_Settings.AssumeNegativeDisplacementAtBase = CHK_CreateNegativeDX.Checked
        ST.CALTRANS_Settings.NegPercentDX = TXT_NegativePercent.Text
        ' Only switches stages to ModifiedKranz; other analysis types on the target stages are
        ' left as they are.
        If ChkApplyB Then ST.WallBeamAnalysisType = eWallBeamAnalysisType.ModifiedKranz
        ST.CALTRANS_Settings.UseCantileverDeflectionMethod = CHK_UseCALTRANScantilever.Checked
        ST.CALTRANS_Settings.DoFixDepthPercent = TXT_DoPercentFix.Text
        ST.CALTRANS_Settings.OptModifyWL2 = CHK_OptWLbyVAL.Checked
        ST.CALTRANS_Settings.WLbyVAL = TXT_WLbyVAL.Text
    End Sub

    ''' <summary>
    ''' Writes every stage by default. The radio buttons narrow this to one stage or an inclusive
    ''' range. With Stage1 = 1 and Stage2 = 3 it writes stages 1, 2 and 3. If Stage1 is after
    ''' Stage2, nothing is written.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim MyL As Integer = 0
        Dim MyU As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked Then
            MyL = CBX_ApplyStage.SelectedIndex
            MyU = MyL
        End If
        If RB_Apply_FromStageToStage.Checked Then
            MyL = CBX_Stage1.SelectedIndex
            MyU = CBX_Stage2.SelectedIndex
        End If
        For i = MyL To MyU
            Call GetForm(ST(i))
        Next
    End Sub
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If Not DS.UseRightWall Then
            Call GetForm(DS.Staging(0).S)
        Else
            ' A negative index also reaches the loop below, so -1 writes list 0 and then lists 1
            ' to GetNumberOfWalls.
            If MyWallindex <= 0 Then
                Call GetForm(DS.Staging(0).S)

            End If
            If MyWallindex > 0 Then
                If DS.UseRightWall Then
                    Call GetForm(DS.Staging(MyWallindex).S)
                End If
            End If
            If MyWallindex < 0 And DS.GetNumberOfWalls() > 0 Then
                If DS.UseRightWall Then
                    For i = 1 To DS.GetNumberOfWalls()
                        Call GetForm(DS.Staging(i).S)
                    Next

                End If
            End If
        End If

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' GetVals is left False on Cancel, so the caller discards the edits.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_IgnorePassive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IgnorePassive.CheckedChanged
        ' Panel2 to Panel5 hold the inputs that belong to each checkbox and are usable only while
        ' it is checked.
        Panel2.Enabled = CHK_IgnorePassive.Checked
    End Sub

    Private Sub CHK_CreateNegativeDX_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CreateNegativeDX.CheckedChanged
        Panel3.Enabled = CHK_CreateNegativeDX.Checked
    End Sub

    Private Sub CHK_UseCALTRANScantilever_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCALTRANScantilever.CheckedChanged
        Panel4.Enabled = CHK_UseCALTRANScantilever.Checked
    End Sub

    Private Sub CHK_OptWLbyVAL_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_OptWLbyVAL.CheckedChanged
        Panel5.Enabled = CHK_OptWLbyVAL.Checked
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is set while the form is loaded and cleared again when it is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
