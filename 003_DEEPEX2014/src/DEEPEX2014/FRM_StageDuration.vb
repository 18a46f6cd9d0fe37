' Edits stage durations, in days, for one design section through a modal dialog. The constructor
' that takes stage and section indices fills three stage combo boxes and a per-stage table from
' wall 0, shows the dialog, and writes values back only when OK has set GetVals. Values come
' either from the table, copied into every wall's stage list, or from one day count applied to one
' stage, a range of stages or all stages, with each end date recomputed. The other constructor
' only localizes the form and records its controls in an XML document.
Imports DEEPEX2014
Imports System.Collections.Generic
Imports System.DateTime
Namespace DEEPEX2014
Public Class FRM_StageDuration
    ''' <summary>
    ''' Set only by BTNOk after validation; the constructor reads it once ShowDialog returns, so
    ''' Cancel or closing the form leaves the section unchanged.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        MOD_Localization.InitFormLocale(Me)
        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef MyN As Integer, ByRef nDES As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.

        With Project3D

            ' Add Stages
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_ApplyStage)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage1)
            UpdateStageListComboBox(.DesignSections(nDES).Staging(0).S, CBX_Stage2)
            CBX_ApplyStage.SelectedIndex = MyN
            CBX_Stage1.SelectedIndex = 0
            ' The loops below treat GetNumberOfStages as the last stage index, so the range end
            ' defaults to the last stage.
            CBX_Stage2.SelectedIndex = .DesignSections(nDES).GetNumberOfStages

            ' Update form 
            UpdateFRM(.DesignSections(nDES), MyN)

            ' Show dialog
            Me.ShowDialog()

            ' Get Values
            If GetVals Then
                If CHK_UseTable.Checked Then
                    GetFromTable(.DesignSections(nDES))
                Else
                    GetForm(.DesignSections(nDES))
                End If
            End If
        End With
    End Sub

    Private Sub CHK_UseTable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_UseTable.CheckedChanged
        ' Table mode and single-value mode exclude each other, so each control group is enabled
        ' only in its own mode.
        GroupBox2.Enabled = Not CHK_UseTable.Checked
        Panel3.Enabled = GroupBox2.Enabled
        DGV.Visible = CHK_UseTable.Checked
        DGV.Enabled = CHK_UseTable.Checked
    End Sub

    Private Sub UpdateFRM(ByRef DS As DesignSection, ByRef iST As Integer)
        TXT_Days.Text = DS.Staging(0).S(iST).Stage_Duration

        ' The bound is inclusive; row T mirrors stage T of wall 0, and GetFromTable reads back by
        ' the same index.
        For T = 0 To DS.GetNumberOfStages
            DGV.Rows.Add()
            DGV.Item(0, T).Value = DS.Staging(0).S(T).Stage_Duration
            DGV.Rows(T).HeaderCell.Value = DS.Staging(0).S(T).Name
        Next T
    End Sub

    Private Sub GetFromTable(ByRef DS As DesignSection)
        ' Each wall gets the same table values; end dates are not recomputed on this path.
        For n = 0 To DS.GetNumberOfWalls

            For T = 0 To DS.GetNumberOfStages
                DS.Staging(n).S(T).Stage_Duration = DGV.Item(0, T).Value
            Next T
        Next n
    End Sub

    Private Sub GetForm(ByRef ST As Stage)

        ST.Stage_Duration = TXT_Days.Text

        ' OLE Automation dates count days, so a start of 45000 plus a duration of 10 gives an end
        ' of 45010, ten days later; a fractional duration adds part of a day.
        ST.Stage_EndDate = FromOADate(ST.Stage_StartDate.ToOADate + ST.Stage_Duration)

    End Sub

    Private Sub GetForm(ByRef DS As DesignSection)
        ' Without a right wall only staging 0 is updated.
        If DS.UseRightWall = False Then
            GetForm(DS.Staging(0).S)

        Else
            For n = 0 To DS.GetNumberOfWalls
                GetForm(DS.Staging(n).S)

            Next n
        End If
    End Sub

    Private Sub GetForm(ByRef ST As List(Of Stage))

        Dim ST1 As Integer = 0
        ' All stages are the default when neither apply-mode radio button is checked.
        Dim ST2 As Integer = ST.Count - 1


        If RB_Apply_ToStage.Checked Then ' To Specific stage
            ST1 = CBX_ApplyStage.SelectedIndex
            ST2 = ST1
        End If
        If RB_Apply_FromStageToStage.Checked Then ' From-to
            ST1 = CBX_Stage1.SelectedIndex
            ST2 = CBX_Stage2.SelectedIndex
        End If

        ' If Stage1 comes after Stage2, the loop runs zero times.
        For T = ST1 To ST2
            GetForm(ST(T))
        Next T
    End Sub

    Private Sub InitFormLocale()
        ' Localization errors are swallowed so the dialog still opens.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub
    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked
    End Sub
    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNOk.Click
        ' Only the single value is checked; table cells are assigned unchecked.
        If Not CHK_UseTable.Checked AndAlso Not IsNumeric(TXT_Days.Text) Then MsgBox("Enter a numeric value") : Exit Sub
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        VoiceOffForForm = True
    End Sub


    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged

        ' Voice is switched off on load and back on once the form is hidden.
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
