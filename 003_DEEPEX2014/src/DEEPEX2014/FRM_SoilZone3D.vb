' Provides a modal editor for one 3D soil zone: the constructor works on a clone of the caller's
' zone, fills the stage and soil-layer dropdowns, loads the clone into the controls with
' UpdateFRM, and blocks in ShowDialog. OK validates the numeric inputs, sets GetVals and hides the
' form, which returns control to the constructor. Only then does GetFRM write the controls back
' into the clone, and the clone replaces the caller's reference. Cancel hides without setting
' GetVals, so the caller's zone is left untouched.
Namespace DEEPEX2014
Public Class FRM_SoilZone3D
    Public GetVals As Boolean
    Dim myz As MOD_SoilZone.SoilZone3D = New MOD_SoilZone.SoilZone3D(False)
    Dim MyStage As Integer

    Friend Sub New(ByRef o As MOD_SoilZone.SoilZone3D, ByVal MyN As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MyN = Math.Max(0, MyN)
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text
        LAB_L3.Text = LAB_L1.Text

        myz = o.Clone(True)
        Dim i As Integer
        Dim NST = Project3D.MaxNumberOfStages
        ' The stage list has MaxNumberOfStages + 1 entries, so an item's position equals its stage
        ' number.
        For i = 0 To NST
            COL_STAGE.Items.Add(CStr(i) + ": 3D Stage")
        Next

        ' Soil 0 is skipped, so layer position p holds soil p + 1; GetFRM and UpdateFRM rely on
        ' this offset.
        For i = 1 To Project3D.Soils.Count - 1
            COL_LAYER.Items.Add(Project3D.Soils(i).Name)
        Next

        MyStage = MyN
        UpdateFRM(myz, MyN)
        Me.ShowDialog()
        If GetVals = True Then
            GetFRM(myz)
            o = myz.Clone(True)
        End If
    End Sub

    Private Sub UpdateMyForm(ByRef o As MOD_SoilZone.SoilZone3D)
    End Sub

    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        Select Case CBX_TYPE.SelectedIndex
            Case 0
                GRB_PER.Visible = False
                BTN_COORD.Visible = True
            Case 1
                GRB_PER.Visible = True
                BTN_COORD.Visible = False
        End Select
    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        ' The index of the row about to be added is Rows.Count. New rows default to the form's
        ' current stage, the first listed soil and an OCR of 1.
        Dim NR = DGV.Rows.Count - 1
        NR += 1
        DGV.Rows.Add()
        DGV.Item(0, NR).Value = COL_STAGE.Items(MyStage)
        DGV.Item(1, NR).Value = COL_LAYER.Items(0)
        DGV.Item(2, NR).Value = 1
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not IsNum(TXT_Ztop.Text) OrElse Not IsNum(TXT_Zbot.Text) OrElse Not IsNum(TXT_Mesh.Text) Then
            MessageBox.Show("Please enter numeric values.")
            Return
        End If
        ' Only the OCR column is checked; stage and layer come from fixed dropdown lists.
        For Each r As DataGridViewRow In DGV.Rows
            If Not IsNum(r.Cells(2).Value) Then
                MessageBox.Show("Please enter numeric values.")
                Return
            End If
        Next
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A value counts as numeric when CDbl can convert it without throwing.
    ''' </summary>
    Private Function IsNum(ByVal v As Object) As Boolean
        Try
            Dim d As Double = CDbl(v)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub UpdateFRM(ByRef o As MOD_SoilZone.SoilZone3D, ByRef nST As Integer)
        For Each per In Project3D.Perimeters3D
            CBX_PER.Items.Add(per.Name)
        Next
        '
        TXT_Name.Text = o.Name
        DGV.Rows.Clear()
        TXT_Ztop.Text = CStr(o.zTOP)
        TXT_Zbot.Text = CStr(o.zBOT)
        CBX_TYPE.SelectedIndex = o.TYPE

        Dim MXS As Integer
        ' This is the last position in the layer list. For example, with 4 soils the list holds 3
        ' items, so MXS is 2. SoilIndex 3 maps to position 2, and SoilIndex 5 is clamped to 2.
        MXS = Project3D.Soils.Count - 1 - 1

        If o.StageProperties.Count > 0 Then
            For i = 0 To o.StageProperties.Count - 1
                DGV.Rows.Add()
                ' Stages later than the last listed stage are shown as the last listed stage.
                DGV.Item(0, i).Value = COL_STAGE.Items(Math.Min(o.StageProperties(i).MyStage, COL_STAGE.Items.Count - 1))
                DGV.Item(1, i).Value = COL_LAYER.Items(Math.Min(o.StageProperties(i).SoilIndex - 1, MXS))
                DGV.Item(2, i).Value = o.StageProperties(i).OCR
            Next
        End If
        TXT_Mesh.Text = CStr(o.MeshDensity)
        CHK_CustomMesh.Checked = o.UseCustomFEmesh
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        '
        Dim PERI = o.PER_INDEX
        ' The perimeter combo sits one position ahead of PER_INDEX, so -1 selects position 0.
        ' Out-of-range indexes fall back to -1.
        If o.PER_INDEX > Project3D.Perimeters3D.Count - 1 Then PERI = -1
        CBX_PER.SelectedIndex = PERI + 1
    End Sub

    Private Sub GetFRM(ByRef o As MOD_SoilZone.SoilZone3D)
        o.Name = TXT_Name.Text
        o.StageProperties.Clear()
        o.TYPE = CBX_TYPE.SelectedIndex
        o.PER_INDEX = CBX_PER.SelectedIndex - 1
        o.zTOP = CDbl(TXT_Ztop.Text)
        o.zBOT = CDbl(TXT_Zbot.Text)
        For i = 0 To DGV.Rows.Count - 1
            Dim newStage As New MOD_SoilZone.SoilZoneStageProperties
            For j = 0 To COL_STAGE.Items.Count - 1
                ' Grid text is matched back to its list position. If nothing matches, the field
                ' keeps its default value.
                If DGV.Item(0, i).Value = COL_STAGE.Items(j) Then
                    newStage.MyStage = j
                    Exit For
                End If
            Next
            For j = 0 To COL_LAYER.Items.Count - 1
                If DGV.Item(1, i).Value = COL_LAYER.Items(j) Then
                    newStage.SoilIndex = j + 1
                    Exit For
                End If
            Next
            newStage.OCR = CDbl(DGV.Item(2, i).Value)
            o.StageProperties.Add(newStage)
        Next
        '
        o.ResetNodes(Project3D)
        o.SetMinMaxXY()
        '
        o.UseCustomFEmesh = CHK_CustomMesh.Checked
        o.MeshDensity = CDbl(TXT_Mesh.Text)
        o.SetSoilIndexesForAllStages(o.IsActive.Count - 1)
    End Sub

    Private Sub DGV_DeletingRow(Sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        ' Deletion of the last remaining row is refused, so a zone always keeps at least one stage
        ' row.
        If DGV.Rows.Count = 1 Then
            e.Cancel = True
        Else
        End If
    End Sub

    Private Sub BTN_COORD_Click(sender As Object, e As EventArgs) Handles BTN_COORD.Click
        Dim myf As New FRM_PointList(myz.PT)
    End Sub
End Class
End Namespace
