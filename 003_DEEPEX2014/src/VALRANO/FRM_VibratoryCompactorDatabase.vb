' Lists roller compactors from the standard database in a grid and hands one row's name, drum
' width and a chosen force or weight back to the caller. The parameterless constructor loads the
' list, fills the grid and shows the form modally. An import button then calls PassVals, which
' fills the public val fields, sets GetVals and hides the form so the dialog returns.
Namespace DEEPEX2014
Public Class FRM_VibratoryCompactorDatabase
    Public ExportIndx As Integer = -1
    Public GetVals As Boolean
    Public valWeightCalc As Double
    Public valName As String
    Public valWidth As Double
    ''' <summary>
    ''' PassVals indexes this list by grid row index, so its order must match the grid rows.
    ''' </summary>
    Private R As New List(Of MOD_Compaction_Pressures.RollerCompactor)

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Dim str(,) As String
        MOD_Localization.InitFormLocale(Me)
        MOD_Compaction_Pressures.RollerCompactor.ReadFromStandardDatabase(R, MOD_3D_Project.Project3D.GeneralInfo)
        str = MOD_Compaction_Pressures.RollerCompactor.GenerateSummaryTable(R, MOD_3D_Project.Project3D.GeneralInfo)
        Call MOD_DesignSections.GenerateGridFromString(DGV, str, True, False)
        DGV.RowHeadersWidth = 150
        ' Blocks inside the constructor until the form is hidden or closed, so results are
        ' readable once New returns.
        Me.ShowDialog()

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Marks that the val fields hold no picked values.
        Me.GetVals = False
    End Sub
    Private Sub BTN_ImportHigh_Click(sender As Object, e As EventArgs) Handles BTN_ImportHigh.Click
        Dim indx As Integer
        indx = DGV.CurrentRow.Index
        If indx < 0 Then Exit Sub
        Call PassVals(indx, 0)
    End Sub
    Private Sub BTN_ImportLow_Click(sender As Object, e As EventArgs) Handles BTN_ImportLow.Click
        Dim indx As Integer
        indx = DGV.CurrentRow.Index
        If indx < 0 Then Exit Sub
        Call PassVals(indx, 1)
    End Sub
    Private Sub BTN_IMPORT_WEIGHT_Click(sender As Object, e As EventArgs) Handles BTN_IMPORT_WEIGHT.Click
        Dim indx As Integer
        indx = DGV.CurrentRow.Index
        If indx < 0 Then Exit Sub
        Call PassVals(indx, 2)

    End Sub
    ''' <summary>
    ''' type chooses what goes into valWeightCalc; for example, PassVals(3, 1) copies row 3's name,
    ''' drum width and CentrifugalForceLow. Any other type leaves valWeightCalc unchanged.
    ''' </summary>
    Public Sub PassVals(ByRef i As Integer, ByRef type As Integer)
        '0- high, 1-low, 2-weight
        Me.GetVals = True
        valName = R(i).Name
        valWidth = R(i).DrumWidth
        Select Case type
            Case 0
                valWeightCalc = R(i).CentrifugalForceHigh
            Case 1
                valWeightCalc = R(i).CentrifugalForceLow
            Case 2
                valWeightCalc = R(i).Weight
        End Select
        ' Hiding ends the modal dialog but keeps the form, so the caller can still read the
        ' fields.
        Me.Hide()
    End Sub


End Class
End Namespace
