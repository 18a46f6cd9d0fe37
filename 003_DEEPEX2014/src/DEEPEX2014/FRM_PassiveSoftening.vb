' Edits the passive softening settings (a use flag and a depth) of the stages in a design section.
' The stage-driven constructor fills three stage combo boxes, loads the controls from one stage
' picked by wall index, and shows itself modally. Only when OK sets GetVals does it write the
' check box and depth back to a range of stages on one or more walls. Cancel just hides the form,
' so nothing is written. The other constructor only records the form's controls into an XML node.
Namespace DEEPEX2014
Public Class FRM_PassiveSoftening
    '------------------------------------------------------------------------------------
    'This file: FRM_PassiveSoftening.vb contains code for the Passive Softening options screen
    '------------------------------------------------------------------------------------

    Public MyStageIndex As Integer
    ''' <summary>
    ''' Set True only by BTNOk, after the depth passes IsNumeric. The constructor reads it once
    ''' ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Records this form's controls into the given XML element. No stage data is loaded on this
        ' path.
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' The stage lists in every combo box come from staging item 0 of the section that
        ' GetMyDSparent resolves.
        Dim DS As Integer = GetMyDSparent(Project3D.DesignSections, DS_index)
        MyStageIndex = MyN

        'Update the stage combo boxes
        Call UpdateStageListComboBox(Project3D.DesignSections(DS).Staging.Item(0).S, CBX_ApplyStage)
        Call UpdateStageListComboBox(Project3D.DesignSections(DS).Staging.Item(0).S, CBX_Stage1)
        Call UpdateStageListComboBox(Project3D.DesignSections(DS).Staging.Item(0).S, CBX_Stage2)

        'Update the form 
        Call UpdateMyFRM(Project3D.DesignSections(DS), MyN, MyWallIndex)

        'Set the combo boxes
        Me.CBX_ApplyStage.SelectedIndex = MyStageIndex
        Me.CBX_Stage1.SelectedIndex = 0
        Me.CBX_Stage2.SelectedIndex = Project3D.DesignSections(DS).GetNumberOfStages

        'Show the form 
        Me.ShowDialog()

        'Get the form
        If GetVals Then
            ' Runs only after OK, so a cancelled dialog leaves every stage unchanged.
            Call GetForm(Project3D.DesignSections(DS), MyWallIndex)
        End If

    End Sub

    Private Sub InitFormLocale()
        Try
            ' A localization failure is swallowed, so the form still opens with its designer text.
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chooses which staging item supplies the initial values. Without a right wall, or with a wall
    ''' index of 0 or less, item 0 is used, and index 1 uses item 1. Any larger index leaves the
    ''' controls at their designer defaults.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        'Check if walls
        If DS.UseRightWall = False Then
            'No walls
            Call UpdateMyFRM(DS.Staging.Item(0).S.Item(MyN))
        Else
            'if MyWall<0 that means apply all walls and stages
            If MyWallIndex <= 0 Then
                Call UpdateMyFRM(DS.Staging.Item(0).S.Item(MyN))
            ElseIf MyWallIndex = 1 Then
                Call UpdateMyFRM(DS.Staging.Item(1).S.Item(MyN))
            End If
        End If


    End Sub

    Private Sub UpdateMyFRM(ByRef ST As Stage)
        CHK_UsePassiveSoftening.Checked = ST.RES_UsePassiveSofteningCohesion
        TXT_DepthIgnore.Text = ST.RES_PassiveSofteningDepth

        LAB_L1.Text = Project3D.GeneralInfo.UnitL

    End Sub
    Private Sub GetForm(ByRef ST As Stage)

        ST.RES_UsePassiveSofteningCohesion = CHK_UsePassiveSoftening.Checked
        ' BTNOk only sets GetVals after IsNumeric accepts this text.
        ST.RES_PassiveSofteningDepth = CDbl(TXT_DepthIgnore.Text)

    End Sub
    ''' <summary>
    ''' By default every stage, 0 to Count-1, is written. With the single-stage option and selection
    ''' 3, only stage 3 is written. With the range option and selections 1 and 4, stages 1 through 4
    ''' are written. If the first selection is after the second, the loop writes nothing.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        'Get the applicable stages
        Dim Stage1 As Integer = 0
        Dim Stage2 As Integer = ST.Count - 1
        If Me.RB_Apply_ToStage.Checked = True Then
            'Apply to one stage
            Stage1 = Me.CBX_ApplyStage.SelectedIndex
            Stage2 = Stage1
        End If
        If Me.RB_Apply_FromStageToStage.Checked Then
            'Apply stages 
            Stage1 = Me.CBX_Stage1.SelectedIndex
            Stage2 = Me.CBX_Stage2.SelectedIndex
        End If

        'Apply to stages 
        For i = Stage1 To Stage2
            Call GetForm(ST.Item(i))
        Next

    End Sub
    ''' <summary>
    ''' A wall index of 0 or less writes staging item 0, and a positive index writes that item. A
    ''' negative index also writes items 1 to GetNumberOfWalls, so -1 with two walls writes items 0,
    ''' 1 and 2.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        'Get the form
        'Check the wall
        If DS.UseRightWall = False Then
            Call GetForm(DS.Staging.Item(0).S)
        Else
            If MyWallindex <= 0 Then
                'Get the left or left and right wall
                Call GetForm(DS.Staging.Item(0).S)
            End If
            If MyWallindex > 0 Then
                'Get the specific wall
                If DS.UseRightWall = True Then
                    Call GetForm(DS.Staging.Item(MyWallindex).S)
                End If
            End If
            If MyWallindex < 0 And DS.GetNumberOfWalls > 0 Then
                'Get all walls
                If DS.UseRightWall = True Then
                    For i = 1 To DS.GetNumberOfWalls
                        Call GetForm(DS.Staging.Item(i).S)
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
        ' Keeps the dialog open with the depth text selected until it is numeric.
        If Not IsNumeric(TXT_DepthIgnore.Text) Then
            TXT_DepthIgnore.Focus()
            TXT_DepthIgnore.SelectAll()
            Return
        End If
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    Private Sub CHK_IgnorePassive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UsePassiveSoftening.CheckedChanged
        ' The depth controls can only be edited while softening is used.
        Panel2.Enabled = CHK_UsePassiveSoftening.Checked
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared again in Form_VisibleChanged, because both OK and Cancel hide the form rather
        ' than close it.
        VoiceOffForForm = True
    End Sub
    Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
