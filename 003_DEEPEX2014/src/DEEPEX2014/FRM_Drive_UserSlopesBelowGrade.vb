Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml
Namespace DEEPEX2014
''' <summary>
''' Form for setting driving pressures below grade with pressure and pressure slope
''' </summary>
Public Class FRM_Drive_UserSlopesBelowGrade
    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Private ChkApplyB As Boolean

    ''' <summary>
    ''' Constructor for xml document node
    ''' </summary>
    ''' <param name="xDoc">XML document</param>
    ''' <param name="node">XML element node</param>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef Node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Call AddControlFormToXml(Me, xDoc, Node)
    End Sub
    ''' <summary>
    ''' Constructor for form initialization by design section arguments
    ''' </summary>
    ''' <param name="DS_index">Index of the design section</param>
    ''' <param name="MyN">Stage index</param>
    ''' <param name="MyWallIndex">Index of current design section wall</param>
    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Dim PD As MOD_3D_Project.Project3D_Deep = MOD_3D_Project.Project3D
        Dim DS_parent As Integer = GetMyDSparent(PD.DesignSections, DS_index)
        MyStageIndex = MyN
        ' All three stage lists come from the first wall's staging, whichever wall is being
        ' edited.
        UpdateStageListComboBox(PD.DesignSections(DS_parent).Staging(0).S, Me.CBX_ApplyStage)
        UpdateStageListComboBox(PD.DesignSections(DS_parent).Staging(0).S, Me.CBX_Stage1)
        UpdateStageListComboBox(PD.DesignSections(DS_parent).Staging(0).S, Me.CBX_Stage2)
        UpdateMyFRM(PD.DesignSections(DS_parent), MyN, MyWallIndex)
        Me.LAB_S1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        ' The slopes are force per length cubed, so with UnitF "kN" and UnitL "m" this shows
        ' "kN/m3".
        Me.LAB_WLF1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & "3"
        Me.LAB_WLF2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & "3"
        Me.CBX_ApplyStage.SelectedIndex = MyStageIndex
        Me.CBX_Stage1.SelectedIndex = 0
        Me.CBX_Stage2.SelectedIndex = PD.DesignSections(DS_parent).GetNumberOfStages()
        ' ShowDialog blocks until OK or Cancel hides the form. Stages are written only when OK set
        ' GetVals, so Cancel or closing the window leaves every stage unchanged.
        Me.ShowDialog()
        If (Me.GetVals = True) Then
            GetForm(PD.DesignSections(DS_parent), MyWallIndex)
        End If
    End Sub
    ''' <summary>
    ''' Load locale specific texts
    ''' </summary>
    Private Sub InitFormLocale()
        ' A localization failure is ignored so the form still opens with its designer texts.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the form from the stage of the selected wall
    ''' </summary>
    ''' <param name="DS">Design section</param>
    ''' <param name="MyN">Stage index</param>
    ''' <param name="MyWallIndex">Wall index</param>
    Private Sub UpdateMyFRM(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        If DS.UseRightWall = False Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            ' A positive wall index reads that wall's staging. Zero and negative indexes
            ' show the first wall's values.
            If (MyWallIndex <= 0) Then
                UpdateMyFRM(DS.Staging(0).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(MyWallIndex).S(MyN))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the form from a stage
    ''' </summary>
    ''' <param name="ST">Stage</param>
    Private Sub UpdateMyFRM(ByRef ST As MOD_StageClass.Stage)
        Me.TXT_Po.Text = ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart
        Me.TXT_m1.Text = ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope
        Me.TXT_m2.Text = ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT
        Me.TXT_mH.Text = ST.Drive_ActiveSlopeSettingsBelowGrade.mH
        Me.CHK_UseH.Checked = ST.Drive_ActiveSlopeSettingsBelowGrade.UseH

        ' The method check box is shown and ticked only for a stage already on
        ' Al_Che5p15_UserSlope. This flag decides whether GetForm may touch the drive type.
        If ST.DriveType_PressuresBelowGrade = EnumDriveTypeBelowGrade.Al_Che5p15_UserSlope Then
            Me.CHK_ApplyMethod.Visible = True
            Me.CHK_ApplyMethod.Checked = True
            ChkApplyB = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the form values into a stage
    ''' </summary>
    ''' <param name="ST">Stage</param>
    Private Sub GetForm(ByRef ST As MOD_StageClass.Stage)
        ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart = Me.TXT_Po.Text
        ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope = Me.TXT_m1.Text
        ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT = Me.TXT_m2.Text
        ST.Drive_ActiveSlopeSettingsBelowGrade.mH = Me.TXT_mH.Text
        ' Pao and m are both saved whichever panel is visible. UseH records which one applies.
        ST.Drive_ActiveSlopeSettingsBelowGrade.UseH = Me.CHK_UseH.Checked
        ' The drive type is changed only when the displayed stage already used the user slope
        ' method. Unchecking then switches every target stage to NoDriveBelowGrade. Otherwise the
        ' drive type of all target stages is left as it was.
        If ChkApplyB Then
            If Me.CHK_ApplyMethod.Checked = True Then
                ST.DriveType_PressuresBelowGrade = EnumDriveTypeBelowGrade.Al_Che5p15_UserSlope
            Else
                ST.DriveType_PressuresBelowGrade = EnumDriveTypeBelowGrade.NoDriveBelowGrade
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the form values into the selected stages
    ''' </summary>
    ''' <param name="ST">List of stages</param>
    Private Sub GetForm(ByRef ST As List(Of MOD_StageClass.Stage))

        ' Defaults to every stage, 0 through Count-1. An empty list gives B = -1, and the loop
        ' writes nothing.
        Dim A As Integer = 0
        Dim B As Integer = ST.Count - 1
        If Me.RB_Apply_ToStage.Checked = True Then
            A = Me.CBX_ApplyStage.SelectedIndex
            B = A
        End If
        If Me.RB_Apply_FromStageToStage.Checked = True Then
            A = Me.CBX_Stage1.SelectedIndex
            B = Me.CBX_Stage2.SelectedIndex
        End If
        ' If the "to" stage comes before the "from" stage, the loop runs zero times and no stage
        ' is written.
        For I As Integer = A To B
            GetForm(ST(I))
        Next
    End Sub
    ''' <summary>
    ''' Stores the form values into the stages of the selected walls
    ''' </summary>
    ''' <param name="DS">Design section</param>
    ''' <param name="MyWallindex">Wall index</param>
    Private Sub GetForm(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyWallindex As Integer)
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            ' Any index of 0 or below writes the first wall. A negative index also writes walls 1
            ' through GetNumberOfWalls, so -1 updates every wall.
            If MyWallindex <= 0 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex > 0 Then
                If DS.UseRightWall = True Then
                    ' A positive index writes only that wall's staging, the same one the form was
                    ' filled from.
                    GetForm(DS.Staging(MyWallindex).S)
                End If
            End If
            If MyWallindex < 0 And DS.GetNumberOfWalls > 0 Then
                If DS.UseRightWall = True Then
                    For WI As Integer = 1 To DS.GetNumberOfWalls
                        GetForm(DS.Staging(WI).S)
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        Me.CBX_ApplyStage.Enabled = Me.RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        Me.PAN_ApplyToStages.Enabled = Me.RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_UseH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseH.CheckedChanged
        ' Only one of the Pao and factor m inputs is visible at a time.
        If Me.CHK_UseH.Checked = True Then
            Me.Panel_m.Visible = True
            Me.Panel_Pao.Visible = False
        Else
            Me.Panel_m.Visible = False
            Me.Panel_Pao.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Turns OFF the voice recognizing when the form appears
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    ''' <summary>
    ''' Turns ON the voice recognizing when the form disappears
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Hide from OK or Cancel also raises this event, so voice recognition resumes on either
        ' button.
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
