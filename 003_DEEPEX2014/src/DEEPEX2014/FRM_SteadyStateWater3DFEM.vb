' Edits each 3D stage's water settings through a working copy rather than the stage objects
' themselves. The constructor pads the stage list to the project's stage count, copies each
' stage's six values into an Integer array in Work, and lists the stages. Changing stage saves the
' combo and grid into the previous stage's array (StoreStage) and then loads the new one
' (ShowStage). OK saves the shown stage once more and writes Work back into the stage objects.
Namespace DEEPEX2014
''' <summary>
''' Sets the water analysis of the 3D finite-element stages (FEM3D_Stage_properties.WaterAnalysis:
''' hydrostatic, steady-state confined flow or dry) and, for steady-state flow, whether each side
''' of the model box is open or closed to flow. Edits are kept per stage while the dialog is open
''' and written to the stage list on OK (DialogResult OK). The caller shows the dialog.
''' </summary>
Partial Public Class FRM_SteadyStateWater3DFEM

    Private StagePropsRef As List(Of FEM3D_Stage_properties)
    ''' <summary>
    ''' One array per stage: index 0 is the water analysis, and indices 1 to 5 are the flow
    ''' boundaries in the order of Sides, with 1 for closed and 0 for open.
    ''' </summary>
    Private Work As New List(Of Integer())
    ''' <summary>
    ''' It stays -1 until the first stage selection, so StoreStage has nothing to save before then.
    ''' </summary>
    Private CurStage As Integer = -1
    Private Shared ReadOnly Sides() As String = {"X min", "X max", "Y min", "Y max", "Z min (base)"}

    Public Sub New(ByRef StageProps As List(Of FEM3D_Stage_properties), ByVal Stg As Integer)
        InitializeComponent()
        StagePropsRef = StageProps
        Dim mx As Integer = Project3D.MaxNumberOfStages()
        ' With mx = 3 the list is padded to 4 entries, one for each of stages 0 to 3, while a
        ' longer list is kept as it is.
        Do While StagePropsRef.Count < mx + 1
            StagePropsRef.Add(New FEM3D_Stage_properties)
        Loop
        For i As Integer = 0 To StagePropsRef.Count - 1
            Dim P As FEM3D_Stage_properties = StagePropsRef(i)
            Work.Add({P.WaterAnalysis, P.FlowBoundary_Xmin, P.FlowBoundary_Xmax, P.FlowBoundary_Ymin, P.FlowBoundary_Ymax, P.FlowBoundary_Zmin})
            CBX_Stage.Items.Add(CStr(i) & ": Stage")
        Next
        For Each s As String In Sides
            DGR.Rows.Add(s, "Open")
        Next
        ' Setting the index fires the stage handler, which shows that stage. Stg is clamped, so -1
        ' shows stage 0 and a value past the end shows the last stage.
        CBX_Stage.SelectedIndex = Math.Max(0, Math.Min(Stg, CBX_Stage.Items.Count - 1))
    End Sub

    Private Sub StoreStage()
        If CurStage < 0 Then Exit Sub
        ' Commits a cell still being edited, so that its new Open/Closed text is in Value before
        ' it is read.
        DGR.EndEdit()
        Dim w() As Integer = Work(CurStage)
        w(0) = Math.Max(CBX_Water.SelectedIndex, 0)
        For i As Integer = 0 To Sides.Length - 1
            w(i + 1) = If(CStr(DGR(1, i).Value) = "Closed", 1, 0)
        Next
    End Sub

    Private Sub ShowStage()
        Dim w() As Integer = Work(CurStage)
        ' A stored value outside 0 to 2 is shown, and later stored, as 2.
        CBX_Water.SelectedIndex = If(w(0) >= 0 AndAlso w(0) <= 2, w(0), 2)
        For i As Integer = 0 To Sides.Length - 1
            DGR(1, i).Value = If(w(i + 1) = 1, "Closed", "Open")
        Next
        DGR.Enabled = (CBX_Water.SelectedIndex = 1)
    End Sub

    Private Sub CBX_Stage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Stage.SelectedIndexChanged
        If CBX_Stage.SelectedIndex = CurStage Then Exit Sub
        StoreStage()
        CurStage = CBX_Stage.SelectedIndex
        ShowStage()
    End Sub

    Private Sub CBX_Water_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Water.SelectedIndexChanged
        DGR.Enabled = (CBX_Water.SelectedIndex = 1)
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        StoreStage()
        For i As Integer = 0 To StagePropsRef.Count - 1
            ' With the box checked, every stage receives the shown stage's array, so all stages
            ' get identical settings.
            Dim w() As Integer = If(CHK_AllStages.Checked, Work(CurStage), Work(i))
            Dim P As FEM3D_Stage_properties = StagePropsRef(i)
            P.WaterAnalysis = w(0)
            P.FlowBoundary_Xmin = w(1) : P.FlowBoundary_Xmax = w(2)
            P.FlowBoundary_Ymin = w(3) : P.FlowBoundary_Ymax = w(4)
            P.FlowBoundary_Zmin = w(5)
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
