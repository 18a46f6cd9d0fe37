' Dialog for editing a stage's passive interaction settings, which are a use flag and an
' interaction factor. The stage-based constructor finds the parent design section, fills the three
' stage pickers from wall 0's stage list, loads the controls from one stage, and shows the form
' modally. OK only sets GetVals and hides the form, so control goes back to the constructor. The
' constructor then copies the controls into the stage range chosen by the radio buttons, on wall 0
' and, when right walls are used, on each numbered wall.
Namespace DEEPEX2014
Public Class FRM_PassiveInteraction
    Public GetVals As Boolean
    Public MyStageIndex As Integer
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        MyBase.New

        ' This call is required by the designer.


        InitializeComponent()
        InitFormLocale()
        With Project3D

            ' Settings are read from and written to the parent section found for DS_index, not to
            ' DS_index itself.
            Dim par_index As Integer = MOD_DesignSections.GetMyDSparent(.DesignSections, DS_index)
            MyStageIndex = MyN
            UpdateStageListComboBox(.DesignSections(par_index).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(par_index).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(par_index).Staging(0).S, CBX_Stage2)

            UpdateMyFRM(.DesignSections(par_index), MyN, MyWallIndex)
            CBX_ApplyStage.SelectedIndex = MyStageIndex
            CBX_Stage1.SelectedIndex = 0
            CBX_Stage2.SelectedIndex = .DesignSections(par_index).GetNumberOfStages
            Me.ShowDialog()
            If GetVals = True Then
                ' Wall index -1 makes GetForm write wall 0 and then walls 1 through
                ' GetNumberOfWalls, whichever wall was loaded.
                GetForm(.DesignSections(par_index), -1)
            End If
        End With
    End Sub

    Private Sub InitFormLocale()

        ' Localization errors are swallowed so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        If DS.UseRightWall = False Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            ' A positive wall index loads that wall's staging. OK still writes to every wall.
            If MyWallIndex <= 0 Then
                UpdateMyFRM(DS.Staging(0).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(MyWallIndex).S(MyN))
            End If
        End If
    End Sub
    Private Sub UpdateMyFRM(ByRef ST As Stage)

        CHK_UsePassiveInteraction.Checked = ST.UsePassiveInteractionFactor
        TXT_InteractFactor.Text = ST.DeadManInteractionFactor

    End Sub
    Private Sub GetForm(ByRef ST As Stage)

        ST.UsePassiveInteractionFactor = CHK_UsePassiveInteraction.Checked
        ST.DeadManInteractionFactor = TXT_InteractFactor.Text
    End Sub
    Private Sub GetForm(ByRef ST As List(Of Stage))
        ' The default range is the whole list, used when neither range option is checked. For 5
        ' stages that is 0 to 4. From 1 to 3 writes stages 1, 2 and 3. If the first pick comes
        ' after the second, the loop runs zero times.
        Dim sta As Integer = 0
        Dim emd As Integer = ST.Count - 1
        If RB_Apply_ToStage.Checked = True Then
            sta = CBX_ApplyStage.SelectedIndex
            emd = sta
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            sta = CBX_Stage1.SelectedIndex
            emd = CBX_Stage2.SelectedIndex
        End If

        For i As Integer = sta To emd
            GetForm(ST(i))
        Next
    End Sub
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)

        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex > 0 Then
                If DS.UseRightWall = True Then
                    GetForm(DS.Staging(MyWallindex).S)
                End If
            End If

            ' Only a negative index reaches this loop, so a positive index writes just that wall
            ' and zero writes just wall 0.
            If MyWallindex < 0 And DS.GetNumberOfWalls > 0 Then
                If DS.UseRightWall = True Then
                    For j As Integer = 1 To DS.GetNumberOfWalls

                        GetForm(DS.Staging(j).S)
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding rather than closing lets ShowDialog return to the constructor, which then reads
        ' the still-live controls. Cancel leaves GetVals False, so nothing is written.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Clears the flag set on load once OK or Cancel hides the dialog.
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

    Private Sub CHK_UsePassiveInteraction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UsePassiveInteraction.CheckedChanged
        ' This also runs when UpdateMyFRM changes the checkbox, so the factor panel follows the
        ' loaded stage.
        Panel2.Visible = CHK_UsePassiveInteraction.Checked
        Panel2.Enabled = CHK_UsePassiveInteraction.Checked
    End Sub
End Class
End Namespace
