' Shows a modal editor for a list of geotechnical tests, working on clones so the caller's list
' changes only when OK is pressed. The list-taking constructor fills the boring and soil combo
' boxes, copies the tests into MyT, shows the dialog, and on OK replaces the caller's items with
' MyT. Selecting an entry in LST loads that test into the controls through UpdateFRM. Each
' control's Validated handler then writes its value back into the MyT entry at the same index. LST
' and MyT are kept in the same order.
Imports DEEPEX2014.MOD_3D_Project.Project3D
Imports DEEPEX2014.MOD_GeotechTest
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_SoilStatPoint
Namespace DEEPEX2014
Public Class FRM_GeoTechTest
    ''' <summary>
    ''' Set only by the OK button; the constructor reads it after ShowDialog returns to decide
    ''' whether to copy the edits back.
    ''' </summary>
    Public GetVals As Boolean
    Private MyT As New List(Of GeotechTest)
    Public TestType As Integer
    ''' <summary>
    ''' Only initialises the form and passes it with the given document and element to
    ''' AddControlFormToXml; no tests are loaded and the dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub


    Public Sub New(ByRef MyTestType As Integer, ByRef T1 As List(Of Object))
        InitializeComponent()
        InitFormLocale(Me)
        Me.TestType = MyTestType
        LAB_L1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL
        ' Combo index 0 is the "All" entry and the loop starts at 1, so combo index k lines up
        ' with Soils(k); the same holds for borings below.
        CBX_SOIL_TYPES.Items.Add("All soil types")
        For k = 1 To MOD_3D_Project.Project3D.Soils.Count - 1
            CBX_SOIL_TYPES.Items.Add(MOD_3D_Project.Project3D.Soils(k).Name)
        Next
        CBX_SOIL_TYPES.SelectedIndex = 0
        CBX_Boring.Items.Add("All borings")
        For k = 1 To MOD_3D_Project.Project3D.Borings.Count - 1
            CBX_Boring.Items.Add(MOD_3D_Project.Project3D.Borings(k).Name)
        Next

        CBX_Boring.SelectedIndex = 0
        ' Tests are cloned so edits and deletions touch only MyT until OK is pressed.
        If T1.Count > 0 Then
            For Each o In T1
                MyT.Add(o.Clone)
            Next
        End If
        For Each T As GeotechTest In T1
            LST.Items.Add(T.name)
        Next
        If (MyT.Count > 0) Then
            LST.SelectedIndex = 0
        End If
        ' Blocks until OK or Cancel hides the form.
        ShowDialog()
        If GetVals = True Then
            ' The caller's list object is refilled rather than replaced, so references held
            ' elsewhere see the edited tests.
            T1.Clear()
            For Each T In MyT
                T1.Add(T)
            Next
        End If
    End Sub
    Private Sub UpdateFRM(ByRef T As GeotechTest)
        TXT_Name.Text = T.name
        Me.DateCompleted.Value = T.DateCompleted
        ' An index of zero or below selects the "All" entry.
        If T.BoringIndex > 0 Then
            CBX_Boring.SelectedIndex = T.BoringIndex
        Else
            CBX_Boring.SelectedIndex = 0
        End If
        If T.SoilIndex > 0 Then
            CBX_SOIL_TYPES.SelectedIndex = T.SoilIndex
        Else
            CBX_SOIL_TYPES.SelectedIndex = 0
        End If
        TXT_Depth.Text = T.Position.Depth
        CreateDataGrid(DGV, T, MOD_3D_Project.Project3D.GeneralInfo)
        Me.TXT_Performed.Text = T.ConductedBy
    End Sub

    ''' <summary>
    ''' Hiding ends ShowDialog, and the constructor then copies MyT back.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetVals stays False, so the caller's list is left as it was.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    Private Shared Sub CreateDataGrid(ByRef d As DataGridView, ByRef T As GeotechTest, ByRef MyI As MODprojectInfo.ProjectInformation)
        d.Rows.Clear()
        Dim k As Integer = -1
        For Each D2 As MOD_SoilStatPoint.SoilInputVal In T.InputVal
            d.Rows.Add()
            k += 1
            d.Item(0, k).Value = MOD_SoilStatPoint.SoilStatPoint.GetInputDescription(D2.Type, True)
            d.Item(1, k).Value = MOD_SoilStatPoint.SoilStatPoint.GetInputDescription(D2.Type, False)
            d.Item(2, k).Value = MOD_SoilStatPoint.SoilStatPoint.ReturnUnits(D2.Type, MyI)
            ' A negative value shows "Not defined"; DGV_CellValidated stores -1 when input cannot
            ' be converted, so bad input appears this way on reload.
            If D2.val >= 0.0 Then
                d.Item(3, k).Value = D2.val
            Else
                d.Item(3, k).Value = "Not defined"
            End If

        Next
    End Sub

    ''' <summary>
    ''' Each of these handlers does nothing when no test is selected.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.Item(i).name = sender.Text
        LST.Items(i) = sender.Text
    End Sub

    Private Sub TXT_Performed_Validated(sender As Object, e As EventArgs) Handles TXT_Performed.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.Item(i).ConductedBy = sender.Text
    End Sub

    Private Sub TXT_Depth_Validated(sender As Object, e As EventArgs) Handles TXT_Depth.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.Item(i).Position.Depth = sender.Text
    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.RemoveAt(i)
        LST.Items.RemoveAt(i)
        ' With no tests left the edit panel is disabled.
        If MyT.Count = 0 Then
            PAN_ALL.Enabled = False
        End If

    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        PAN_ALL.Enabled = True
        Dim T As New GeotechTest
        Dim N As Integer = MyT.Count + 1
        With T
            ' Picks the first real boring or soil when one exists, otherwise the "All" entry; with
            ' only "All borings" listed, Min(1, 0) gives 0.
            .BoringIndex = Math.Min(1, CBX_Boring.Items.Count - 1)
            .SoilIndex = Math.Min(1, CBX_SOIL_TYPES.Items.Count - 1)
            .TestType = TestType
            .ResetSetBasedOnType()
            ' The number comes from the current count, so after deletions a new name can repeat an
            ' existing one.
            .name = "Test " & MyT.Count + 1
            MyT.Add(T)
            LST.Items.Add(T.name)
            ' Changing the selection raises LST_SelectedIndexChanged, which loads the new test
            ' into the controls.
            LST.SelectedIndex = N - 1
        End With
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i >= 0 Then
            UpdateFRM(MyT.Item(i))
            PAN_ALL.Enabled = True
        Else
            PAN_ALL.Enabled = False
        End If
    End Sub

    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim i As Integer = LST.SelectedIndex
        Dim r As Integer = e.RowIndex
        Dim c As Integer = e.ColumnIndex
        Dim D As SoilInputVal
        ' Only column 3 holds the editable value; the other columns are derived from the input
        ' type.
        If c <> 3 Then Exit Sub
        Try
            D.val = DGV.Item(e.ColumnIndex, e.RowIndex).Value
            D.Type = MyT(i).InputVal(r).Type
            MyT(i).InputVal(r) = D
        Catch ex As Exception
            D.val = -1
            D.Type = MyT(i).InputVal(r).Type
            MyT(i).InputVal(r) = D
        End Try
    End Sub

    Private Sub CBX_SOIL_TYPES_Validated(sender As Object, e As EventArgs) Handles CBX_SOIL_TYPES.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.Item(i).SoilIndex = CBX_SOIL_TYPES.SelectedIndex
    End Sub

    Private Sub CBX_Boring_Validated(sender As Object, e As EventArgs) Handles CBX_Boring.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        MyT.Item(i).BoringIndex = CBX_Boring.SelectedIndex
    End Sub

    Private Sub CBX_Boring_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Boring.SelectedIndexChanged

    End Sub
End Class
End Namespace
