' Edits the surcharge grids as text copies. The constructor copies each grid's nine fields into a
' string array in Vals and shows the dialog modally. On OK it parses the arrays back into the grid
' objects, resizes them where needed, and regenerates each grid's points. Selecting a grid stores
' the shown column into the previous grid's array before loading the next one, and OK stores once
' more so the last edits count.
Namespace DEEPEX2014
''' <summary>
''' Edits the surcharge grids of the project (Project3D.SurchargeGrids): name, origin, spacing,
''' number of points and rotation. k selects the grid shown first (-1: the first one). The
''' constructor shows the dialog; on OK the edited grids are written back and their points are
''' generated again. GetValues tells OK from Cancel.
''' </summary>
Partial Public Class FRM_SurchargeGrid

    Public GetValues As Boolean = False
    Private Shared ReadOnly Items() As String = {"Name", "Xo", "Yo", "Zo", "DX", "DY", "nX", "nY", "THETA (deg)"}
    ''' <summary>
    ''' One String array per grid, in the order of Items.
    ''' </summary>
    Private Vals As New List(Of String())
    Private CurGrid As Integer = -1

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal k As Integer)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Dim U() As SurchargeGrid = Project3D.SurchargeGrids
        ' With no grid, the dialog is never shown and nothing changes.
        If U Is Nothing OrElse U.Length = 0 Then
            MsgBox("There is no surcharge grid.", MsgBoxStyle.Information, MyProgName)
            Exit Sub
        End If
        For Each G As SurchargeGrid In U
            Vals.Add({G.Name, G.Xo, G.Yo, G.Zo, G.DX, G.DY, G.nX, G.nY, G.THETA})
            CBX_Grid.Items.Add(G.Name)
        Next
        For i As Integer = 0 To Items.Length - 1
            DGR.Rows.Add(Items(i), "")
        Next
        ' Setting the index fires the selection handler, which fills the value column; k = -1
        ' clamps to the first grid and a value too large clamps to the last.
        CBX_Grid.SelectedIndex = Math.Max(0, Math.Min(k, U.Length - 1))
        Me.ShowDialog()
        If Not GetValues Then Exit Sub
        For g As Integer = 0 To U.Length - 1
            Dim S As SurchargeGrid = U(g)
            Dim v() As String = Vals(g)
            ' The old counts decide below whether the point arrays must be resized.
            Dim nX As Integer = S.nX, nY As Integer = S.nY
            S.Name = v(0)
            ' Text that does not parse keeps the previous value, so "abc" typed for Xo leaves Xo
            ' unchanged.
            S.Xo = ToDbl(v(1), S.Xo) : S.Yo = ToDbl(v(2), S.Yo) : S.Zo = ToDbl(v(3), S.Zo)
            S.DX = ToDbl(v(4), S.DX) : S.DY = ToDbl(v(5), S.DY)
            ' Counts are rounded and kept at least 1: "0" or "-3" give 1, and "2.6" gives 3.
            S.nX = Math.Max(1, CInt(ToDbl(v(6), S.nX))) : S.nY = Math.Max(1, CInt(ToDbl(v(7), S.nY)))
            S.THETA = ToDbl(v(8), S.THETA)
            If S.nX <> nX OrElse S.nY <> nY OrElse S.x Is Nothing Then
                Dim nST As Integer = Project3D.MaxNumberOfStages
                ' An existing activity array keeps its stage count when the grid is resized.
                If S.IsActive IsNot Nothing Then nST = S.IsActive.GetUpperBound(0)
                S.Resize(S.nX, S.nY, nST)
            End If
            ' Points are regenerated for every grid, including grids whose values did not change.
            S.GenerateRectGrid()
        Next
    End Sub

    Private Shared Function ToDbl(ByVal s As String, ByVal def As Double) As Double
        Dim d As Double
        If Double.TryParse(s, d) Then Return d
        Return def
    End Function

    Private Sub StoreGrid()
        If CurGrid < 0 Then Exit Sub
        DGR.EndEdit()
        For i As Integer = 0 To Items.Length - 1
            ' An empty cell is stored as an empty string, which ToDbl later turns back into the
            ' old value.
            Vals(CurGrid)(i) = CStr(If(DGR(1, i).Value, ""))
        Next
    End Sub

    Private Sub CBX_Grid_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Grid.SelectedIndexChanged
        If CBX_Grid.SelectedIndex = CurGrid Then Exit Sub
        StoreGrid()
        CurGrid = CBX_Grid.SelectedIndex
        For i As Integer = 0 To Items.Length - 1
            DGR(1, i).Value = Vals(CurGrid)(i)
        Next
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        StoreGrid()
        GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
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
