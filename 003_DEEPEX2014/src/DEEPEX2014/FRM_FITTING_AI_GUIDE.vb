' Modal dialog that shows, for each wall and stage of a design section, whether inclinometer
' displacement data exists and whether it is fitted. The user can open a cell to edit that data,
' or fill in missing fitted data in one step. The constructor backs up the project, builds the
' grid, keeps the section in DS1 for the click handlers, and then blocks in ShowDialog. When OK or
' Cancel hides the form, GetVals tells the constructor whether to keep the result.
Imports DEEPEX2014
Imports Elegant.Ui

Namespace DEEPEX2014
Public Class FRM_FITTING_AI_GUIDE
    Inherits System.Windows.Forms.Form

#Region "AI"

#Region "Functions"


    Friend Sub New(ByRef DS As DesignSection)
        Me.InitializeComponent()
        MOD_UNDO.MyBackUp.BackUpProject(Project3D, 1, Nothing)
        UpdateDGV(DS, DGV)
        DS1 = DS

        Me.ShowDialog()

        If GetVals Then

        Else
            If ValsEDITED Then ' if the design was cancelled restore the project as it was before the function was called.
                MOD_UNDO.MyBackUp.RestoreFromPreviousLevel(Project3D)
            End If
        End If

    End Sub


    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub UpdateDGV(ByRef DS As DesignSection, ByRef D As DataGridView)
        Dim numStages = DS.GetNumberOfStages
        Dim numWalls = DS.GetNumberOfWalls

        ' Add Columns to datagrid
        For i = 0 To numWalls
            Dim colName As New DataGridViewButtonColumn
            colName.SortMode = DataGridViewColumnSortMode.NotSortable
            colName.Width = 100

            ' The loop is inclusive, so numWalls = 2 yields columns Wall 0, Wall 1 and Wall 2. The
            ' column index equals the wall index, which the click handler relies on.
            colName.HeaderText = "Wall " & i
            colName.Text = ""

            D.Columns.Add(colName)

        Next
        D.AllowUserToAddRows = False
        D.AllowUserToDeleteRows = False

        UpdateDGVitems(DS, D)
    End Sub

    Private Sub UpdateDGVitems(ByRef DS As DesignSection, ByRef D As DataGridView)
        Dim numStages = DS.GetNumberOfStages
        Dim numWalls = DS.GetNumberOfWalls

        ' Add rows to dgv
        D.RowHeadersWidth = 100
        ' Clearing first lets Button1 refresh the grid without stacking duplicate rows, while the
        ' columns built once in UpdateDGV are kept.
        D.Rows.Clear()
        ' Inclusive like the column loop, so row index equals stage index, matching the Stages and
        ' S lookups.
        For stage = 0 To numStages
            D.Rows.Add()
            D.Rows(stage).HeaderCell.Value = DS.Stages(stage).Name

            ' Fill the dgv with values
            For wall = 0 To numWalls
                D.Item(wall, stage).Value = GetDGVitemText(DS.Staging(wall).S(stage))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gives "No data" when there is no inclinometer X displacement. Otherwise it gives the delta
    ''' symbol with ".x" or ".x.fitted", depending on the fitted flag.
    ''' </summary>
    Private Function GetDGVitemText(ByRef s As Stage) As String
        Dim s1 As String = "No data"
        If s.HasInclinoDX = True Then

            If s.HasInclinoDXfitted Then
                s1 = GREEK_DELTA + ".x.fitted"
            Else
                s1 = GREEK_DELTA + ".x"
            End If

        End If

        Return s1
    End Function

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Dim row = e.RowIndex
        Dim col = e.ColumnIndex

        ' Header clicks report index -1 and have no stage or wall behind them.
        If col < 0 OrElse row < 0 Then
            Exit Sub
        End If

        Dim d As New FRM_InclinometerMomentData(DS1.Staging(col).S(row).InclinoRead, DS1, Project3D, row)
        ' The cell text is refreshed only when the edit form reports accepted values.
        If d.GetVals Then
            DGV.Item(col, row).Value = GetDGVitemText(DS1.Staging(col).S(row))
        End If

    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DeepCalculator.CalculateMissingFittedDXinclino(DS1)
        UpdateDGVitems(DS1, DGV)
    End Sub
#End Region

#Region "Parameters"
    Public GetVals As Boolean = False
    Public ValsEDITED As Boolean = False
    Dim DS1 As New DesignSection


#End Region

#End Region

End Class
End Namespace
