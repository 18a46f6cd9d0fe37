' Lets the user edit the two pressure properties pPRES_DRY and pPRES_WET of each soil in
' Project3D.Soils through a grid, or fill them from Soil_EstPressProp. The integer constructor
' fills the grid with UpdateFRM and shows the form modally. Only if OK set GetVals does it write
' the grid back with GetForm and reset all design sections. Grid row n always stands for soil n+1,
' so the soil at index 0 never appears. The XmlDocument constructor instead passes the form to
' AddControlFormToXml without showing it.
Namespace DEEPEX2014
Public Class FRM_Hsoil_EasyEditor
    ''' <summary>
    ''' Set only by the OK button, so it stays False on Cancel or any other close and the edits are
    ''' then discarded.
    ''' </summary>
    Public GetVals As Boolean
#Region "Initial"
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Sub New(ByRef MyN As Integer, ByRef nDES As Integer, ByRef MyWallIndex As Integer)
        ' controls dialog.

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        InitFormLocale()

        With Project3D
            LAB_Equation.Text += Project3D.GeneralInfo.UnitS
            ' update
            UpdateFRM(Project3D.Soils, DGV)

            ' Blocks until a button handler hides the form; hiding rather than closing lets the
            ' lines below still read DGV.
            Me.ShowDialog()
            If GetVals Then
                GetForm(Project3D.Soils, DGV)
                Call .ResetALLDesignSections()
            End If

        End With

    End Sub
    Private Sub InitFormLocale()
        Try
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "Update .. Get form data"
    Private Sub UpdateFRM(ByRef S As List(Of Soil), ByRef D As DataGridView)
        Dim i As Integer
        Dim n As Integer
        ' With three soils, for example, two rows are added: soil 1 in row 0 and soil 2 in row 1.
        ' With zero or one soil, no rows are added.
        For i = 1 To S.Count - 1
            D.Rows.Add()
            n = i - 1
            D.Item(0, n).Value = S(i).Name
            D.Item(1, n).Value = S(i).pPRES_DRY
            D.Item(2, n).Value = S(i).pPRES_WET
            D.Item(3, n).Value = "Estimate"

        Next i

    End Sub
    Private Sub GetForm(ByRef S As List(Of Soil), ByRef D As DataGridView)
        Dim i As Integer
        Dim n As Integer
        For i = 1 To S.Count - 1
            n = i - 1
            ' Reads rows by the same index shift as UpdateFRM, so row order must match the order
            ' in which the grid was filled.
            S(i).pPRES_DRY = D.Item(1, n).Value
            S(i).pPRES_WET = D.Item(2, n).Value

        Next i

    End Sub
#End Region
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub COL_EDIT(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV.CellMouseClick
        ' Reacts only to clicks in the Estimate column and ignores the header row, whose RowIndex
        ' is -1.
        If Not e.ColumnIndex = 3 OrElse e.RowIndex < 0 Then Return
        'Estimate soil props
        Dim PRES_DRY As Double
        Dim PRES_WET As Double
        Try
            Dim i As Integer = e.RowIndex
            ' Turns the row index into the soil index, undoing the one-place shift made in
            ' UpdateFRM.
            i += 1
            Dim S As String
            S = "This tool provides approximate estimates. Review estimates for engineering consistency. Do you want to proceed?"
            If MsgBox(S, MsgBoxStyle.YesNo, MyProgName & ":  Warning") = MsgBoxResult.Yes Then
                ' The water value given to the estimator always comes from the first stage of the
                ' first design section.
                Soil_EstPressProp(Project3D.Soils(i), PRES_DRY, PRES_WET, Project3D.DesignSections(0).Staging(0).Water.g, Project3D.GeneralInfo)
                DGV.Item(1, i - 1).Value = PRES_DRY
                DGV.Item(2, i - 1).Value = PRES_WET
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_EstimateAll_Click(sender As Object, e As EventArgs) Handles BTN_EstimateAll.Click
        'Estimate soil props All
        Dim S As String
        S = "This tool provides approximate estimates. Review estimates for engineering consistency. Do you want to proceed?"
        Dim PRES_DRY As Double
        Dim PRES_WET As Double
        If MsgBox(S, MsgBoxStyle.YesNo, MyProgName & ":  Warning") = MsgBoxResult.Yes Then
            Dim i As Integer
            ' Fills every row after a single prompt, and only the grid changes until OK is
            ' pressed.
            For i = 1 To Project3D.Soils.Count - 1
                Soil_EstPressProp(Project3D.Soils(i), PRES_DRY, PRES_WET, Project3D.DesignSections(0).Staging(0).Water.g, Project3D.GeneralInfo)
                DGV.Item(1, i - 1).Value = PRES_DRY
                DGV.Item(2, i - 1).Value = PRES_WET
            Next i
        End If

    End Sub

End Class
End Namespace
