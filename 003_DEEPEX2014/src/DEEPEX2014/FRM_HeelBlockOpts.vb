' Modal dialog that edits the heel-block factor of safety (FS_RES_HeelBlocks) on the stages of a
' design section. The index-based constructor finds the parent design section, fills three stage
' combo boxes, loads the value from one stage and shows the dialog modally. After the dialog
' closes, the value is written back only if OK was pressed, to one stage, a chosen range or all
' stages, on one wall or on several. The XML constructor only builds and localizes the form and
' adds its controls to the given document; it never shows the dialog.
Namespace DEEPEX2014
Public Class FRM_HeelBlockOpts

    Public MyStageIndex As Integer
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'apply locale
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef DS_index As Integer, ByRef MyN As Integer, ByRef MyWallIndex As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'apply locale
        InitFormLocale()
        Dim MyDSparent As Integer = GetMyDSparent(Project3D.DesignSections, DS_index)
        MyStageIndex = MyN
        UpdateStageListComboBox(Project3D.DesignSections(MyDSparent).Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(Project3D.DesignSections(MyDSparent).Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(Project3D.DesignSections(MyDSparent).Staging(0).S, CBX_Stage2)


        UpdateMyFRM(Project3D.DesignSections(MyDSparent), MyN, MyWallIndex)
        CBX_ApplyStage.SelectedIndex = MyStageIndex
        CBX_Stage1.SelectedIndex = 0
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(MyDSparent).GetNumberOfStages()

        ShowDialog()

        ' GetVals is set only by the OK button, so Cancel or closing the window writes nothing.
        If GetVals Then
            GetForm(Project3D.DesignSections(MyDSparent), MyWallIndex)
        End If
    End Sub
    Private Sub InitFormLocale()

        Try
            ' Any localization failure is swallowed, so the form keeps its designer text.
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A negative wall index reads from Staging(0), even though GetForm writes such an index to
    ''' every wall.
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
        TXT_FS_HEEL.Text = ST.FS_RES_HeelBlocks
    End Sub
    Private Sub GetForm(ByRef ST As Stage)
        ' CDbl converts the text using the current culture's number format.
        ST.FS_RES_HeelBlocks = CDbl(TXT_FS_HEEL.Text)
    End Sub
    ''' <summary>
    ''' By default every stage from 0 to Count-1 is updated; the radio buttons narrow this. For
    ''' example, Stage1 at index 2 and Stage2 at index 4 update stages 2, 3 and 4. If Stage1 is
    ''' after Stage2, the loop runs zero times.
    ''' </summary>
    Private Sub GetForm(ByRef ST As List(Of Stage))

        Dim i0 As Integer = 0
        Dim i1 As Integer = ST.Count - 1

        If RB_Apply_ToStage.Checked Then
            i0 = CBX_ApplyStage.SelectedIndex
            i1 = i0
        End If

        If RB_Apply_FromStageToStage.Checked Then
            i0 = CBX_Stage1.SelectedIndex
            i1 = CBX_Stage2.SelectedIndex
        End If

        For i = i0 To i1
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
                If DS.UseRightWall Then GetForm(DS.Staging(MyWallindex).S)
            End If
            ' With a negative index and two walls, Staging(0) is written above, then Staging(1)
            ' and Staging(2) here.
            If MyWallindex < 0 And DS.GetNumberOfWalls() > 0 Then
                If DS.UseRightWall Then
                    For i = 1 To DS.GetNumberOfWalls()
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
        ' Hide, rather than Close, ends ShowDialog so the constructor can still read the form's
        ' controls.
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VoiceOffForForm is set while the form is loaded and reset once it is hidden.
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
