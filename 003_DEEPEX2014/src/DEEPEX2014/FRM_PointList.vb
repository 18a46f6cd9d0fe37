' Shows a modal dialog for editing a list of points as two numeric columns in the grid DGR_L. Each
' constructor does the whole round trip: UpdateFRM fills the grid from the caller's list,
' ShowDialog blocks until OK or Cancel hides the form, and GetFRM runs only if GetVals is True.
' GetFRM clears the list and refills it from the grid rows. For Node3D, the IsXY flag picks
' whether the second column carries Y or Z, and the same flag goes to both fill and write-back.
' Buttons can shift every second-column value by a typed amount or insert a row, and cell
' validation refuses text that cannot become a Double.
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014

Public Class FRM_PointList
    ''' <summary>
    ''' Set by OK (True) and Cancel (False) and read by each constructor after ShowDialog returns.
    ''' It starts False, so closing the window another way leaves the caller's list untouched.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' The list object passed in is emptied and refilled in place when OK is pressed, so the caller
    ''' sees the edited points in that same list.
    ''' </summary>
    Friend Sub New(ByRef PL As List(Of Dpoint))

        InitializeComponent()
        UpdateFRM(PL, DGR_L)
        ShowDialog()
        If GetVals Then GetFRM(PL, DGR_L)

    End Sub

    Friend Sub New(ByRef PL As List(Of NODE))

        InitializeComponent()
        UpdateFRM(PL, DGR_L)
        ShowDialog()
        If GetVals Then GetFRM(PL, DGR_L)

    End Sub
    Friend Sub New(ByRef PL As List(Of PointF))

        InitializeComponent()
        UpdateFRM(PL, DGR_L)
        ShowDialog()
        If GetVals Then GetFRM(PL, DGR_L)

    End Sub
    ''' <summary>
    ''' With IsXY False (the default), the grid shows X and Z under the existing header. With IsXY
    ''' True, it shows X and Y, and column 1 is retitled "Y".
    ''' </summary>
    Friend Sub New(ByRef PL As List(Of Node3D), Optional IsXY As Boolean = False)

        InitializeComponent()
        UpdateFRM(PL, DGR_L, IsXY)
        If IsXY Then
            DGR_L.Columns(1).HeaderText = "Y"
        End If
        ShowDialog()
        If GetVals Then GetFRM(PL, DGR_L, IsXY)

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        Hide()

    End Sub

    Private Sub UpdateFRM(ByRef PL As List(Of ModMain.Dpoint), ByRef D As DataGridView)

        D.Rows.Clear()
        ' N starts at -1 and is incremented after each Rows.Add, so it always indexes the row just
        ' added. For example, three points fill rows 0, 1 and 2.
        Dim N As Int32 = -1
        For Each T In PL
            D.Rows.Add()
            N += 1
            D.Item(0, N).Value = T.X
            D.Item(1, N).Value = T.Y
        Next

    End Sub
    Private Sub UpdateFRM(ByRef PL As List(Of PointF), ByRef D As DataGridView)

        D.Rows.Clear()
        Dim N As Int32 = -1
        For Each T In PL
            D.Rows.Add()
            N += 1
            D.Item(0, N).Value = T.X
            D.Item(1, N).Value = T.Y
        Next

    End Sub
    Private Sub UpdateFRM(ByRef PL As List(Of NODE), ByRef D As DataGridView)

        D.Rows.Clear()
        Dim N As Int32 = -1
        For Each T In PL
            D.Rows.Add()
            N += 1
            D.Item(0, N).Value = T.X
            D.Item(1, N).Value = T.Y
        Next

    End Sub
    Private Sub UpdateFRM(ByRef PL As List(Of Node3D), ByRef D As DataGridView, Optional IsXY As Boolean = False)

        D.Rows.Clear()
        Dim N As Int32 = -1
        If IsXY Then
            For Each T In PL
                D.Rows.Add()
                N += 1
                D.Item(0, N).Value = T.X
                D.Item(1, N).Value = T.Y
            Next
        Else
            For Each T In PL
                D.Rows.Add()
                N += 1
                D.Item(0, N).Value = T.X
                D.Item(1, N).Value = T.Z
            Next
        End If


    End Sub

    ''' <summary>
    ''' Skips the IsNewRow placeholder that the grid keeps for typing a new entry, so only real rows
    ''' become points. Cell values reach the fields through implicit conversion from Object.
    ''' </summary>
    Private Sub GetFRM(ByRef PL As List(Of ModMain.Dpoint), ByRef D As DataGridView)

        PL.Clear()
        For I = 0 To D.Rows.Count - 1
            If Not D.Rows(I).IsNewRow Then
                Dim LT As Dpoint
                LT.X = D.Item(0, I).Value
                LT.Y = D.Item(1, I).Value
                PL.Add(LT)
            End If
        Next

    End Sub
    Private Sub GetFRM(ByRef PL As List(Of PointF), ByRef D As DataGridView)

        PL.Clear()
        For I = 0 To D.Rows.Count - 1
            If Not D.Rows(I).IsNewRow Then
                Dim LT As PointF = New PointF
                LT.X = D.Item(0, I).Value
                LT.Y = D.Item(1, I).Value
                PL.Add(LT)
            End If
        Next

    End Sub
    Private Sub GetFRM(ByRef PL As List(Of NODE), ByRef D As DataGridView)

        PL.Clear()
        For I = 0 To D.Rows.Count - 1
            If Not D.Rows(I).IsNewRow Then
                ' Only X and Y are set, so any other members keep what New NODE(False) gives them
                ' rather than the values of the original node.
                Dim LT As NODE = New NODE(False)
                LT.X = D.Item(0, I).Value
                LT.Y = D.Item(1, I).Value
                PL.Add(LT)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Each Node3D is new, and only X plus the coordinate chosen by IsXY is written. The third
    ''' coordinate of the original points is not carried over.
    ''' </summary>
    Private Sub GetFRM(ByRef PL As List(Of Node3D), ByRef D As DataGridView, Optional IsXY As Boolean = False)

        PL.Clear()
        If IsXY Then
            For I = 0 To D.Rows.Count - 1
                If Not D.Rows(I).IsNewRow Then
                    Dim LT As Node3D = New Node3D
                    LT.X = D.Item(0, I).Value
                    LT.Y = D.Item(1, I).Value
                    PL.Add(LT)
                End If
            Next
        Else
            For I = 0 To D.Rows.Count - 1
                If Not D.Rows(I).IsNewRow Then
                    Dim LT As Node3D = New Node3D
                    LT.X = D.Item(0, I).Value
                    LT.Z = D.Item(1, I).Value
                    PL.Add(LT)
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Acts only while a cell is being edited. Assigning FormattedValue to a Double throws for text
    ''' such as "abc", and e.Cancel then keeps focus in the cell until a number such as "2.5" is
    ''' entered.
    ''' </summary>
    Private Sub DGV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_L.CellValidating
        Dim K As Int32 = DGR_L.Rows.Count - 1
        If Not DGR_L.IsCurrentCellInEditMode Then Exit Sub
        Try
            Dim T As Double = e.FormattedValue
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Value not acceptable")
            e.Cancel = True
        End Try

    End Sub
    Private Sub DGR_L_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_L.CellValidated
        Dim N As Int32 = DGR_L.CurrentCell.ColumnIndex
        Dim M As Int32 = DGR_L.CurrentCell.RowIndex
        Dim K As Int32 = DGR_L.Rows.Count - 1
        Try
            Dim T As Double = DGR_L(N, M).Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses the offset with CDbl and leaves the grid unchanged if that fails. Otherwise it adds
    ''' the offset to column 1 (Y or Z) of every real row, so an offset of 1.5 turns 10 into 11.5.
    ''' </summary>
    Private Sub BTN_MoveUp_Click(sender As Object, e As EventArgs) Handles BTN_MoveUp.Click

        Dim T As Double
        Try
            T = CDbl(TXT_MoveUp.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName & ": Value not acceptable")
            Exit Sub
        End Try
        For I = 0 To DGR_L.Rows.Count - 1
            If Not DGR_L.Rows(I).IsNewRow Then
                Dim N As Double = DGR_L.Item(1, I).Value
                N += T
                DGR_L.Item(1, I).Value = N
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works like the move-up handler but subtracts the amount read from TXT_MoveDown, so 1.5 turns
    ''' 10 into 8.5.
    ''' </summary>
    Private Sub BTN_MoveDown_Click(sender As Object, e As EventArgs) Handles BTN_Move.Click

        Dim T As Double
        Try
            T = CDbl(TXT_MoveDown.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, MyProgName & ": Value not acceptable")
            Exit Sub
        End Try
        For I = 0 To DGR_L.Rows.Count - 1
            If Not DGR_L.Rows(I).IsNewRow Then
                Dim N As Double = DGR_L.Item(1, I).Value
                N += -T
                DGR_L.Item(1, I).Value = N
            End If
        Next

    End Sub

    ''' <summary>
    ''' Inserts a row at the current row's index, which pushes the current row down. X and Y are
    ''' never assigned, so the new row holds 0 and 0. Nothing happens on the placeholder row, and
    ''' any exception, such as having no current row, is swallowed.
    ''' </summary>
    Private Sub BTN_Insert_L_Click(sender As Object, e As EventArgs) Handles BTN_Insert_L.Click

        Dim K As Int32
        Dim X As Double
        Dim Y As Double
        Try
            K = DGR_L.CurrentRow.Index
            If DGR_L.Rows(K).IsNewRow Then Exit Sub
            DGR_L.Rows.Insert(K, 1)
            DGR_L.Item(0, K).Value = X
            DGR_L.Item(1, K).Value = Y
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clearing GetVals makes the constructor skip GetFRM, so the caller's list keeps its original
    ''' contents.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        GetVals = False
        Hide()

    End Sub

End Class
End Namespace
