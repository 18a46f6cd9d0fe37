' Edits a stone column through a modal dialog, with two modes set by the constructor used: a full
' mode tied to a design section and stage, and a basic mode that sets only base properties. Each
' constructor fills the soil list, loads the column into the controls with UpdateFRM, blocks in
' ShowDialog, and copies values back only when the OK handler has set GetVals. Project soil
' indices are offset by one from the soil combo box entries, because soil 0 is left out of the
' list. In full mode the chosen active state is written over a range of stages, and can be applied
' to every column in the section.
Namespace DEEPEX2014
Public Class FRM_StoneColumn
    ''' <summary>
    ''' Only the OK handler sets this, after every box passes the numeric check, so Cancel or
    ''' closing the dialog leaves it False and nothing is written back.
    ''' </summary>
    Public GetVals As Boolean
    'Form new stone column
    Friend Sub New(ByRef o As MOD_StoneColumn.StoneColumn, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef iST As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        UpdateStageListComboBox(DS.Staging(0).S, CBX_ApplyStage)
        UpdateStageListComboBox(DS.Staging(0).S, CBX_Stage1)
        UpdateStageListComboBox(DS.Staging(0).S, CBX_Stage2)
        CBX_ApplyStage.SelectedIndex = iST
        CBX_Stage1.SelectedIndex = 0
        ' The default end of the range is the index equal to the section's stage count.
        CBX_Stage2.SelectedIndex = DS.GetNumberOfStages()

        CBX_SOILTYPE.Items.Clear()
        '1 is reserved for stone colum, thus skip from soil list
        For i = 1 To Project3D.Soils.Count - 1
            ' Combo entry k holds project soil k+1, and UpdateFRM, GetFRM and GetBasic all undo
            ' this offset.
            CBX_SOILTYPE.Items.Add(Project3D.Soils(i).Name)
        Next

        UpdateFRM(o, DS.ProjectInfo, iST)

        ' ShowDialog blocks until OK or Cancel hides the form, so the write-back below runs only
        ' after the user has finished.
        Me.ShowDialog()
        If GetVals Then
            GetFRM(o, iST, DS)
            'Set matchAll values for initial stone columns
            If CHK_MatchALL.Checked Then
                For Each SC In DS.StoneColumns
                    ' The edited column itself is skipped. The others keep their own x and z,
                    ' but still take this stage activation.
                    If Not ReferenceEquals(SC, o) Then
                        GetFRM(SC, iST, DS, False)
                    End If
                Next
            End If
        End If
    End Sub
    'Form new base properites
    Friend Sub New(ByRef o As MOD_StoneColumn.StoneColumn, ByRef MyI As MODprojectInfo.ProjectInformation)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CBX_SOILTYPE.Items.Clear()
        '1 is reserved for stone colum, thus skip from soil list
        For i = 1 To Project3D.Soils.Count - 1
            CBX_SOILTYPE.Items.Add(Project3D.Soils(i).Name)
        Next
        UpdateFRM(o, MyI, -1)
        ' GetBasic reads no stage or activation controls, so these group boxes are hidden in this
        ' mode.
        Me.GroupBox2.Visible = False
        Me.GroupBox3.Visible = False
        Me.ShowDialog()
        If GetVals Then
            GetBasic(o)
        End If
    End Sub


    Private Sub CBX_Method_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Method.SelectedIndexChanged
        ' Index 1 shows the user percentage panel. UpdateFRM triggers this handler when it selects
        ' the method from StrengthMode.
        Select Case CBX_Method.SelectedIndex
            Case 0
                PAN_USER.Visible = False
            Case 1
                PAN_USER.Visible = True
        End Select
    End Sub

    Private Sub UpdateFRM(ByRef o As MOD_StoneColumn.StoneColumn, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef iST As Integer)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL

        TXT_L.Text = CStr(o.L)
        TXT_S.Text = CStr(o.S)
        TXT_UserPercent.Text = CStr(o.UserPercentStrength)
        TXT_X.Text = CStr(o.x)
        TXT_Z.Text = CStr(o.z)

        TXT_D.Text = CStr(o.D)

        CBX_Method.SelectedIndex = o.StrengthMode

        ' The soil index is clamped into the listed range before the offset is applied. With
        ' Soils.Count = 5, a zone index of 0 becomes 1 (entry 0) and 7 becomes 4 (entry 3).
        Dim iSoil As Integer = Math.Max(1, o.MyZone.GetSoilIndexAtStage(iST, 1))
        iSoil = Math.Min(iSoil, Project3D.Soils.Count - 1)
        CBX_SOILTYPE.SelectedIndex = iSoil - 1

        ' Skipped for -1 from the basic constructor.
        If iST >= 0 Then
            CHK_IsActive.Checked = o.MyZone.GetActiveState(iST)
        End If
    End Sub

    Private Sub GetFRM(ByRef o As MOD_StoneColumn.StoneColumn, ByRef iST As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal GetBasicCoord As Boolean = True)
        ' The text is converted implicitly, which relies on the numeric check in BTNOk_Click.
        o.L = TXT_L.Text
        o.S = TXT_S.Text
        o.UserPercentStrength = TXT_UserPercent.Text
        If GetBasicCoord Then
            o.x = TXT_X.Text
            o.z = TXT_Z.Text
        End If
        o.StrengthMode = Me.CBX_Method.SelectedIndex
        o.D = TXT_D.Text
        Dim iSoil As Integer = CBX_SOILTYPE.SelectedIndex + 1
        ' Every stage property gets the same soil, and its OCR is reset to 1 whatever the stage.
        For Each SP In o.MyZone.StageProperties
            SP.SoilIndex = iSoil
            SP.OCR = 1
        Next
        'Update zone
        o.ResetZonePoints()
        'Set active state
        Dim iST1 As Integer = iST
        Dim iST2 As Integer = iST
        ' By default the range is just stage iST. Apply-to-all widens it from 0 to the stage
        ' count, and stage-to-stage takes the two combo indices.
        If Me.RB_ApplyToAll.Checked Then
            iST1 = 0
            iST2 = DS.GetNumberOfStages()
        End If
        If Me.RB_Apply_FromStageToStage.Checked Then
            iST1 = CBX_Stage1.SelectedIndex
            iST2 = CBX_Stage2.SelectedIndex
        End If
        o.MyZone.SetActive(CHK_IsActive.Checked, iST1, iST2)
    End Sub
    Private Sub GetBasic(ByRef o As MOD_StoneColumn.StoneColumn, Optional ByVal GetBasicCoord As Boolean = True)
        o.L = TXT_L.Text
        o.S = TXT_S.Text
        o.UserPercentStrength = TXT_UserPercent.Text
        If GetBasicCoord Then
            o.x = TXT_X.Text
            o.z = TXT_Z.Text
        End If
        o.StrengthMode = Me.CBX_Method.SelectedIndex
        o.D = TXT_D.Text
        Dim iSoil As Integer = CBX_SOILTYPE.SelectedIndex + 1
        ' At least one stage property must exist so the soil choice is stored. Unlike GetFRM, this
        ' does not reset zone points or write activation.
        If o.MyZone.StageProperties.Count = 0 Then o.MyZone.StageProperties.Add(New MOD_SoilZone.SoilZoneStageProperties)
        For Each SP In o.MyZone.StageProperties
            SP.SoilIndex = iSoil
            SP.OCR = 1
        Next
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' If any check fails, GetVals stays False and the dialog stays open for correction.
        If Not (IsNumeric(TXT_L.Text) AndAlso IsNumeric(TXT_S.Text) AndAlso IsNumeric(TXT_UserPercent.Text) AndAlso
                IsNumeric(TXT_X.Text) AndAlso IsNumeric(TXT_Z.Text) AndAlso IsNumeric(TXT_D.Text)) Then
            MsgBox("Please enter a number in each box.")
            Return
        End If
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Hides the form without setting GetVals, so the constructors skip the write-back.
        Me.Hide()
    End Sub

End Class
End Namespace
