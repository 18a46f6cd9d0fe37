' A modal dialog edits the minimum driving pressure options of a design section's stages. The
' three-argument constructor fills the stage lists and loads one stage's options into the
' controls. It then shows itself modally and, once OK has set GetVals, writes the controls back
' into one stage, a stage range or every stage. The XML constructor only localises the form and
' passes it to AddControlFormToXml. OK and Cancel hide rather than close the form, so its control
' values stay readable after ShowDialog returns.
Imports Elegant.Ui

Namespace DEEPEX2014
Public Class FRM_MinPressureOptions
    ''' <summary>
    ''' Set True only by OK after its numeric check. The constructor reads it after ShowDialog to
    ''' decide whether to write anything back.
    ''' </summary>
    Public GetVals As Boolean
    Public nParent As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' When nWall is zero or less, loading and saving use Stages. When it is positive, loading
    ''' reads StagesR while saving writes Staging(nWall).S.
    ''' </summary>
    Public Sub New(ByRef nDES As Integer, ByRef MyStageIndex As Integer, ByRef nWall As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.


        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(nDES).Staging(0).S, CBX_Stage2)

        InitFormLocale(Me)

        CBX_ApplyStage.SelectedIndex = MyStageIndex
        CBX_Stage1.SelectedIndex = 0
        ' The end stage defaults to the value GetNumberOfStages returns, which is the same upper
        ' bound the apply-to-all loop uses.
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(nDES).GetNumberOfStages()
        UpdateFRM(nDES, MyStageIndex, nWall)
        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        RB_ApplyToAll.Checked = True
        ' This blocks until OK or Cancel hides the form, so everything below runs only after the
        ' user has finished.
        Me.ShowDialog()

        If GetVals Then

            Dim i0 As Integer
            Dim j0 As Integer

            i0 = CBX_ApplyStage.SelectedIndex
            If RB_Apply_ToStage.Checked Then GetFRM(nDES, i0, nWall)

            If RB_Apply_FromStageToStage.Checked Then
                i0 = CBX_Stage1.SelectedIndex
                j0 = CBX_Stage2.SelectedIndex
                ' The range includes both ends, so stages 2 to 4 write stages 2, 3 and 4. If the
                ' start stage is after the end stage, the loop writes nothing.
                For s = i0 To j0
                    GetFRM(nDES, s, nWall)
                Next
            End If
            If RB_ApplyToAll.Checked Then
                j0 = Project3D.DesignSections(nDES).GetNumberOfStages()
                For s = 0 To j0
                    GetFRM(nDES, s, nWall)
                Next
            End If

        End If


    End Sub
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' This check is what lets GetFRM call CDbl on these three boxes without an exception.
        If Not (IsNumeric(TXT_AlphaZ.Text) AndAlso IsNumeric(TXT_minKa.Text) AndAlso IsNumeric(TXT_MinSh.Text)) Then
            MsgBox("Please enter a numeric value.")
            Return
        End If
        GetVals = True
        ' Hiding instead of closing keeps the control values available to the constructor code
        ' that runs after ShowDialog.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        ' GetVals stays False here, so the constructor writes nothing back.
        Me.Hide()
    End Sub
    Private Sub UpdateFRM(ByRef nDES As Integer, ByRef MyStageIndex As Integer, ByRef nWall As Integer)

        Select Case nWall
            Case <= 0
                UpdateFRM(Project3D.DesignSections(nDES).Stages(MyStageIndex).MinPressureOpts)
            Case Else
                UpdateFRM(Project3D.DesignSections(nDES).StagesR(MyStageIndex).MinPressureOpts)
        End Select

    End Sub
    Private Sub UpdateFRM(ByRef m As MinDrivingPressures)

        ' Setting the index raises CBX_TYPE_SelectedIndexChanged, which shows or hides the panels
        ' to match the stored type.
        CBX_TYPE.SelectedIndex = m.Type
        TXT_AlphaZ.Text = m.alphaZ
        TXT_minKa.Text = m.minKa
        TXT_MinSh.Text = m.minSh
        CHK_DoNotApplyToRock.Checked = m.OptDoNotApplyToRock
        CHK_ApplyToApparentPressures.Checked = m.OptApplyToApparentDiagrams
        CHK_ApplyToActive.Checked = m.OptApplyToActivePressures

    End Sub
    Private Sub GetFRM(ByRef nDES As Integer, ByRef MyStageIndex As Integer, ByRef nWall As Integer)

        Select Case nWall
            Case <= 0
                GetFRM(Project3D.DesignSections(nDES).Stages(MyStageIndex).MinPressureOpts)
            Case Else
                GetFRM(Project3D.DesignSections(nDES).Staging(nWall).S(MyStageIndex).MinPressureOpts)
        End Select
        ' Only a negative nWall triggers this, not zero. When the section uses a right wall, the
        ' same values are also copied into Staging(1) up to the wall count for this stage. And
        ' evaluates both operands.
        If nWall < 0 And Project3D.DesignSections(nDES).UseRightWall Then
            For i = 1 To Project3D.DesignSections(nDES).GetNumberOfWalls()
                GetFRM(Project3D.DesignSections(nDES).Staging(i).S(MyStageIndex).MinPressureOpts)
            Next
        End If

    End Sub
    Private Sub GetFRM(ByRef m As MinDrivingPressures)

        m.Type = CBX_TYPE.SelectedIndex
        ' OK is accepted only when the three boxes hold numeric text, so CDbl does not throw
        ' here.
        m.alphaZ = CDbl(TXT_AlphaZ.Text)
        m.minKa = CDbl(TXT_minKa.Text)
        m.minSh = CDbl(TXT_MinSh.Text)
        m.OptDoNotApplyToRock = CHK_DoNotApplyToRock.Checked
        m.OptApplyToApparentDiagrams = CHK_ApplyToApparentPressures.Checked
        m.OptApplyToActivePressures = CHK_ApplyToActive.Checked
    End Sub
    Private Sub CBX_TYPE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        ' Type 1 shows only PAN_1 and type 2 shows only PAN_2. Every other listed type hides both
        ' panels.
        Select Case CBX_TYPE.SelectedIndex
            Case 0
                PAN_1.Visible = False
                PAN_2.Visible = False
            Case 1
                PAN_1.Visible = True
                PAN_2.Visible = False
            Case 2
                PAN_1.Visible = False
                PAN_2.Visible = True

            Case 3 ' Apply minimum pressures CIRIA (5z in kPa)
                PAN_1.Visible = False
                PAN_2.Visible = False
            Case 4 ' WMATA 25H (psf) applicable to WMATA apparent pressures only
                PAN_1.Visible = False
                PAN_2.Visible = False
            Case 5 ' WMATA 29H (psf) applicable to WMATA apparent pressures only
                PAN_1.Visible = False
                PAN_2.Visible = False
            Case 6
                PAN_1.Visible = False
                PAN_2.Visible = False
            Case 7 ' Chicago CTA 2017, Adjacent Construction Manual (30psf above water)
                PAN_1.Visible = False
                PAN_2.Visible = False
        End Select

        ' PAN_3 is hidden for types 0, 4, 5 and 7 and shown for all other indices, including 1, 2,
        ' 3 and 6.
        If CBX_TYPE.SelectedIndex = 0 Then
            PAN_3.Visible = False
        ElseIf CBX_TYPE.SelectedIndex = 4 Then
            PAN_3.Visible = False
        ElseIf CBX_TYPE.SelectedIndex = 5 Then
            PAN_3.Visible = False
        ElseIf CBX_TYPE.SelectedIndex = 7 Then
            PAN_3.Visible = False
        Else
            PAN_3.Visible = True
        End If

    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        ' The single-stage selector is usable only while its option is chosen.
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        ' The from/to stage selectors are usable only while the range option is chosen.
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub CHK_ApplyToApparentPressures_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ApplyToApparentPressures.CheckedChanged

    End Sub
End Class
End Namespace
