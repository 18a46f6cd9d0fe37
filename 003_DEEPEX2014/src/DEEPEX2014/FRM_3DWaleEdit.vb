' Lets the user edit the hydraulic component list of a wale segment in a grid, working on a copy.
' The second constructor clones the segment, fills the grid, and shows the segment length beside
' the summed component lengths. That label is recomputed after every cell edit. Auto complete
' rebuilds the components from that length, then refills the grid. OK rebuilds the list from the
' grid rows, so grid edits reach refWLS only on OK.
Namespace DEEPEX2014
''' <summary>
''' Edits the hydraulic components of a wale segment (main beam, jacks, joints, padding, their
''' lengths) on a copy, refWLS; the caller copies it back when the dialog returns OK. Auto
''' complete fills the segment's length from the hydraulic wale catalogue item handed in.
''' </summary>
Partial Public Class FRM_3DWaleEdit

    Public refWLS As WaleSegment
    Private HYD As HydraulicWale
    ''' <summary>
    ''' TypeNames and TypeCodes are parallel: index i names the code at the same index.
    ''' </summary>
    Private Shared ReadOnly TypeNames() As String = {"Main", "Hydraulic", "Joint", "Padding"}
    Private Shared ReadOnly TypeCodes() As Integer = {HYDwaleComponent.HYDWALECOMP_MAIN, HYDwaleComponent.HYDWALECOMP_HYDRAULIC, HYDwaleComponent.HYDWALECOMP_JOINT, HYDwaleComponent.HYDWALECOMP_PADDING}

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef WLS As WaleSegment, ByRef HYDCap As HydraulicWale)
        InitializeComponent()
        COL_Type.Items.AddRange(TypeNames)
        HYD = HYDCap
        refWLS = New WaleSegment(False, Project3D)
        ' WLS itself is left untouched; the dialog edits refWLS.
        WLS.CopyTo(refWLS, True, Project3D)
        Me.Text = "Hydraulic components: " & WLS.Name
        FillGrid()
    End Sub

    Private Sub FillGrid()
        DGR.Rows.Clear()
        For Each H As HYDwaleComponent In refWLS.HYDcomponents
            ' An unrecognised type code falls back to index 0 and shows as "Main".
            Dim it As Integer = Math.Max(0, Array.IndexOf(TypeCodes, H.Type))
            DGR.Rows.Add(TypeNames(it), H.Length, H.LengthOut, H.isReverse)
        Next
        ShowLength()
    End Sub

    Private Sub ShowLength()
        Dim sum As Double = 0
        For Each R As DataGridViewRow In DGR.Rows
            ' The new-row placeholder is skipped; unparsable lengths count as 0.
            If Not R.IsNewRow Then sum += ToDbl(R.Cells(1).Value)
        Next
        Dim L As Double = 0
        ' If the segment length cannot be computed, the label shows 0.
        Try
            L = refWLS.HYDwaleSegmentLength(Project3D)
        Catch ex As Exception
        End Try
        LBL_Length.Text = "Segment length: " & Math.Round(L, 3) & " " & Project3D.GeneralInfo.UnitL & vbCrLf &
            "Sum of component lengths: " & Math.Round(sum, 3) & " " & Project3D.GeneralInfo.UnitL
    End Sub

    Private Shared Function ToDbl(ByVal v As Object) As Double
        Dim d As Double
        ' Null, empty or non-numeric cells give 0.
        If v IsNot Nothing AndAlso Double.TryParse(v.ToString, d) Then Return d
        Return 0
    End Function

    Private Sub DGR_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellEndEdit
        ShowLength()
    End Sub

    Private Sub BTN_Auto_Click(sender As Object, e As EventArgs) Handles BTN_Auto.Click
        If HYD Is Nothing Then Exit Sub
        Try
            ' The length comes from the copy. On an exception the old components stay, and
            ' FillGrid still discards uncommitted grid edits.
            refWLS.HYDcomponents = refWLS.autoCompleteHydWale(refWLS.HYDwaleSegmentLength(Project3D), HYD)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        FillGrid()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' Commits a cell still in edit mode before the rows are read.
        DGR.EndEdit()
        Dim L As New List(Of HYDwaleComponent)
        For Each R As DataGridViewRow In DGR.Rows
            If R.IsNewRow Then Continue For
            Dim H As New HYDwaleComponent
            ' An unknown or empty name falls back to the main-beam code at index 0.
            Dim it As Integer = Array.IndexOf(TypeNames, CStr(R.Cells(0).Value))
            H.Type = TypeCodes(Math.Max(it, 0))
            H.Length = ToDbl(R.Cells(1).Value)
            H.LengthOut = ToDbl(R.Cells(2).Value)
            ' An unset checkbox cell is Nothing and becomes False.
            H.isReverse = CBool(If(R.Cells(3).Value, False))
            L.Add(H)
        Next
        refWLS.HYDcomponents = L
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' The shared flag is raised while the dialog is loaded and cleared once it is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
