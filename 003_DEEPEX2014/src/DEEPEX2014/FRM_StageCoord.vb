' Modal editor for the ground-surface polylines (X, Y point lists) of every construction stage of
' one design section. Each working constructor shows the dialog itself and blocks in ShowDialog,
' so any code after that call runs only once the form is hidden. Picking a stage in LST_ST refills
' the grids: DGR_L for the left side, DGR_R for the right or centre side, and DGRRR for the side
' right of the right wall. Each grid edit is checked in CellValidating, written into Project3D in
' CellValidated, and followed by AdjustSurfaceLoads. The fields nSectionCur, iWLEFT/iWRIGHT and
' IsUpdating are shared by all handlers; negative wall indexes select whole-section mode, where
' edits go to Stages and Staging(0)/Staging(1), and non-negative ones select single-wall mode,
' where edits go to Staging(wall).
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_StageCoord
    ''' <summary>
    ''' Stage index to select when the list is first filled; afterwards it tracks the last stage
    ''' picked in LST_ST.
    ''' </summary>
    Private nST1 As Integer
    ''' <summary>
    ''' nSectionCur is the design section actually edited, after GetMyDSparent has remapped the
    ''' caller's index; nStages holds the last stage index, because stages run from 0 to
    ''' GetNumberOfStages inclusive.
    ''' </summary>
    Private nSectionCur, nStages, StageCur As Integer
    ''' <summary>
    ''' Set while LST_ST refills the grids, so that the CellValidated handlers do not write the
    ''' values being loaded back into the model.
    ''' </summary>
    Private IsUpdating As Boolean
    ''' <summary>
    ''' Wall whose left and right surfaces are edited; -1 on both means whole-section mode. Only the
    ''' per-wall constructor sets them, both to the same index.
    ''' </summary>
    Private iWLEFT As Integer = -1
    Private iWRIGHT As Integer = -1

    ''' <summary>
    ''' Set only by the per-wall constructor when the wall index is above 1. The stage-list handler
    ''' then loads both grids from Staging of that wall.
    ''' </summary>
    Private ShowOnlyOneWallIndex As Integer = -1


    ''' <summary>
    ''' Constructor used for localization: it builds the controls and registers them in the given
    ''' XML document through AddControlFormToXml. It does not show the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitFormLocale()

        'Localization
        AddControlFormToXml(Me, xDoc, node)


    End Sub
    ''' <summary>
    ''' Whole-section editor: n is the stage selected first, and nStages1/StageCur1 seed the
    ''' duplicate-range boxes. The dialog runs modally and is disposed after it is hidden.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal nSectionCur1 As Integer, ByVal nStages1 As Integer, ByVal StageCur1 As Integer)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        InitFormLocale()


        nSectionCur = nSectionCur1

        ' The index passed in is replaced by the one GetMyDSparent returns, and every later lookup
        ' uses this replaced value.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        nStages = nStages1
        StageCur = StageCur1
        ' Default duplicate range starts one after the current stage but never past the last, e.g.
        ' nStages=5, StageCur=2 gives 3, while StageCur=5 gives 5.
        TXT_Stage1.Text = Math.Min(nStages, StageCur + 1)
        TXT_Stage2.Text = nStages1

        ' Without a right wall, the panel and group for the area right of the right wall are
        ' hidden and the form is narrowed to the list plus the middle group. With one, the middle
        ' grid holds the centre surface between the walls.
        If Project3D.DesignSections(nSectionCur).UseRightWall = False Then
            Panel2.Visible = False
            GroupBox3.Visible = False
            Me.Width = LST_ST.Width + 30 + GroupBox2.Left + GroupBox2.Width
        Else
            GroupBox2.Text = "Center"
        End If

        nST1 = n

        ' UpdateStageList selects stage n, which fires LST_ST_SelectedIndexChanged and fills the
        ' grids before the dialog appears. Errors from either call are shown in a message box
        ' rather than thrown out of the constructor.
        Try
            UpdateStageList(nST1)
            Me.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Error")
        End Try


        Try
        Catch ex As Exception
        End Try
        Try
            Me.Dispose()
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Single-wall editor: Windex is used as both left and right wall index, so both grids show
    ''' Staging(Windex). The ByRef parameters are only read.
    ''' </summary>
    Friend Sub New(ByRef Windex As Integer, ByRef StageCur1 As Integer, ByRef NSectionCur1 As Integer)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        nSectionCur = NSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        nStages = Project3D.DesignSections(nSectionCur).GetNumberOfStages
        StageCur = StageCur1
        TXT_Stage1.Text = Math.Min(nStages, StageCur + 1)
        TXT_Stage2.Text = nStages
        iWLEFT = Windex
        iWRIGHT = Windex


        ' In wall mode the right-of-right-wall panel is never shown, and the group titles get the
        ' wall index appended.
        Panel2.Visible = False
        GroupBox3.Visible = False
        Me.Width = Panel5.Width + GroupBox2.Left + GroupBox2.Width + 10
        GroupBox1.Text = GroupBox1.Text & " wall " & Windex
        GroupBox2.Text = GroupBox2.Text & " wall " & Windex

        ' The last stage is selected first, because nST1 is set to the last stage index.
        nST1 = nStages

        Try
            ' For wall 0 or 1 ShowOnlyOneWallIndex stays -1. The list handler still loads
            ' Staging(Windex), because iWLEFT and iWRIGHT are both non-negative.
            If Windex > 1 Then
                ShowOnlyOneWallIndex = Windex
                Me.Text = Me.Text & " left and right of wall " & Windex
            End If
            UpdateStageList(nST1)
            Me.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Error")
        End Try

        ' Runs after the dialog has been hidden, whichever button hid it. For stages 0..N it hands
        ' Array_Copy this wall's left surface with the previous wall's right surface, and this
        ' wall's right surface with the next wall's left surface. E.g. Windex=2, NW=3 pairs
        ' Staging(2)L with Staging(1)R and Staging(2)R with Staging(3)L.
        With Project3D.DesignSections(nSectionCur)
            Dim NW As Integer = .GetNumberOfWalls
            If NW > 0 Then
                ' Wall 0 has no wall to its left, so the left pairing needs iWLEFT of at least 1.
                If iWLEFT > 0 Then
                    Dim N As Integer = .GetNumberOfStages()
                    For i = 0 To N
                        Array_Copy(.Staging(iWLEFT).S(i).SurfaceL, .Staging(iWLEFT - 1).S(i).SurfaceR, -1)
                    Next
                End If
                If iWRIGHT >= 0 And iWRIGHT < NW Then
                    Dim N As Integer = .GetNumberOfStages()
                    For i = 0 To N
                        Array_Copy(.Staging(iWRIGHT).S(i).SurfaceR, .Staging(iWRIGHT + 1).S(i).SurfaceL, -1)
                    Next
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Adds one entry per stage, "Stage 0" to "Stage N", so list positions equal stage indexes. An
    ''' out-of-range n1 makes setting SelectedIndex throw; the exception is swallowed, leaving
    ''' nothing selected and the grids empty.
    ''' </summary>
    Private Sub UpdateStageList(ByVal n1 As Integer)
        'Aggiorno la listbox delle fasi presenti all'elenco delle fasi costruttive
        Dim i As Integer
        Dim N As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages

        For i = 0 To N
            LST_ST.Items.Add("Stage " & i)
        Next
        Try
            LST_ST.SelectedIndex = n1
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fills DGR_L from the section's Stages(n).SurfaceL, one row per point in array order, so grid
    ''' row i is surface point i. The upper-bound read is outside the Try, so a bad stage index
    ''' reaches the caller, while a failure inside the loop leaves a partly filled grid.
    ''' </summary>
    Sub Update_L_DTB(ByRef n As Integer)
        DGR_L.Rows.Clear()
        Dim i, nUp As Integer
        nUp = Project3D.DesignSections(nSectionCur).Stages(n).SurfaceL.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGR_L, Project3D.DesignSections(nSectionCur).Stages(n).SurfaceL(i).X, Project3D.DesignSections(nSectionCur).Stages(n).SurfaceL(i).Y)
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Same filling as the one-argument overload, but from the given stage list, which is the
    ''' wall's Staging(...).S in wall mode.
    ''' </summary>
    Private Sub Update_L_DTB(ByRef n As Integer, ByRef S As List(Of MOD_StageClass.Stage))
        DGR_L.Rows.Clear()
        Dim i, nUp As Integer
        nUp = S(n).SurfaceL.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGR_L, S(n).SurfaceL(i).X, S(n).SurfaceL(i).Y)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills DGR_R from Stages(n).SurfaceR, which is the centre surface when the section uses a
    ''' right wall. Grid row i matches surface point i.
    ''' </summary>
    Sub Update_R_DTB(ByRef n As Integer)
        DGR_R.Rows.Clear()
        Dim i, nUp As Integer
        nUp = Project3D.DesignSections(nSectionCur).Stages(n).SurfaceR.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGR_R, Project3D.DesignSections(nSectionCur).Stages(n).SurfaceR(i).X, Project3D.DesignSections(nSectionCur).Stages(n).SurfaceR(i).Y)
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fills DGR_R from the right surface of stage n in Staging(nW).
    ''' </summary>
    Sub Update_R_DTB(ByRef n As Integer, ByRef nW As Integer)
        DGR_R.Rows.Clear()
        Dim i, nUp As Integer
        nUp = Project3D.DesignSections(nSectionCur).Staging(nW).S(n).SurfaceR.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGR_R, Project3D.DesignSections(nSectionCur).Staging(nW).S(n).SurfaceR(i).X, Project3D.DesignSections(nSectionCur).Staging(nW).S(n).SurfaceR(i).Y)
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fills DGR_R from the right surface of stage n in the given list.
    ''' </summary>
    Private Sub Update_R_DTB(ByRef n As Integer, ByRef S As List(Of MOD_StageClass.Stage))
        DGR_R.Rows.Clear()
        Dim i, nUp As Integer
        nUp = S(n).SurfaceR.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGR_R, S(n).SurfaceR(i).X, S(n).SurfaceR(i).Y)
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills DGRRR from Staging(1), the right wall's staging, with the surface to the right of that
    ''' wall.
    ''' </summary>
    Sub Update_RR_DTB(ByRef n As Integer)
        DGRRR.Rows.Clear()
        Dim i, nUp As Integer
        nUp = Project3D.DesignSections(nSectionCur).Staging(1).S(n).SurfaceR.GetUpperBound(0)
        Try
            For i = 0 To nUp
                Add_Row(DGRRR, Project3D.DesignSections(nSectionCur).Staging(1).S(n).SurfaceR(i).X, Project3D.DesignSections(nSectionCur).Staging(1).S(n).SurfaceR(i).Y)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends an empty row and writes X into column 0 and Y into column 1 of the row at Rows.Count
    ''' - 1.
    ''' </summary>
    Sub Add_Row(ByRef DT As DataGridView, ByVal x1 As Double, ByVal y1 As Double)
        DT.Rows.Add()
        Dim newrownum As Integer = DT.Rows.Count - 1
        DT(0, newrownum).Value = x1
        DT(1, newrownum).Value = y1
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        ' The section-wide clean-up below runs only in whole-section mode. In wall mode the
        ' constructor's Array_Copy block does the syncing after the dialog is hidden.
        If iWLEFT < 0 And iWRIGHT < 0 Then
            'caso normale, con solo una sezione
            Dim N, nP, NW As Integer
            ' With a right wall, for every stage the last point of the centre surface (Staging(0)
            ' right) is snapped to the right wall's X. The point at the same index of Staging(1)'s
            ' left surface gets that X too, which relies on both surfaces having the same upper
            ' bound.
            If Project3D.DesignSections(nSectionCur).UseRightWall Then
                N = Project3D.DesignSections(nSectionCur).GetNumberOfStages
                For i = 0 To N
                    nP = Project3D.DesignSections(nSectionCur).Staging(0).S(i).SurfaceR.GetUpperBound(0)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).SurfaceR(nP).X = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceL(nP).X = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X
                Next
                NW = Project3D.DesignSections(nSectionCur).GetNumberOfWalls
                ' A third staging exists only with more than one wall, so only then is the right
                ' wall's right surface handed on to Staging(2)'s left surface.
                If NW > 1 Then
                    Call CopyStageSurfaceRightSideToLeft(Project3D.DesignSections(nSectionCur).Staging(1).S, Project3D.DesignSections(nSectionCur).Staging(2).S)

                End If


            End If

            UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)

            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
        'Elimino i punti doppi da stages e surfaces
        Dim n1 As Integer

        ' Runs in both modes; a positive count means points were removed, and the user is told.
        n1 = Project3D.DesignSections(nSectionCur).ExamineDoublePointsInSurfaces()
        If n1 > 0 Then
            Dim str As String
            str = "Double or incosistent points in all surfaces removed."
            MsgBox(str, vbOKOnly, MyProgName & ": Double points")

        End If

        ' The form is hidden rather than closed, which returns control to the constructor after
        ' ShowDialog.
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()

    End Sub


    ''' <summary>
    ''' Reloads the grids for the newly selected stage; -1, as during list clearing, leaves the
    ''' grids alone.
    ''' </summary>
    Private Sub LST_ST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_ST.SelectedIndexChanged
        Dim i As Integer
        i = LST_ST.SelectedIndex
        If i >= 0 Then
            nST1 = i
            IsUpdating = True
            If ShowOnlyOneWallIndex < 0 Then
                ' In wall mode, both grids come from the same wall's stage list: left surface into
                ' DGR_L and right surface into DGR_R.
                If iWLEFT >= 0 And iWRIGHT >= 0 Then
                    Update_L_DTB(i, Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S)
                    Update_R_DTB(i, Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S)
                Else
                    Update_L_DTB(i)
                    Update_R_DTB(i)
                    ' DGRRR is filled only when a right wall is used and the section has at least
                    ' one wall.
                    If Project3D.DesignSections(nSectionCur).UseRightWall = True And Project3D.DesignSections(nSectionCur).GetNumberOfWalls() > 0 Then
                        Update_RR_DTB(i)
                    End If
                End If
            Else
                ' Points iWLEFT at the single wall being shown, so the later edits and duplicates
                ' in this form use that wall's Staging.
                iWLEFT = ShowOnlyOneWallIndex
                Update_L_DTB(i, Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S)
                Update_R_DTB(i, Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S)

            End If
        End If
        IsUpdating = False
    End Sub

    ''' <summary>
    ''' The first row, at the left limit, and the last row, the point at the wall, are protected.
    ''' Any other deletion is first applied to the model at the same index, so grid and surface stay
    ''' aligned once the grid removes its row.
    ''' </summary>
    Private Sub DGR_L_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_L.UserDeletingRow
        Dim n As Integer
        n = e.Row.Index
        Dim N1 As Integer = DGR_L.Rows.Count - 1
        If n = 0 Then
            Dim str As String
            str = "First row can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        ElseIf n = N1 Then
            Dim str As String
            str = "Last row (point at wall) can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        End If

        ' Whole-section mode deletes from Stages; wall mode deletes from the wall's own stage
        ' list. The True argument marks the left surface.
        If iWLEFT < 0 Then
            Erase_SurfacePoint(Project3D.DesignSections(nSectionCur).Stages(LST_ST.SelectedIndex), n, True)
        Else
            With Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S
                Erase_SurfacePoint(.Item(LST_ST.SelectedIndex), n, True)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Runs before a cell edit is committed and checks the cell's current Value. A value that
    ''' cannot convert to Double lands in the Catch, which shows the exception and cancels the edit.
    ''' </summary>
    Private Sub DGR_L_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_L.CellValidating
        Dim ix, iy, N As Integer
        ix = DGR_L.CurrentCell.ColumnIndex
        iy = DGR_L.CurrentCell.RowIndex
        N = DGR_L.Rows.Count - 1

        Dim y1, x0, x1, x2, y0, y2 As Double
        Try
            x1 = DGR_L.Item(ix, iy).Value
            ' Whole-section mode, X column only: row 0 is pinned to ProjectInfo.Left and the last
            ' row to wall 0's X. A middle X outside its neighbours is replaced by their midpoint,
            ' e.g. neighbours 2 and 6 give 4.
            If iWLEFT < 0 Then
                If ix = 0 Then
                    If iy = 0 Then
                        DGR_L.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
                    ElseIf iy = N Then
                        DGR_L.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                    Else
                        x0 = DGR_L.Item(ix, iy - 1).Value
                        x2 = DGR_L.Item(ix, iy + 1).Value
                        If x1 < x0 Or x1 > x2 Then
                            x1 = 0.5 * (x0 + x2)
                            DGR_L.Item(ix, iy).Value = x1
                        End If
                    End If
                End If

            Else
                ' Wall mode: the first and last X cannot differ from the model's end points of
                ' this wall's left surface; if they do, the edit is cancelled.
                If ix = 0 And iy = 0 Then
                    Dim ST As Integer = LST_ST.SelectedIndex
                    Dim xL As Double = Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S(ST).SurfaceL(0).X
                    Dim x As Double = DGR_L.Item(ix, iy).Value
                    If x <> xL Then
                        e.Cancel = True
                    End If
                End If
                If ix = 0 And iy = N Then
                    Dim ST As Integer = LST_ST.SelectedIndex
                    Dim nL As Integer = Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S(ST).SurfaceL.GetUpperBound(0)
                    Dim xL As Double = Project3D.DesignSections(nSectionCur).Staging(iWLEFT).S(ST).SurfaceL(nL).X
                    Dim x As Double = DGR_L.Item(ix, iy).Value
                    If x <> xL Then
                        e.Cancel = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Value not acceptable")
            e.Cancel = True
        End Try


    End Sub

    ''' <summary>
    ''' Runs after commit and writes the grid value into the model unless the grids are being
    ''' refilled. Column 0 is X and column 1 is Y.
    ''' </summary>
    Private Sub DGR_L_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_L.CellValidated
        If IsUpdating Then Exit Sub
        Dim ix, iy, N, ST As Integer
        ix = DGR_L.CurrentCell.ColumnIndex
        iy = DGR_L.CurrentCell.RowIndex
        N = DGR_L.Rows.Count - 1
        ST = LST_ST.SelectedIndex

        Dim yF As String
        Dim y1, x0, x1, x2, y0, y2 As Double
        Try
            x1 = DGR_L.Item(ix, iy).Value
            If iWLEFT < 0 Then
                If ix = 0 Then
                    If iy = 0 Then
                        DGR_L.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Left
                    ElseIf iy = N Then
                        DGR_L.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X

                    Else
                        x0 = DGR_L.Item(ix, iy - 1).Value
                        x2 = DGR_L.Item(ix, iy + 1).Value
                        ' An X outside its neighbours is restored from the model rather than
                        ' averaged, and the message shows the allowed range rounded to 3 decimals,
                        ' e.g. 2.12345 to 2.123.
                        If x1 < x0 Or x1 > x2 Then
                            x1 = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceL(iy).X
                            yF = "Value has to be between " & Math.Round(x0, 3) & " & " & Math.Round(x2, 3) & vbCrLf
                            yF += "Old value " & Math.Round(x1, 3) & " will be replaced."
                            MsgBox(yF, vbOKOnly, MyProgName & ": Unacceptable Value")
                            DGR_L.Item(ix, iy).Value = x1

                        End If
                    End If
                    Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceL(iy).X = x1
                Else
                    Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceL(iy).Y = x1
                End If

            Else
                ' Wall mode writes to the wall's left surface. The end X values are never written,
                ' which keeps both ends fixed; Y may change in any row.
                With Project3D.DesignSections(nSectionCur)
                    Select Case ix
                        Case 0
                            If iy > 0 And iy < N Then
                                .Staging(iWLEFT).S(ST).SurfaceL(iy).X = x1

                            End If
                        Case 1
                            .Staging(iWLEFT).S(ST).SurfaceL(iy).Y = x1
                    End Select
                End With
            End If
            ' Surface loads are recomputed after every accepted edit, in both modes.
            AdjustSurfaceLoads(Project3D.DesignSections(nSectionCur), Project3D)

        Catch ex As Exception
            ' On failure the cell is reset from the model. Math.Max maps whole-section mode (-1)
            ' to Staging(0).
            Dim nn As Integer = Math.Max(0, iWLEFT)
            If ix = 0 Then
                x1 = Project3D.DesignSections(nSectionCur).Staging(nn).S(ST).SurfaceL(iy).X
            Else
                x1 = Project3D.DesignSections(nSectionCur).Staging(nn).S(ST).SurfaceL(iy).Y
            End If
            DGR_L.Item(ix, iy).Value = x1
        End Try
    End Sub
    ''' <summary>
    ''' Checks right or centre grid edits before commit, skipping them while the grids are refilled.
    ''' </summary>
    Private Sub DGR_R_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_R.CellValidating
        If IsUpdating Then Exit Sub
        Dim ix, iy, N As Integer
        ix = DGR_R.CurrentCell.ColumnIndex
        iy = DGR_R.CurrentCell.RowIndex
        N = DGR_R.Rows.Count - 1

        Dim y1, x0, x1, x2, y0, y2 As Double
        Try
            x1 = DGR_R.Item(ix, iy).Value
            ' Offset taken from wall section 0's wall type; the first right-side point sits at
            ' wall X + wall width + this offset.
            Dim xW As Double = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D).GetPileOffsetBasedOnWallType
            ' Whole-section mode: row 0 is pinned just right of wall 0 and the last row to
            ' ProjectInfo.Right. A middle X outside its neighbours becomes their midpoint.
            If iWRIGHT < 0 Then
                If ix = 0 Then
                    If iy = 0 Then
                        DGR_R.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W + xW
                    ElseIf iy = N Then
                        DGR_R.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
                    Else
                        x0 = DGR_R.Item(ix, iy - 1).Value
                        x2 = DGR_R.Item(ix, iy + 1).Value
                        If x1 < x0 Or x1 > x2 Then
                            x1 = 0.5 * (x0 + x2)
                            DGR_R.Item(ix, iy).Value = x1
                        End If
                    End If
                End If

            Else
                With Project3D.DesignSections(nSectionCur)
                    Select Case ix
                        Case 0
                            ' Wall mode: a middle X must lie between the grid's first and last X,
                            ' otherwise the edit is cancelled.
                            If iy > 0 And iy < N Then
                                x0 = DGR_R.Item(0, 0).Value
                                x2 = DGR_R.Item(0, N).Value
                                If x1 < x0 Or x1 > x2 Then
                                    e.Cancel = True
                                End If

                            Else
                                ' The end X values must equal the model's end points of this
                                ' wall's right surface. A mismatch throws, so that the Catch below
                                ' shows the message and cancels the edit.
                                Dim ST As Integer = LST_ST.SelectedIndex
                                If iy = 0 Then
                                    Dim xL As Double = .Staging(iWRIGHT).S(ST).SurfaceR(0).X
                                    Dim x As Double = DGR_R.Item(ix, iy).Value
                                    If x <> xL Then
                                        Throw New Exception()
                                    End If
                                End If
                                If iy = N Then
                                    Dim nL As Integer = .Staging(iWRIGHT).S(ST).SurfaceR.GetUpperBound(0)
                                    Dim xL As Double = .Staging(iWRIGHT).S(ST).SurfaceR(nL).X
                                    Dim x As Double = DGR_R.Item(ix, iy).Value
                                    If x <> xL Then
                                        Throw New Exception()
                                    End If

                                End If
                            End If
                        Case 1

                    End Select
                End With
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Value not acceptable")
            e.Cancel = True
        End Try


    End Sub

    ''' <summary>
    ''' Commits right or centre grid edits into the model, skipping them during refills.
    ''' </summary>
    Private Sub DGR_R_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_R.CellValidated
        If IsUpdating Then Exit Sub

        Dim ix, iy, N, ST, stR As Integer
        ix = DGR_R.CurrentCell.ColumnIndex
        iy = DGR_R.CurrentCell.RowIndex
        N = DGR_R.Rows.Count - 1
        ST = LST_ST.SelectedIndex

        Dim yF As String
        Dim x0, x1, x2 As Double
        Try
            x1 = DGR_R.Item(ix, iy).Value
            Dim xF As Double
            ' Wall-type offset of the wall being edited, or of wall 0 in whole-section mode.
            xF = Project3D.DesignSections(nSectionCur).GetWallSection(Math.Max(0, iWRIGHT), Project3D).GetPileOffsetBasedOnWallType
            If iWRIGHT < 0 Then
                If ix = 0 Then
                    If iy = 0 Then
                        DGR_R.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W + xF
                    ElseIf iy = N Then
                        ' The last centre point sits on the right wall's X when a right wall is
                        ' used, otherwise on the section's right limit.
                        If Project3D.DesignSections(nSectionCur).UseRightWall = False Then
                            DGR_R.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
                        Else
                            DGR_R.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X
                        End If

                    Else
                        x0 = DGR_R.Item(ix, iy - 1).Value
                        x2 = DGR_R.Item(ix, iy + 1).Value
                        If x1 < x0 Or x1 > x2 Then
                            x1 = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(iy).X
                            yF = "Value has to be between " & Math.Round(x0, 3) & " & " & Math.Round(x2, 3) & vbCrLf
                            yF += "Old value " & Math.Round(x1, 3) & " will be replaced."
                            MsgBox(yF, vbOKOnly, MyProgName & ": Unacceptable Value")
                            DGR_R.Item(ix, iy).Value = x1
                        End If

                    End If
                    Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(iy).X = x1
                    ' With a right wall, the centre surface is also the right wall's left surface.
                    ' After each X edit the StagesR left surface is resized to the centre
                    ' surface's length, and every point of the centre surface is copied into
                    ' Staging(1)'s left surface.
                    If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                        stR = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR.GetUpperBound(0)
                        ReDim Preserve Project3D.DesignSections(nSectionCur).StagesR(LST_ST.SelectedIndex).SurfaceL(stR)
                        For i = 0 To stR
                            Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceL(i).X = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(i).X
                            Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceL(i).Y = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(i).Y
                        Next
                    End If

                Else
                    Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(iy).Y = x1
                    ' A Y edit is mirrored only at the same row index, relying on the two surfaces
                    ' being point-for-point copies.
                    If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                        Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceL(iy).Y = x1

                    End If

                End If

            Else
                ' Wall mode writes to the wall's right surface. The end X values stay fixed and Y
                ' may change in any row.
                With Project3D.DesignSections(nSectionCur)
                    Select Case ix
                        Case 0
                            If iy > 0 And iy < N Then
                                .Staging(iWRIGHT).S(ST).SurfaceR(iy).X = x1
                            End If
                        Case 1
                            .Staging(iWRIGHT).S(ST).SurfaceR(iy).Y = x1
                    End Select
                End With
            End If
            AdjustSurfaceLoads(Project3D.DesignSections(nSectionCur), Project3D)
        Catch ex As Exception
            ' The grid cell is restored from the section's Stages right surface.
            If ix = 0 Then
                x1 = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(iy).X
            Else
                x1 = Project3D.DesignSections(nSectionCur).Stages(ST).SurfaceR(iy).Y
            End If
            DGR_R.Item(ix, iy).Value = x1
        End Try
    End Sub

    ''' <summary>
    ''' Protects the first row, the point at the wall, and the last row. Other deletions are applied
    ''' to the model at the same row index before the grid removes the row.
    ''' </summary>
    Private Sub DGR_R_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_R.UserDeletingRow
        Dim n As Integer
        n = e.Row.Index
        Dim N1 As Integer = DGR_R.Rows.Count - 1

        If n = 0 Then
            Dim str As String
            str = "First row (point at wall) can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        ElseIf n = N1 Then
            Dim str As String
            str = "Last row can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub

        End If

        ' Whole-section mode removes the point from the centre surface and, with a right wall,
        ' also from StagesR's left surface. The False argument marks the right surface.
        If iWRIGHT < 0 Then
            With Project3D.DesignSections(nSectionCur)

                Erase_SurfacePoint(.Stages(LST_ST.SelectedIndex), n, False)

                If Project3D.DesignSections(nSectionCur).UseRightWall Then
                    Try
                        ' The point removed from StagesR has the same index as the deleted row,
                        ' since its left surface is a point-for-point copy. Failures are
                        ' ignored, and the grid row is still removed.
                        Erase_SurfacePoint(.StagesR(LST_ST.SelectedIndex), n, True)
                    Catch ex As Exception
                    End Try

                End If

            End With

        Else
            With Project3D.DesignSections(nSectionCur)
                Erase_SurfacePoint(.Stages(LST_ST.SelectedIndex), n, False)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Checks edits in the grid right of the right wall before commit.
    ''' </summary>
    Private Sub DGR_RR_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGRRR.CellValidating
        Dim ix, iy, N As Integer
        ix = DGRRR.CurrentCell.ColumnIndex
        iy = DGRRR.CurrentCell.RowIndex
        N = DGRRR.Rows.Count - 1

        Dim y1, x0, x1, x2, y0, y2 As Double
        Dim xF As Double = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D).GetPileOffsetBasedOnWallType
        Try
            x1 = DGRRR.Item(ix, iy).Value
            ' Only X is checked. Row 0 is pinned just right of the right wall, using wall section
            ' 0's offset, and the last row to ProjectInfo.Right; a middle X outside its neighbours
            ' becomes their midpoint.
            If ix = 0 Then
                If iy = 0 Then
                    DGRRR.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W + xF
                ElseIf iy = N Then
                    DGRRR.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
                Else
                    x0 = DGRRR.Item(ix, iy - 1).Value
                    x2 = DGRRR.Item(ix, iy + 1).Value
                    If x1 < x0 Or x1 > x2 Then
                        x1 = 0.5 * (x0 + x2)
                        DGRRR.Item(ix, iy).Value = x1
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Value not acceptable")
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' Commits edits in the grid right of the right wall into Staging(1)'s right surface, skipping
    ''' them during refills.
    ''' </summary>
    Private Sub DGR_RR_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGRRR.CellValidated
        If IsUpdating Then Exit Sub
        Dim ix, iy, N, ST As Integer
        ix = DGRRR.CurrentCell.ColumnIndex
        iy = DGRRR.CurrentCell.RowIndex
        N = DGRRR.Rows.Count - 1
        ST = LST_ST.SelectedIndex

        Dim yF As String
        Dim y1, x0, x1, x2, y0, y2 As Double
        Try
            x1 = DGRRR.Item(ix, iy).Value
            Dim xF As Double = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D).GetPileOffsetBasedOnWallType
            If ix = 0 Then
                If iy = 0 Then
                    DGRRR.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W + xF
                ElseIf iy = N Then
                    If Project3D.DesignSections(nSectionCur).UseRightWall Then
                        DGRRR.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).ProjectInfo.Right
                    Else
                        DGRRR.Item(ix, iy).Value = Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X

                    End If
                Else
                    x0 = DGRRR.Item(ix, iy - 1).Value
                    x2 = DGRRR.Item(ix, iy + 1).Value
                    ' An out-of-range X is restored from Staging(1) and explained with the allowed
                    ' range, the same way as in the other grids.
                    If x1 < x0 Or x1 > x2 Then
                        x1 = Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).X
                        yF = "Value has to be between " & Math.Round(x0, 3) & " & " & Math.Round(x2, 3) & vbCrLf
                        yF += "Old value " & Math.Round(x1, 3) & " will be replaced."
                        MsgBox(yF, vbOKOnly, MyProgName & ": Unacceptable Value")
                        DGRRR.Item(ix, iy).Value = x1

                    End If
                End If
                Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).X = x1
            Else
                Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).Y = x1
                If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                    Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).Y = x1
                End If
            End If
            ' Surface loads are recomputed after each accepted edit.
            AdjustSurfaceLoads(Project3D.DesignSections(nSectionCur), Project3D)

        Catch ex As Exception
            ' The cell is reset from the model after a failure.
            If ix = 0 Then
                x1 = Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).X
            Else
                x1 = Project3D.DesignSections(nSectionCur).Staging(1).S(ST).SurfaceR(iy).Y
            End If
            DGRRR.Item(ix, iy).Value = x1
        End Try
    End Sub

    ''' <summary>
    ''' The first row, at the right wall, and the last row, at the right limit, are protected.
    ''' </summary>
    Private Sub DGR_RR_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGRRR.UserDeletingRow
        Dim n As Integer
        n = e.Row.Index
        Dim N1 As Integer = DGRRR.Rows.Count - 1
        If n = 0 Then
            Dim str As String
            str = "First row (point at wall) can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        ElseIf n = N1 Then
            Dim str As String
            str = "Last row can not be deleted"
            MsgBox(str, vbOKOnly, MyProgName & ": Row can not be deleted")
            e.Cancel = True
            Exit Sub
        End If

        With Project3D.DesignSections(nSectionCur)
            If Project3D.DesignSections(nSectionCur).UseRightWall Then
                Try
                    ' Only StagesR is changed here, at index n; the grid removes its own
                    ' row once this handler returns without cancelling.
                    Erase_SurfacePoint(.StagesR(LST_ST.SelectedIndex), n, False)
                Catch ex As Exception
                End Try

            End If
        End With


    End Sub

    Private Sub DGR_L_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_L.CellContentClick

    End Sub

    Private Sub DGR_R_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_R.CellContentClick

    End Sub

    ''' <summary>
    ''' Reads the current cell's position and text into local variables only; an exception here is
    ''' swallowed.
    ''' </summary>
    Private Sub DGR_L_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGR_L.CurrentCellChanged
        Dim ix, iy, N As Integer  'iy Row, ix Column
        Dim str As String

        Try
            N = DGR_L.Rows.Count - 1
            ix = DGR_L.CurrentCell.ColumnIndex
            iy = DGR_L.CurrentCell.RowIndex
            str = DGR_L.Item(ix, iy).ToString()
        Catch ex As Exception
            str = "ERROR"
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a point halfway between the selected row and the row above it; with row 0 selected
    ''' nothing happens. E.g. rows (2, -1) and (6, -3) give the grid row (4, -2).
    ''' </summary>
    Private Sub BTN_Insert_L_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Insert_L.Click
        Dim i1 As Integer = 0
        Dim ix, iy As Integer
        ix = DGR_L.CurrentCell.ColumnIndex
        iy = DGR_L.CurrentCell.RowIndex
        Try
            ix = DGR_L.CurrentCell.ColumnIndex
            iy = DGR_L.CurrentCell.RowIndex
            If iy > 0 Then
                Dim x0, x1, y0, y1 As Double
                Dim ST As Integer

                ST = LST_ST.SelectedIndex


                x0 = 0.5 * (DGR_L.Item(0, iy - 1).Value + DGR_L.Item(0, iy).Value)
                y0 = 0.5 * (DGR_L.Item(1, iy - 1).Value + DGR_L.Item(1, iy).Value)


                ' In whole-section mode this uses Staging(0). The model point's Y comes from
                ' Y_Surface in Split_StageLine, while the grid shows the averaged Y.
                Dim nW As Integer = Math.Max(iWLEFT, 0)
                Split_StageLine(ST, x0, Project3D.DesignSections(nSectionCur).Staging(nW).S(ST), iy - 1, True, Project3D.DesignSections(nSectionCur).Staging(nW).MyWall)

                ' The grid row is inserted at the selected index, matching the model index n0 = iy
                ' in Split_StageLine, so the later rows shift down together.
                Add_PT_ToDGR(x0, y0, iy, DGR_L)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same midpoint insertion for the right or centre surface, using wall 0 in whole-section mode.
    ''' </summary>
    Private Sub BTN_Insert_R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Insert_R.Click
        Dim i1 As Integer = 0
        Dim ix, iy As Integer
        ix = DGR_R.CurrentCell.ColumnIndex
        iy = DGR_R.CurrentCell.RowIndex
        Try
            ix = DGR_R.CurrentCell.ColumnIndex
            iy = DGR_R.CurrentCell.RowIndex
            If iy > 0 Then
                Dim x0, x1, y0, y1 As Double
                Dim ST As Integer


                x0 = 0.5 * (DGR_R.Item(0, iy - 1).Value + DGR_R.Item(0, iy).Value)
                y0 = 0.5 * (DGR_R.Item(1, iy - 1).Value + DGR_R.Item(1, iy).Value)

                ST = LST_ST.SelectedIndex

                Dim nw As Integer = Math.Max(0, iWRIGHT)
                Split_StageLine(ST, x0, Project3D.DesignSections(nSectionCur).Staging(nw).S(ST), iy - 1, False, Project3D.DesignSections(nSectionCur).Staging(nw).MyWall)

                Add_PT_ToDGR(x0, y0, iy, DGR_R)
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Same midpoint insertion for the surface right of the right wall, in Staging(1).
    ''' </summary>
    Private Sub BTN_Insert_RR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_InsertRR.Click
        Dim i1 As Integer = 0
        Dim ix, iy As Integer
        ix = DGRRR.CurrentCell.ColumnIndex
        iy = DGRRR.CurrentCell.RowIndex
        Try
            ix = DGRRR.CurrentCell.ColumnIndex
            iy = DGRRR.CurrentCell.RowIndex
            If iy > 0 Then
                Dim x0, x1, y0, y1 As Double
                Dim ST As Integer


                x0 = 0.5 * (DGRRR.Item(0, iy - 1).Value + DGRRR.Item(0, iy).Value)
                y0 = 0.5 * (DGRRR.Item(1, iy - 1).Value + DGRRR.Item(1, iy).Value)

                ST = LST_ST.SelectedIndex


                Split_StageLine(ST, x0, Project3D.DesignSections(nSectionCur).Staging(1).S(ST), iy - 1, False, Project3D.DesignSections(nSectionCur).Staging(1).MyWall)

                Add_PT_ToDGR(x0, y0, iy, DGRRR)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Inserts a blank row at index i, pushing the existing row i down, then fills X and Y.
    ''' </summary>
    Private Sub Add_PT_ToDGR(ByRef X As Double, ByRef Y As Double, ByRef i As Integer, ByRef DGR As DataGridView)
        DGR.Rows.Insert(i, New DataGridViewRow())
        DGR.Item(0, i).Value = X
        DGR.Item(1, i).Value = Y

    End Sub
    ''' <summary>
    ''' Inserts a point after index nL in the stage's left or right surface. Nothing is inserted
    ''' when X equals either end of the segment nL..nL+1. Points from the top down to nL+1 are
    ''' shifted up by one, working backwards so none is overwritten. E.g. 4 points (0..3) with nL=1:
    ''' resize to 0..4, move 3 to 4, then 2 to 3, and write the new point at 2.
    ''' </summary>
    Private Sub Split_StageLine(ByRef myN As Integer, ByRef X As Double, ByRef ST As Stage, ByRef nL As Integer, ByRef IsAtLeft As Boolean, ByRef MyW As WallInstance)
        Dim n0 As Integer = nL + 1
        Dim i, n1 As Integer
        Dim Y As Double
        If IsAtLeft Then
            If X = ST.SurfaceL(nL + 1).X Or X = ST.SurfaceL(nL).X Then Exit Sub
            ' Y is computed from Y_Surface for this stage and wall at X, not taken from the grid.
            Y = Y_Surface(myN, X, ST, MyW, Project3D, False)

            n1 = ST.SurfaceL.GetUpperBound(0)
            ReDim Preserve ST.SurfaceL(n1 + 1)
            For i = n1 To nL + 1 Step -1
                ST.SurfaceL(i + 1).X = ST.SurfaceL(i).X
                ST.SurfaceL(i + 1).Y = ST.SurfaceL(i).Y
            Next
            ST.SurfaceL(n0).X = X
            ST.SurfaceL(n0).Y = Y

        End If
        If IsAtLeft = False Then
            If X = ST.SurfaceR(nL + 1).X Or X = ST.SurfaceR(nL).X Then Exit Sub
            Y = Y_Surface(myN, X, ST, MyW, Project3D, False)
            n1 = ST.SurfaceR.GetUpperBound(0)
            ReDim Preserve ST.SurfaceR(n1 + 1)
            For i = n1 To nL + 1 Step -1
                ST.SurfaceR(i + 1).X = ST.SurfaceR(i).X
                ST.SurfaceR(i + 1).Y = ST.SurfaceR(i).Y
            Next
            ST.SurfaceR(n0).X = X
            ST.SurfaceR(n0).Y = Y

            ' With a right wall, an insert in the centre surface is followed by copying the whole
            ' right surface onto StagesR's left surface, so both have the same length.
            If Project3D.DesignSections(nSectionCur).UseRightWall = True And ST Is Project3D.DesignSections(nSectionCur).Staging(0).S(myN) Then
                ReDim Preserve Project3D.DesignSections(nSectionCur).StagesR(LST_ST.SelectedIndex).SurfaceL(n1 + 1)
                For i = 0 To n1 + 1
                    Project3D.DesignSections(nSectionCur).StagesR(LST_ST.SelectedIndex).SurfaceL(i) = ST.SurfaceR(i)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' The new stage gets index equal to the new GetNumberOfStages, e.g. a count of 3 becomes 4 and
    ''' "Stage 4" is appended at list index 4. Selecting it fills the grids.
    ''' </summary>
    Private Sub BTN_AddStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_AddStage.Click
        ' Aggiunge  una nuova fase costruttiva
        Try

            nStages = Project3D.DesignSections(nSectionCur).GetNumberOfStages

            Project3D.DesignSections(nSectionCur).AddStage(Project3D, "")
            nStages = Project3D.DesignSections(nSectionCur).GetNumberOfStages
            Dim str As String = "Stage " & nStages
            LST_ST.Items.Add(str)
            LST_ST.SelectedIndex = nStages
        Catch ex As Exception
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": Error")
        End Try

    End Sub

    ''' <summary>
    ''' Deletion needs at least two list entries and asks for confirmation. Only Yes deletes; it
    ''' also clears IsCalculated and refreshes Nstages from the stage count.
    ''' </summary>
    Private Sub BTN_DeleteStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DeleteStage.Click
        Dim str As String = ""
        Dim icc As Integer
        'Sound a beep tone   
        Beep()

        Dim ii As Integer = LST_ST.SelectedIndex

        Dim ni1 As Integer = LST_ST.Items.Count - 1

        Try
            If ni1 >= 1 Then
                str = "WARNING: THIS ACTION WILL DELETE THE CURRENT STAGE." & vbCrLf
                str += "Do you want to delete the current stage " & ii & " ?"
                icc = MsgBox(str, MsgBoxStyle.YesNoCancel, "DEEP WARNING: STAGE TO DELETE")
                If icc = vbYes Then
                    IsCalculated = False
                    DeleteStage(ii, Project3D.DesignSections(nSectionCur), Project3D)
                    Project3D.DesignSections(nSectionCur).Nstages = Project3D.DesignSections(nSectionCur).GetNumberOfStages
                End If
            Else
                str += "Can not delete stage " & ii
                icc = MsgBox(str, MsgBoxStyle.YesNoCancel, "DEEP WARNING: CANNOT DELETE")
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Inserts a stage at the selected index; errors are swallowed without a message.
    ''' </summary>
    Private Sub BTN_InsertStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_InsertStage.Click
        Dim ii As Integer = LST_ST.SelectedIndex
        Try
            InsertStage(ii, Project3D.DesignSections(nSectionCur), Project3D)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is true from load until the form is hidden.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub

    ''' <summary>
    ''' The range comes from the two stage text boxes; CInt throws if either is not numeric. For
    ''' each stage in the range except the selected one, CopyStage_SurfaceLeft is called on the
    ''' selected stage with that stage.
    ''' </summary>
    Private Sub BTN_Left_Duplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Left_Duplicate.Click
        Dim n1 As Integer = CInt(TXT_Stage1.Text)
        Dim n2 As Integer = CInt(TXT_Stage2.Text)
        Dim n3 As Integer = LST_ST.SelectedIndex
        With Project3D.DesignSections(nSectionCur)
            Dim NW As Integer = .GetNumberOfWalls
            If iWLEFT < 0 Then
                For i = n1 To n2
                    If i <> n3 Then
                        .Staging(0).S(n3).CopyStage_SurfaceLeft(.Staging(0).S(i))
                    End If
                Next
            Else
                For i = n1 To n2
                    If i <> n3 Then
                        .Staging(iWLEFT).S(n3).CopyStage_SurfaceLeft(.Staging(iWLEFT).S(i))
                    End If
                Next
                ' In wall mode, for walls after the first, each stage's left surface in the range
                ' is then passed to Array_Copy together with the previous wall's right surface.
                If NW > 0 And iWLEFT > 0 Then
                    For i = n1 To n2
                        Array_Copy(.Staging(iWLEFT).S(i).SurfaceL, .Staging(iWLEFT - 1).S(i).SurfaceR, -1)
                    Next
                End If
            End If

        End With


    End Sub

    ''' <summary>
    ''' Same as the left duplicate, but for right surfaces through CopyStage_SurfaceRight.
    ''' </summary>
    Private Sub BTN_DuplicateR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DuplicateR.Click
        Dim n1 As Integer = CInt(TXT_Stage1.Text)
        Dim n2 As Integer = CInt(TXT_Stage2.Text)
        Dim n3 As Integer = LST_ST.SelectedIndex
        With Project3D.DesignSections(nSectionCur)
            Dim NW As Integer = .GetNumberOfWalls
            If iWLEFT < 0 Then
                For i = n1 To n2
                    If i <> n3 Then
                        .Staging(0).S(n3).CopyStage_SurfaceRight(.Staging(0).S(i))
                    End If
                Next
            Else
                For i = n1 To n2
                    If i <> n3 Then
                        .Staging(iWLEFT).S(n3).CopyStage_SurfaceRight(.Staging(iWLEFT).S(i))
                    End If
                Next

            End If
            ' Only in wall mode with a next wall (iWLEFT < NW): each stage's right surface in the
            ' range is passed to Array_Copy together with the next wall's left surface.
            If NW > 0 And iWLEFT >= 0 And iWLEFT < NW Then
                For i = n1 To n2
                    Array_Copy(.Staging(iWLEFT).S(i).SurfaceR, .Staging(iWLEFT + 1).S(i).SurfaceL, -1)
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides without committing anything more. Grid edits already written in CellValidated stay in
    ''' the model.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
