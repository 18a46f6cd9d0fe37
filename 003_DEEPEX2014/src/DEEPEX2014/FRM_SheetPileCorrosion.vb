' Edits the sheet pile corrosion settings of a design section's stages through a modal dialog. The
' staging constructor fills the stage pickers from the first wall's stage list and loads the
' chosen stage's settings. It then shows the dialog and, if OK was pressed, writes the form back
' through three chained GetForm overloads: section to walls, walls to a range of stages, and form
' to each stage's settings object. The other constructor only hands the form's controls to
' AddControlFormToXml. GetVALS and MyN carry the dialog result and the starting stage from the
' constructor into the write-back.
Imports System.Math

Namespace DEEPEX2014
Public Class FRM_SheetPileCorrosion
    ''' <summary>
    ''' Set only by the OK button, so it stays False after Cancel or closing the window and nothing
    ''' is written back.
    ''' </summary>
    Public GetVALS As Boolean
    ''' <summary>
    ''' Index of the stage the dialog was opened for; that stage always receives the
    ''' ExamineCorrosion checkbox, whatever the examine-all setting.
    ''' </summary>
    Public MyN As Integer
    ''' <summary>
    ''' Builds the form without showing it, passing the form, document and element to
    ''' AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef nDES As Integer, ByRef iST As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        With Project3D
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, Me.CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, Me.CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, Me.CBX_Stage2)

            Me.CBX_ApplyStage.SelectedIndex = iST
            Me.CBX_Stage1.SelectedIndex = 0
            Me.CBX_Stage2.SelectedIndex = .DesignSections(nDES).GetNumberOfStages
            UpdateMyUnits(Project3D.GeneralInfo)
            ' The displayed values always come from stage iST of wall 0, even when the section
            ' also uses a right wall.
            UpdateFRM(.DesignSections(nDES).Staging(0).S(iST).SheetPileCorrosionSettings)

            MyN = iST
            ' ShowDialog blocks until a button hides the form, so GetVALS is final by the test
            ' below.
            Me.ShowDialog()
            If GetVALS Then
                ' A wall index of -1 makes the section overload write to both walls when a right
                ' wall is in use.
                GetForm(.DesignSections(nDES), -1)
            End If
        End With
    End Sub

    Private Sub InitFormLocale()
        ' Any localization failure is swallowed, so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        Me.LAB_R1.Text = MyI.UnitD & "/year"
        Me.LAB_R2.Text = MyI.UnitD & "/year"
        Me.LAB_R3.Text = MyI.UnitD & "/year"

        Me.LAB_DX1.Text = MyI.UnitD
        Me.LAB_DX2.Text = MyI.UnitD
        Me.LAB_DX3.Text = MyI.UnitD
        Me.LAB_DX4.Text = MyI.UnitD

        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
    End Sub

    Private Sub UpdateFRM(ByRef S As SheetPileCorrosion)
        Me.CHK_ExamineDesignLife.Checked = S.ExamineCorrosion
        Me.TXT_DesignLife.Text = S.DesignLife
        Me.CBX_AnalysisType.SelectedIndex = S.AnalysisType
        Me.TXT_R1.Text = S.CorrosionRateSplashZone
        Me.TXT_R2.Text = S.CorrosionRateSoil
        Me.TXT_R3.Text = S.CorrosionRateIntertidalZone
        Me.TXT_T1.Text = S.ThickLossSplashZone
        Me.TXT_T2.Text = S.ThickLossSoil
        Me.TXT_T3.Text = S.ThickLossIntertidalZone
        Me.CHK_GWT_UseAbsolute.Checked = S.DefinitionsAreAbsolute
        Me.TXT_GWT_HIGH.Text = S.MeanHighWaterEL
        Me.TXT_GWT_LOW.Text = S.MeanLowWaterEL
        Me.TXT_SPLASH_HIGH.Text = S.MeanHighWaterSplashDepth
        Me.TXT_SPLASH_LOW.Text = S.MeanLowWaterSplashDepth
        Me.TXT_MinT.Text = S.MinThickness
        Me.CHK_UseMinSectionPercent.Checked = S.UseMinSectionPercent
        Me.TXT_MinPercent.Text = S.MinSectionPercentRequired

        Me.CHK_ApplyToAllSections.Checked = S.ExamineCorrosionForAllSections

    End Sub
    ''' <summary>
    ''' Only ExamineCorrosion is guarded by the flag; every other field is overwritten from the
    ''' controls unconditionally.
    ''' </summary>
    Private Sub GetForm(ByRef S As SheetPileCorrosion, ByVal optGetExamineLife As Boolean)
        If optGetExamineLife Then S.ExamineCorrosion = Me.CHK_ExamineDesignLife.Checked
        S.DesignLife = Me.TXT_DesignLife.Text
        S.AnalysisType = Me.CBX_AnalysisType.SelectedIndex
        S.CorrosionRateSplashZone = Me.TXT_R1.Text
        S.CorrosionRateSoil = Me.TXT_R2.Text
        S.CorrosionRateIntertidalZone = Me.TXT_R3.Text
        S.ThickLossSplashZone = Me.TXT_T1.Text
        S.ThickLossSoil = Me.TXT_T2.Text
        S.ThickLossIntertidalZone = Me.TXT_T3.Text
        S.DefinitionsAreAbsolute = Me.CHK_GWT_UseAbsolute.Checked
        S.MeanHighWaterEL = Me.TXT_GWT_HIGH.Text
        S.MeanLowWaterEL = Me.TXT_GWT_LOW.Text
        S.MeanHighWaterSplashDepth = Me.TXT_SPLASH_HIGH.Text
        S.MeanLowWaterSplashDepth = Me.TXT_SPLASH_LOW.Text
        S.MinThickness = Me.TXT_MinT.Text
        S.UseMinSectionPercent = Me.CHK_UseMinSectionPercent.Checked
        S.MinSectionPercentRequired = Me.TXT_MinPercent.Text
        S.ExamineCorrosionForAllSections = Me.CHK_ApplyToAllSections.Checked
    End Sub
    ''' <summary>
    ''' Traced: without a right wall, wall 0 is written for any index; with one, -1 writes both
    ''' walls, 0 only wall 0, 1 only wall 1, and 2 or more neither.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)

        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If Not MyWallindex > 0 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex < 0 Or MyWallindex = 1 Then
                GetForm(DS.Staging(1).S)
            End If
        End If
    End Sub
    Private Sub GetForm(ByRef ST As List(Of Stage))
        ' Defaults to the whole list; the single-stage radio narrows it to one index, and the
        ' range radio uses the two pickers, e.g. Stage1=1 and Stage2=3 writes stages 1, 2 and 3,
        ' while a start above the end writes none.
        Dim iStart As Integer = 0
        Dim iEnd As Integer = ST.Count - 1
        Dim OK As Boolean
        If Me.RB_Apply_ToStage.Checked Then
            iStart = Me.CBX_ApplyStage.SelectedIndex
            iEnd = iStart
        End If
        If Me.RB_Apply_FromStageToStage.Checked Then
            iStart = Me.CBX_Stage1.SelectedIndex
            iEnd = Me.CBX_Stage2.SelectedIndex
        End If
        For k As Integer = iStart To iEnd
            ' Example: MyN=2, examine-all unchecked, range 0 to 3 gives only stage 2 the new
            ' ExamineCorrosion value; stages 0, 1 and 3 keep their own.
            OK = Me.CHK_ExamineAllStages.Checked
            If k = MyN Then OK = True
            GetForm(ST(k).SheetPileCorrosionSettings, OK)
        Next
    End Sub


    Private Sub CBX_AnalysisType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_AnalysisType.SelectedIndexChanged
        ' Indices other than 0 and 1 leave both groups' visibility as it was.
        Select Case CBX_AnalysisType.SelectedIndex
            Case 0 ' defined corrosion rates
                Me.GRB_3A.Visible = True
                Me.GRB_3B.Visible = False
            Case 1 ' defined thickness losses
                Me.GRB_3A.Visible = False
                Me.GRB_3B.Visible = True
        End Select
    End Sub

    Private Sub CHK_ExamineDesignLife_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ExamineDesignLife.CheckedChanged
        ' Disabling the panel keeps its values, and GetForm still copies them on OK.
        Me.PAN_COR.Enabled = Me.CHK_ExamineDesignLife.Checked
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        Me.CBX_ApplyStage.Enabled = Me.RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        Me.PAN_ApplyToStages.Enabled = Me.RB_Apply_FromStageToStage.Checked
    End Sub


    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Me.GetVALS = True
        ' Hiding rather than closing ends ShowDialog while leaving the controls readable for
        ' GetForm.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_UseMinPercent_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMinSectionPercent.CheckedChanged
        Me.PAN_PERCENT.Visible = Me.CHK_UseMinSectionPercent.Checked
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Raised while the form is shown; the handler below clears the flag again once the form is
        ' hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
