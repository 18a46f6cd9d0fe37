' Lets the user edit the hydraulic component list of a strut in a grid, working on a private copy.
' The second constructor clones the strut and its components, fills the grid, and shows the net
' length beside the summed component lengths. That label is recomputed after every cell edit. Auto
' complete rebuilds the components from the net length, then refills the grid. OK rebuilds the
' list from the grid rows, so grid edits reach refSTRU3D only on OK. The first constructor only
' builds the form and hands it to AddControlFormToXml with the XML document.
Namespace DEEPEX2014
''' <summary>
''' Edits the hydraulic components of a 3D strut (main beam, jacks, transitions, their lengths)
''' on a copy, refSTRU3D, with a list of its own; the caller copies it back when the dialog
''' returns OK. Auto complete fills the strut's net length from the hydraulic strut handed in.
''' </summary>
Partial Public Class FRM_3DStrutEdit

    Public refSTRU3D As Strut3DD
    Private HYD As HydraulicStrut
    ''' <summary>
    ''' TypeNames and TypeCodes are parallel arrays: the grid shows the name at index i and the
    ''' component stores the code at the same index.
    ''' </summary>
    Private Shared ReadOnly TypeNames() As String = {"Main", "Hydraulic", "Transition"}
    Private Shared ReadOnly TypeCodes() As Integer = {HYDstrutComponent.HYDSTRUTCOMP_MAIN, HYDstrutComponent.HYDSTRUTCOMP_HYDRAULIC, HYDstrutComponent.HYDSTRUTCOMP_TRANSITION}

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef STR As Strut3DD, ByRef HYDCap As HydraulicStrut)
        InitializeComponent()
        COL_Type.Items.AddRange(TypeNames)
        HYD = HYDCap
        ' STR itself is not changed here; only the copy is edited.
        refSTRU3D = New Strut3DD(False, Project3D)
        STR.CopyTo(refSTRU3D, True)
        ' CopyTo hands over the same component objects; the dialog edits a list of its own.
        Dim own As New List(Of HYDstrutComponent)
        For Each H As HYDstrutComponent In refSTRU3D.HYDcomponents
            own.Add(New HYDstrutComponent With {.Type = H.Type, .Length = H.Length, .LengthOut = H.LengthOut,
                    .isReverse = H.isReverse, .rangeMin = H.rangeMin, .rangeMax = H.rangeMax})
        Next
        refSTRU3D.HYDcomponents = own
        Me.Text = "Hydraulic components: " & STR.Name
        FillGrid()
    End Sub

    Private Sub FillGrid()
        DGR.Rows.Clear()
        For Each H As HYDstrutComponent In refSTRU3D.HYDcomponents
            ' A type code not found in TypeCodes gives -1, which Math.Max turns into 0, so the row
            ' shows as "Main".
            Dim it As Integer = Math.Max(0, Array.IndexOf(TypeCodes, H.Type))
            DGR.Rows.Add(TypeNames(it), H.Length, H.LengthOut, H.isReverse)
        Next
        ShowLength()
    End Sub

    Private Sub ShowLength()
        Dim sum As Double = 0
        For Each R As DataGridViewRow In DGR.Rows
            ' The grid's empty new-row placeholder is skipped, and a cell that does not parse adds
            ' 0.
            If Not R.IsNewRow Then sum += ToDbl(R.Cells(1).Value)
        Next
        Dim L As Double = 0
        ' If the net length cannot be computed, L stays 0 so the label is still written.
        Try
            L = NetLength()
        Catch ex As Exception
        End Try
        LBL_Length.Text = "Net strut length: " & Math.Round(L, 3) & " " & Project3D.GeneralInfo.UnitL & vbCrLf &
            "Sum of component lengths: " & Math.Round(sum, 3) & " " & Project3D.GeneralInfo.UnitL
    End Sub

    ''' <summary>The length between the walers less half a connector at each end, as the project's auto completion takes it.</summary>
    Private Function NetLength() As Double
        ' These locals are only handed to the project routine; nothing here reads them afterwards.
        Dim beta As Double = 0, cOff As Double = 0, autoC As Boolean = True
        Dim borderL As Double = 0
        ' Half a connector is deducted at each end, e.g. Lconnect 0.4 gives borderL 0.2. Without a
        ' catalogue item nothing is deducted.
        If HYD IsNot Nothing Then borderL = HYD.Lconnect * 0.5
        Return refSTRU3D.Return_NetLengthMinusWalersAndConnectors(Project3D.NODES, Project3D.GeneralInfo, beta, cOff, autoC, Project3D.WaleSegments, borderL, Project3D)
    End Function

    Private Shared Function ToDbl(ByVal v As Object) As Double
        Dim d As Double
        ' An empty, missing or non-numeric cell yields 0; parsing follows the current culture.
        If v IsNot Nothing AndAlso Double.TryParse(v.ToString, d) Then Return d
        Return 0
    End Function

    Private Sub DGR_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellEndEdit
        ShowLength()
    End Sub

    Private Sub BTN_Auto_Click(sender As Object, e As EventArgs) Handles BTN_Auto.Click
        If HYD Is Nothing Then Exit Sub
        Try
            ' On failure the old list stays. FillGrid runs either way and rebuilds the grid from
            ' refSTRU3D, so grid edits made since the last OK are dropped.
            refSTRU3D.HYDcomponents = refSTRU3D.autoCompleteHydWale(NetLength(), HYD)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
        End Try
        FillGrid()
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        ' Commits the cell still being edited so its value is read below.
        DGR.EndEdit()
        Dim L As New List(Of HYDstrutComponent)
        For Each R As DataGridViewRow In DGR.Rows
            If R.IsNewRow Then Continue For
            Dim H As New HYDstrutComponent
            ' An unknown or empty type name gives -1, which falls back to index 0, the main-beam
            ' code.
            Dim it As Integer = Array.IndexOf(TypeNames, CStr(R.Cells(0).Value))
            H.Type = TypeCodes(Math.Max(it, 0))
            H.Length = ToDbl(R.Cells(1).Value)
            H.LengthOut = ToDbl(R.Cells(2).Value)
            ' An untouched checkbox cell holds Nothing, which is read as False.
            H.isReverse = CBool(If(R.Cells(3).Value, False))
            L.Add(H)
        Next
        refSTRU3D.HYDcomponents = L
        ' Setting DialogResult closes the modal dialog and tells the caller to copy refSTRU3D
        ' back.
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' The shared flag is raised while this dialog loads and lowered when it is hidden.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
