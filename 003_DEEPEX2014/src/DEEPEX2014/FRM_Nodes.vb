Namespace DEEPEX2014
''' <summary>
''' Edits a list of 3D nodes (name, X, Y, Z) in a grid: the project's nodes (New()) or a list
''' handed in (New(List)). The constructor shows the dialog; on OK the list takes the grid's
''' nodes (kept nodes keep their tags, new rows get new ones) and GetValues is True.
''' </summary>
Partial Public Class FRM_Nodes

    Public GetValues As Boolean = False
    Private NDS As New List(Of NODE)

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>Edits Project3D.NODES and updates the 3D model on OK.</summary>
    Public Sub New()
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Dim NextTag As Integer = NODE.CounterNextTag
        If EditList(Project3D.NODES) Then
            Try
                Project3D.SetPointInfoIndexesFromTags()
                Project3D.HandleItemsWithoutMatchingTags()
            Catch ex As Exception
            End Try
            Project3D.UpdateNodesInModel()
            Project3D.UpdateSurfacesInModel()
            Project3D.UpdateAllInModel(True)
        Else
            NODE.CounterNextTag = NextTag
        End If
    End Sub

    ''' <summary>Edits the list handed in (the wizard's own points).</summary>
    Public Sub New(ByRef L As List(Of NODE))
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Dim NextTag As Integer = NODE.CounterNextTag
        If Not EditList(L) Then NODE.CounterNextTag = NextTag
    End Sub

    Private Function EditList(ByRef L As List(Of NODE)) As Boolean
        If L Is Nothing Then L = New List(Of NODE)
        NDS.Clear()
        DGR.Rows.Clear()
        For Each N As NODE In L
            Dim C As NODE = N.Clone(True)
            NDS.Add(C)
            Dim r As Integer = DGR.Rows.Add(C.Name, C.X, C.Y, C.Z)
            DGR.Rows(r).Tag = C
        Next
        Me.ShowDialog()
        If GetValues Then
            L.Clear()
            For Each R As DataGridViewRow In DGR.Rows
                If R.IsNewRow Then Continue For
                Dim C As NODE = TryCast(R.Tag, NODE)
                If C Is Nothing Then C = New NODE(True)
                C.Name = CStr(If(R.Cells(0).Value, ""))
                C.X = ToDbl(R.Cells(1).Value)
                C.Y = ToDbl(R.Cells(2).Value)
                C.Z = ToDbl(R.Cells(3).Value)
                C.Index = L.Count
                L.Add(C)
            Next
        End If
        Return GetValues
    End Function

    Private Shared Function ToDbl(ByVal v As Object) As Double
        Dim d As Double
        If v IsNot Nothing AndAlso Double.TryParse(v.ToString, d) Then Return d
        Return 0
    End Function

    Private Sub DGR_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles DGR.DefaultValuesNeeded
        e.Row.Cells(0).Value = "N" & (DGR.Rows.Count).ToString
        e.Row.Cells(1).Value = 0
        e.Row.Cells(2).Value = 0
        e.Row.Cells(3).Value = 0
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        DGR.EndEdit()
        GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        GetValues = False
        Me.Hide()
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
