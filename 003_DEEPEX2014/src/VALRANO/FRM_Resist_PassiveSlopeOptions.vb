' Edits a stage's passive slope resistance settings in a modal dialog: depth to start, starting
' pressure, and the slopes above and below the water table. Each constructor fills the text boxes
' from one stage, calls ShowDialog, and writes the boxes back only if OK set GetVals. The
' design-section constructor resolves the wall's staging list and writes to the stage range picked
' by the radio buttons. The single-stage constructor hides the range group and writes to that
' stage alone.
Namespace DEEPEX2014
Public Class FRM_Resist_PassiveSlopeOptions
    Public GetVals As Boolean
    Public MyStageIndex As Integer

    ''' <summary>
    ''' Builds and localizes the form without showing it, then passes it with the XML document and
    ''' node to AddControlFormToXml.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        InitializeComponent()
        InitFormLocale()

        With Project3D
            ' Reads and writes go to the parent design section's staging, not to the section at
            ' DS_index.
            Dim indexParent As Integer = GetMyDSparent(.DesignSections, DS_index)
            MyStageIndex = MyN
            ' All three stage lists are filled from wall 0's stages, so a combo index is used
            ' directly as a stage index on every wall.
            UpdateStageListComboBox(.DesignSections(indexParent).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(indexParent).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(indexParent).Staging(0).S, CBX_Stage2)
            UpdateMyFRM(.DesignSections(indexParent), MyN, MyWallIndex)

            LAB_L1.Text = Project3D.GeneralInfo.UnitL
            LAB_S1.Text = Project3D.GeneralInfo.UnitS
            LAB_WLF1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
            LAB_WLF2.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"


            CBX_ApplyStage.SelectedIndex = MyStageIndex
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = .DesignSections(indexParent).GetNumberOfStages()
            ' ShowDialog blocks until OK or Cancel hides the form; Cancel leaves GetVals False, so
            ' nothing is written.
            Me.ShowDialog()
            If (GetVals) Then
                GetForm(.DesignSections(indexParent), MyWallIndex)
            End If
        End With

    End Sub

    Friend Sub New(ByRef ST As Stage)
        InitializeComponent()
        InitFormLocale()
        UpdateMyFRM(ST)
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        LAB_WLF1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
        LAB_WLF2.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
        ' The range options are hidden because this path writes only to the given stage.
        GroupBox1.Visible = False
        Me.ShowDialog()
        If (GetVals) Then
            GetForm(ST)
        End If
    End Sub

    ''' <summary>
    ''' Localization failures are swallowed so the dialog still opens.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' Staging(0) is used unless the right wall is on and MyWallIndex is positive; for example,
        ' right wall with index 2 loads Staging(2).S(MyN).
        If (DS.UseRightWall = False) Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            If (MyWallIndex <= 0) Then
                UpdateMyFRM(DS.Staging(0).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(MyWallIndex).S(MyN))
            End If
        End If
    End Sub
    Private Sub UpdateMyFRM(ByRef ST As Stage)
        TXT_DepthIgnore.Text = ST.RES_PassiveSlopeSettings.DepthToStart
        TXT_Po.Text = ST.RES_PassiveSlopeSettings.PressureStart
        TXT_m1.Text = ST.RES_PassiveSlopeSettings.PassiveSlope
        TXT_m2.Text = ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT
        ' Only a stage already using method 5 shows the checkbox and sets ChkApplyB, which later
        ' lets GetForm change the method.
        If ST.Resist_PressureMethod = 5 Then
            CHK_ApplyMethod.Visible = True
            ChkApplyB = True
            CHK_ApplyMethod.Checked = True
        End If

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
    End Sub
    Private Sub GetForm(ByRef ST As Stage)

        ST.RES_PassiveSlopeSettings.DepthToStart = TXT_DepthIgnore.Text
        ST.RES_PassiveSlopeSettings.PressureStart = TXT_Po.Text
        ST.RES_PassiveSlopeSettings.PassiveSlope = TXT_m1.Text
        ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = TXT_m2.Text
        ' Unchecking switches the stage to method 1; if the checkbox was never shown, the method
        ' is left alone.
        If ChkApplyB Then
            If (CHK_ApplyMethod.Checked) Then
                ST.Resist_PressureMethod = 5
            Else
                ST.Resist_PressureMethod = 1
            End If
        End If

    End Sub

    Private Sub GetForm(ByRef ST As List(Of Stage))

        ' All stages are written by default. For example, Stage1 = 2 and Stage2 = 4 writes stages
        ' 2, 3 and 4; a start after the end writes none.
        Dim I1 As Integer = 0
        Dim I2 As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked = True Then
            I1 = CBX_ApplyStage.SelectedIndex
            I2 = I1
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            I1 = CBX_Stage1.SelectedIndex
            I2 = CBX_Stage2.SelectedIndex
        End If


        For u As Integer = I1 To I2
            GetForm(ST(u))
        Next
    End Sub
    ''' <summary>
    ''' With the right wall on and a negative index, Staging(0) and then walls 1 to NW are written;
    ''' NW = 2 updates Staging(0), (1) and (2).
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If (DS.UseRightWall = False) Then
            GetForm(DS.Staging(0).S)
        Else
            If (MyWallindex <= 0) Then
                GetForm(DS.Staging(0).S)
            End If
            If (MyWallindex > 0) Then
                If (DS.UseRightWall) Then
                    GetForm(DS.Staging(MyWallindex).S)
                End If
            End If
            If (MyWallindex < 0 And DS.GetNumberOfWalls() > 0) Then
                If (DS.UseRightWall) Then
                    Dim NW As Integer = DS.GetNumberOfWalls()
                    For uw As Integer = 1 To NW
                        GetForm(DS.Staging(uw).S)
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
        ' GetVals is the only signal the constructors check after ShowDialog returns.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' VoiceOffForForm stays True while the dialog is shown and is cleared once it is hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If (Me.Visible = False) Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' Set only in UpdateMyFRM, so it reflects the stage shown, not each stage later written.
    ''' </summary>
    Dim ChkApplyB As Boolean

End Class
End Namespace
