Namespace DEEPEX2014
''' <summary>
''' Edits the soil change commands of a design section (DesignSection.Soil_Changes): which soil,
''' which property (SOIL_CHANGE.VAR: 0 gd, 1 g', 2 gw, 3 c', 4 friction, 5 KaP, 6 KpP, 7 Emult,
''' 8 Su, 9 Eu, 10 Kwu, 11 drained, 12 undrained, 13 vertical permeability), the new value and
''' the stages from and to which it applies. MyChoice &gt; 0 adds a row for that property starting
''' at stage MyN (0 opens the list only); ID &gt;= 0 selects that existing command. The constructor shows the
''' dialog; on OK the section's commands are replaced by the grid's (GetValues True).
''' </summary>
Partial Public Class FRM_ChangeCommand

    Public GetValues As Boolean = False
    Private Shared ReadOnly VarNames() As String = {"gd (dry unit weight)", "g' (unit weight)", "gw (saturated unit weight)", "c' (cohesion)",
        "Friction angle", "KaP (active spring)", "KpP (passive spring)", "Emult (stiffness multiplier)", "Su", "Eu", "Kwu",
        "Drained", "Undrained", "Vertical permeability"}

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal MyChoice As Integer, ByVal DSindex As Integer, ByVal MyN As Integer, ByVal ID As Integer)
        InitializeComponent()
        Call MOD_Localization.InitFormLocale(Me)
        Dim DS As DesignSection = Project3D.DesignSections(DSindex)
        Dim SoilNames As New List(Of String)
        For i As Integer = 0 To Project3D.Soils.Count - 1
            SoilNames.Add(CStr(i) & ": " & Project3D.Soils(i).Name)
        Next
        If SoilNames.Count = 0 Then
            MsgBox("There are no soils to change.", MsgBoxStyle.Information, MyProgName)
            Exit Sub
        End If
        COL_Soil.Items.AddRange(SoilNames.ToArray)
        COL_Var.Items.AddRange(VarNames)
        Dim lastStage As Integer = DS.GetNumberOfStages
        For Each SC As MOD_PARATIE.SOIL_CHANGE In DS.Soil_Changes
            Dim r As Integer = DGR.Rows.Add(SoilNames(Math.Max(0, Math.Min(SC.Soil_Index, SoilNames.Count - 1))),
                                            VarNames(Math.Max(0, Math.Min(SC.VAR, VarNames.Length - 1))), SC.VAL, SC.nACT, SC.nFIN)
            DGR.Rows(r).Tag = SC
        Next
        If ID >= 0 AndAlso ID < DS.Soil_Changes.Count Then
            DGR.CurrentCell = DGR(2, ID)
        ElseIf MyChoice > 0 AndAlso MyChoice < VarNames.Length Then
            Dim r As Integer = DGR.Rows.Add(SoilNames(0), VarNames(MyChoice), "", Math.Max(MyN, 0), lastStage)
            DGR.CurrentCell = DGR(0, r)
        End If
        Me.ShowDialog()
        If Not GetValues Then Exit Sub
        Dim L As New List(Of MOD_PARATIE.SOIL_CHANGE)
        For Each R As DataGridViewRow In DGR.Rows
            If R.IsNewRow Then Continue For
            Dim iSoil As Integer = SoilNames.IndexOf(CStr(R.Cells(0).Value))
            Dim iVar As Integer = Array.IndexOf(VarNames, CStr(R.Cells(1).Value))
            ' A row without soil, property or value (drained/undrained need none) is not a command and is dropped.
            If iSoil < 0 OrElse iVar < 0 Then Continue For
            If Trim(CStr(If(R.Cells(2).Value, ""))) = "" AndAlso iVar <> 11 AndAlso iVar <> 12 Then Continue For
            Dim SC As MOD_PARATIE.SOIL_CHANGE = TryCast(R.Tag, MOD_PARATIE.SOIL_CHANGE)
            If SC Is Nothing Then SC = New MOD_PARATIE.SOIL_CHANGE
            SC.Soil_Index = iSoil
            SC.VAR = iVar
            SC.VAL = ToDbl(R.Cells(2).Value, 0)
            SC.nACT = CInt(ToDbl(R.Cells(3).Value, 0))
            SC.nFIN = Math.Max(SC.nACT, CInt(ToDbl(R.Cells(4).Value, lastStage)))
            L.Add(SC)
        Next
        DS.Soil_Changes.Clear()
        DS.Soil_Changes.AddRange(L)
    End Sub

    Private Shared Function ToDbl(ByVal v As Object, ByVal def As Double) As Double
        Dim d As Double
        If v IsNot Nothing AndAlso Double.TryParse(v.ToString, d) Then Return d
        Return def
    End Function

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        DGR.EndEdit()
        GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        GetValues = False
        Me.Hide()
    End Sub

    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGR.DataError
        e.ThrowException = False
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
