' Edits two settings kept on each stage: whether passive resistance is ignored over the embedment
' depth, and the depth to ignore. The index-based constructor fills three stage pickers, loads the
' values from one stage of one wall, shows the form modally, and writes the values back only if OK
' was pressed. Radio buttons set which stages receive the values: one stage, a from-to range, or
' all stages. The other constructor only records the form's controls into an XML node.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Stages
Namespace DEEPEX2014
Public Class FRM_IngorePassiveOptions
    ''' <summary>
    ''' Set only by OK and read once ShowDialog returns, so Cancel or closing the form leaves the
    ''' stages untouched.
    ''' </summary>
    Public GetVals As Boolean
    Public MyStageIndex As Integer

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        InitializeComponent()
        InitFormLocale()
        With Project3D
            ' Every stage list and value used here comes from the parent section that
            ' GetMyDSparent finds for DS_index, not from DS_index itself.
            Dim nDSparent = GetMyDSparent(.DesignSections, DS_index)
            MyStageIndex = MyN

            UpdateStageListComboBox(.DesignSections(nDSparent).Staging(0).S, Me.CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(nDSparent).Staging(0).S, Me.CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(nDSparent).Staging(0).S, Me.CBX_Stage2)

            UpdateMyFRM(.DesignSections(nDSparent), MyN, MyWallIndex)
            ' Preselects the stage the form was opened for, so the single-stage option defaults to
            ' it.
            Me.CBX_ApplyStage.SelectedIndex = MyStageIndex
            Me.CBX_Stage1.SelectedIndex = 0
            Me.CBX_Stage2.SelectedIndex = .DesignSections(nDSparent).GetNumberOfStages()
            Me.ShowDialog()
            If GetVals = True Then
                GetForm(.DesignSections(nDSparent), MyWallIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Localization errors are swallowed so the dialog still opens with its default texts.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads from Staging(0) unless a right wall is used and MyWallIndex is positive, in which case
    ''' that wall's stage list is read.
    ''' </summary>
    Private Sub UpdateMyFRM(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyWallIndex As Integer)
        If DS.UseRightWall = False Then
            UpdateMyFRM(DS.Staging(0).S(MyN))
        Else
            If MyWallIndex <= 0 Then
                UpdateMyFRM(DS.Staging(0).S(MyN))
            Else
                UpdateMyFRM(DS.Staging(MyWallIndex).S(MyN))
            End If
        End If
    End Sub

    Private Sub UpdateMyFRM(ByRef ST As Stage)
        CHK_IgnorePassive.Checked = ST.Resist_IgnorePassiveForEmbedmentDepth
        TXT_DepthIgnore.Text = ST.Resist_IgnorePasssiveDepth
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
    End Sub

    Private Sub GetForm(ByRef ST As Stage)
        ST.Resist_IgnorePassiveForEmbedmentDepth = CHK_IgnorePassive.Checked
        ST.Resist_IgnorePasssiveDepth = TXT_DepthIgnore.Text
    End Sub

    ''' <summary>
    ''' Starts with the whole list, e.g. 5 stages gives 0 to 4; the single-stage option narrows it
    ''' to one index, e.g. 3 to 3, and the from-to option uses both picker indices inclusively.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))
        Dim i1 As Integer = 0
        Dim i2 As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked = True Then
            i1 = CBX_ApplyStage.SelectedIndex
            i2 = i1
        End If
        If RB_Apply_FromStageToStage.Checked = True Then
            i1 = CBX_Stage1.SelectedIndex
            i2 = CBX_Stage2.SelectedIndex
        End If

        For i = i1 To i2
            GetForm(ST(i))
        Next
    End Sub

    ''' <summary>
    ''' With a right wall, a negative MyWallindex writes wall 0 and then walls 1 to
    ''' GetNumberOfWalls, e.g. -1 with 2 walls writes Staging 0, 1 and 2, while a positive index
    ''' writes only that wall.
    ''' </summary>
    Private Sub GetForm(ByRef DS As DesignSection, ByRef MyWallindex As Integer)
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)
        Else
            If MyWallindex <= 0 Then
                GetForm(DS.Staging(0).S)
            End If
            If MyWallindex > 0 Then
                If DS.UseRightWall = True Then GetForm(DS.Staging(MyWallindex).S) 'Put in other wall geometries
            End If
            If (MyWallindex < 0 And DS.GetNumberOfWalls > 0) Then
                If DS.UseRightWall = True Then 'Put in other wall geometries
                    For i = 1 To DS.GetNumberOfWalls
                        GetForm(DS.Staging(i).S)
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
        GetVals = True
        ' Hiding a form shown with ShowDialog ends the modal call, so the constructor resumes and
        ' checks GetVals.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_IgnorePassive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IgnorePassive.CheckedChanged
        Panel2.Enabled = Me.CHK_IgnorePassive.Checked
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm stays True while the form is loaded and is set back to False when it is
        ' hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
