' A modal dialog edits a SoilStatPlanMap. The second constructor clamps the map's set index, fills
' the set, result-type and soil-type lists from shared project data, and shows itself modally.
' Only if OK was accepted does it write the choices back and regenerate the map. Choosing a set
' refills the result types through the selection-changed handler. The first constructor never
' shows the form; it only passes it to AddControlFormToXml.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_STATVIEWPLAN
    Public getvals As Boolean
    Public ResList As List(Of Integer) = New List(Of Integer)
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef s1 As Object)
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        Dim s As SoilStatPlanMap = New SoilStatPlanMap
        s = s1
        ' Keeps the index inside the list. With 3 sets a stored 5 becomes 2, and with no sets it
        ' becomes -1.
        s.SetIndex = Math.Min(s.SetIndex, SoilEstimationSets.Count - 1)
        UpdateSets(Me.CBX_SET, SoilEstimationSets)
        If SoilEstimationSets.Count > 0 Then
            ' Setting this fires CBX_SET_SelectedIndexChanged, which fills CBX_ResultType in RES
            ' order, so the loop index below matches a combo item.
            CBX_SET.SelectedIndex = s.SetIndex
            If s.SetIndex >= 0 AndAlso SoilEstimationSets(s.SetIndex).RES.Count > 0 Then
                For cc As Integer = 0 To SoilEstimationSets(s.SetIndex).RES.Count - 1
                    If SoilEstimationSets(s.SetIndex).RES(cc).TypeParameter = s.ItemType Then
                        CBX_ResultType.SelectedIndex = cc
                        Exit For
                    End If
                Next
            End If
            CHK_IsVisible.Checked = s.IsVisible
        Else
            ' With no sets, OK is disabled, so only Cancel can close the dialog and getvals stays
            ' False.
            GroupBox1.Enabled = False
            GroupBox2.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
            BTNOk.Enabled = False
        End If
        ' Index 0 means all types; soils start at 1, so combo index i equals Project3D.Soils index
        ' i.
        CBX_SOILTYPE.Items.Add("All soil types")
        For i As Integer = 1 To Project3D.Soils.Count - 1
            CBX_SOILTYPE.Items.Add(Project3D.Soils(i).Name)
        Next
        CBX_SOILTYPE.SelectedIndex = s.SOILTYPE
        TXT_ELTOP.Text = s.ELTOP
        TXT_ELBOT.Text = s.ELBOT

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        ' Blocks until a button hides the form; only an accepted OK sets getvals.
        Me.ShowDialog()
        If getvals Then
            getFRM(s)
        End If
    End Sub


    Private Sub getFRM(ByRef s As SoilStatPlanMap)
        Dim setindex As Integer = CBX_SET.SelectedIndex
        Dim restindex As Integer = CBX_ResultType.SelectedIndex
        ' Without a set or result type, the map is only cleared and hidden; its other fields keep
        ' their old values.
        If setindex < 0 Or restindex < 0 Then
            s.SetIndex = -1
            s.IsVisible = False
            Exit Sub
        End If
        Dim stp As Integer = SoilEstimationSets(setindex).RES(restindex).TypeParameter
        s.ItemType = stp
        s.SOILTYPE = CBX_SOILTYPE.SelectedIndex
        ' BTNOk_Click lets OK through to here only with numeric elevations.
        s.ELTOP = (CDbl(Me.TXT_ELTOP.Text))
        s.ELBOT = (CDbl(Me.TXT_ELBOT.Text))
        s.IsVisible = CHK_IsVisible.Checked
        s.SetIndex = setindex
        s.GenerateFromSet(SoilEstimationSets(setindex), Project3D.Borings, Project3D.GeneralInfo)
        ' calcola punti secondo la griglia
    End Sub
    Private Sub UpdateSets(ByRef c As ComboBox, ByRef S As List(Of SoilEstimationSet))
        c.Items.Clear()
        For i As Integer = 0 To S.Count - 1
            c.Items.Add((S(i).Name))
        Next
    End Sub
    Private Sub UpdateResultSets(ByRef c As ComboBox, ByRef S As SoilEstimationSet)
        c.Items.Clear()
        For Each r As SoilEstimateResultsGroup In S.RES
            c.Items.Add((r.Name))
        Next

        ' Preselects the first result, so a set with results always has a result type chosen.
        If c.Items.Count > 0 Then c.SelectedIndex = 0
    End Sub
    Private Sub CBX_SET_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SET.SelectedIndexChanged
        Dim setindex As Integer = CBX_SET.SelectedIndex
        If setindex < 0 Then Exit Sub
        UpdateResultSets(Me.CBX_ResultType, SoilEstimationSets(setindex))
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' The elevations are checked only when a set and a result type are both chosen; otherwise
        ' OK goes on and getFRM clears the map.
        If CBX_SET.SelectedIndex >= 0 AndAlso CBX_ResultType.SelectedIndex >= 0 AndAlso (Not IsNumeric(TXT_ELTOP.Text) OrElse Not IsNumeric(TXT_ELBOT.Text)) Then MsgBox("Enter a numeric value", MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value") : Exit Sub
        getvals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

End Class
End Namespace
