' Edits, stage by stage, the surcharges stored in one design section of the global Project3D,
' using a stage list and an eleven-column grid. The second constructor resolves the section index,
' appends unit suffixes to the grid headers, fills the stage list and then shows the form modally.
' Choosing a stage rebuilds the grid from the section's Surcharges list. Each validated cell is
' written straight back into the model, and bad input either restores the old cell value or
' rebuilds the grid. The add, delete and copy buttons change the same list by row index, so grid
' row i and Surcharges(i) must stay aligned. OK recomputes wall assignments and surface geometry,
' refreshes drawings and links, then hides and disposes the form.
Imports DEEPEX2014

Namespace DEEPEX2014
''' <summary>
''' Grid columns are fixed by position: 0 active for the stage, 1 on wall, 2 surface, 3 x1, 4 z1, 5
''' x2, 6 z2, 7 qx1, 8 qz1, 9 qx2, 10 qz2. Every handler below indexes cells by these numbers.
''' </summary>
Public Class FRM_Surcharges_Man

    ''' <summary>
    ''' Index into Project3D.DesignSections that every handler reads. It is set only by the second
    ''' constructor, so with the first constructor it keeps its default of 0.
    ''' </summary>
    Private nSectionCur As Integer

    ''' <summary>
    ''' Builds the controls and localizes them, then passes the form with xDoc and node to
    ''' AddControlFormToXml. It neither resolves a section nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialize Locale
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)
    End Sub


    ''' <summary>
    ''' n is the stage to preselect. The ByRef section index is only read, never written back.
    ''' Because ShowDialog is called here, the caller's New does not return until the form is hidden
    ''' by OK or closed.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByRef nSectionCur1 As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Initialize Locale
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.

        Dim m As Project3D_Deep = Project3D
        ' The caller's index is first stored and then replaced by the index that GetMyDSparent
        ' returns for it. All later edits therefore go to that resolved section.
        nSectionCur = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        ' Headers get their unit suffixes once, before any rows exist. Calling this again would
        ' append a second suffix.
        DGR_Units(Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem)
        ' This must run after nSectionCur is final. Setting the list's SelectedIndex raises
        ' SelectedIndexChanged, and that handler fills the grid from the resolved section.
        UpdateStageList(n)

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' The loop runs from 0 to GetNumberOfStages inclusive. If that returns 3, the list shows
    ''' "Stage 0" to "Stage 3", so the list index equals the stage index used for Q(n) and the
    ''' z/Qx/Qz arrays.
    ''' </summary>
    Private Sub UpdateStageList(ByVal n1 As Integer)
        Dim i As Integer
        Dim n As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages()

        For i = 0 To n
            Me.LST_ST.Items.Add("Stage " & i)
        Next i

        ' An index outside the list makes the setter throw. That error is swallowed, so the list
        ' stays unselected and the grid stays empty until the user picks a stage.
        Try
            Me.LST_ST.SelectedIndex = n1
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with one row per surcharge. Columns 0 and 4 to 10 show the
    ''' values of stage nS, while columns 1 to 3 and 5 show values that are the same for every
    ''' stage. Any exception is swallowed, which can leave a partly filled grid.
    ''' </summary>
    Private Sub UpdateDGR(ByRef S As List(Of Surcharge), ByRef DT As DataGridView, ByVal nS As Integer)
        Dim i As Integer
        Dim nmax As Integer

        Try
            DT.Rows.Clear()
            nmax = S.Count - 1
            If nmax >= 0 Then

                ' The rows are added in one call and then filled by position. With 2 surcharges,
                ' nmax is 1, two rows are added and the loop fills rows 0 and 1.
                DT.Rows.Add(nmax + 1)

                For i = 0 To nmax
                    DT.Item(0, i).Value = S(i).IsActive(nS)
                    DT.Item(1, i).Value = S(i).IsOnWall
                    DT.Item(2, i).Value = S(i).IsSurface
                    DT.Item(3, i).Value = S(i).x(0)
                    DT.Item(4, i).Value = S(i).z(0, nS)
                    DT.Item(5, i).Value = S(i).x(1)
                    DT.Item(6, i).Value = S(i).z(1, nS)
                    DT.Item(7, i).Value = S(i).Qx(0, nS)
                    DT.Item(8, i).Value = S(i).Qz(0, nS)
                    DT.Item(9, i).Value = S(i).Qx(1, nS)
                    DT.Item(10, i).Value = S(i).Qz(1, nS)
                Next i

            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LST_ST_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_ST.SelectedIndexChanged

        ' A negative index means the list has no selection. In that case the grid keeps its
        ' current rows.
        Dim n As Integer = LST_ST.SelectedIndex
        If n >= 0 Then
            Try
                UpdateDGR(Project3D.DesignSections(nSectionCur).Surcharges, DGR, n)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Having a handler attached, even an empty one, stops the DataGridView from showing its
    ''' default dialog when a cell value cannot be formatted or parsed. Such cells are instead
    ''' handled by the revert logic in CellValidated.
    ''' </summary>
    Private Sub DGR_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGR.DataError

    End Sub

    ''' <summary>
    ''' Columns 3 to 6 are coordinates and get a length unit. Columns 7 to 10 are loads and get a
    ''' pressure unit. Any unit system other than English or SI leaves a single space appended.
    ''' </summary>
    Private Sub DGR_Units(ByVal myU As Integer)

        Dim uf As String = " "
        Dim ul As String = " "
        Select Case myU
            Case UnitSystem.English
                uf = " (ksf)"
                ul = " (ft)"
            Case UnitSystem.SI
                uf = " (kPa)"
                ul = " (m)"
        End Select

        DGR.Columns(3).HeaderText = DGR.Columns(3).HeaderText & ul
        DGR.Columns(4).HeaderText = DGR.Columns(4).HeaderText & ul
        DGR.Columns(5).HeaderText = DGR.Columns(5).HeaderText & ul
        DGR.Columns(6).HeaderText = DGR.Columns(6).HeaderText & ul
        DGR.Columns(7).HeaderText = DGR.Columns(7).HeaderText & uf
        DGR.Columns(8).HeaderText = DGR.Columns(8).HeaderText & uf
        DGR.Columns(9).HeaderText = DGR.Columns(9).HeaderText & uf
        DGR.Columns(10).HeaderText = DGR.Columns(10).HeaderText & uf

    End Sub

    ''' <summary>
    ''' Writes one edited cell back into the surcharge at the same row index, for the stage selected
    ''' in the list. The column and row come from DGR.CurrentCell rather than from e. Each
    ''' coordinate and load column has its own Try: on invalid input it writes the model's current
    ''' value back into the cell. Anything thrown outside those inner blocks reaches the outer
    ''' Catch, which shows a message and rebuilds the whole grid.
    ''' </summary>
    Private Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR.CellValidated

        Dim c As Integer ''CERCO la colonna
        Dim r As Integer ''CERCO la riga
        Dim rmax As Integer ''CERCO la riga
        Dim st As String
        Dim yy As Double
        Dim sValue As String
        Dim nVal As Integer
        Dim n As Integer = LST_ST.SelectedIndex
        Dim g As Integer
        Dim gg As Integer

        c = DGR.CurrentCell.ColumnIndex
        r = DGR.CurrentCell.RowIndex
        rmax = DGR.Rows.Count - 1

        Try
            sValue = CType(DGR.Item(c, r).Value, String)
            Select Case c

                Case 0 ''''''''''''''''''''''''''''''''''''Is ACTIVE state
                    ' Only the selected stage's flag changes. Every other stage keeps its own
                    ' active state.
                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).IsActive = DGR.Item(c, r).Value
                Case 1 ''''''''''''''''''''''''''''''''''''IS on WALL
                    ' A value of exactly 1 runs the conversion branch. Any other nonzero value
                    ' skips it but still sets IsOnWall True through CBool afterwards, and 0 clears
                    ' the flag without changing geometry.
                    nVal = CInt(DGR.Item(c, r).Value)
                    Select Case nVal
                        Case 0
                        Case 1
                            ' Switching a surface surcharge to an on-wall one resets it, for every
                            ' stage, to a line along the wall face. Both x values become the wall
                            ' X, z runs from the wall Top down to Top minus L, the horizontal load
                            ' is 1 and the vertical load is 0. Example: X=0, Top=0, L=10 gives
                            ' x1=x2=0, z1=0, z2=-10, qx=1, qz=0. The grid cells are updated only
                            ' for the shown stage.
                            If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface = False
                                DGR.Item(2, r).Value = 0 ''Is Surface property
                                DGR.Item(3, r).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                DGR.Item(5, r).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                DGR.Item(4, r).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                                DGR.Item(6, r).Value = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                                DGR.Item(7, r).Value = 1
                                DGR.Item(9, r).Value = 1
                                DGR.Item(8, r).Value = 0
                                DGR.Item(10, r).Value = 0
                                Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                ' The stage count is taken from the IsActive array of surcharge 0,
                                ' not of row r. This assumes every surcharge has arrays with the
                                ' same upper bound.
                                gg = Project3D.DesignSections(nSectionCur).Surcharges(0).IsActive().GetUpperBound(0)
                                For g = 0 To gg
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).Z1 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).Z2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qZ1 = 0
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qZ2 = 0
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qX1 = 1
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qX2 = 1
                                Next g
                            Else ''First Campaign
                                '' in this case X1 minor than X2, not check
                                ''it is the first campaign
                            End If
                    End Select
                    ' The flag is written last, after the reset above, so the reset still saw the
                    ' old IsSurface value.
                    Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall = CBool(nVal)
                Case 2 ''''''''''''''''''''''''''''''''''''IS SURFACE
                    nVal = CInt(DGR.Item(c, r).Value)
                    Select Case nVal
                        Case 0
                        Case 1
                            ' Switching an on-wall surcharge to a surface one spans it from the
                            ' section's left edge, MyInfo.Left, to the wall X. It sets a vertical
                            ' load of 1 and no horizontal load for every stage.
                            If Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall Then
                                Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall = False
                                DGR.Item(1, r).Value = 0 ''Is On Wall property
                                Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = Project3D.DesignSections(nSectionCur).MyInfo.Left
                                Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                gg = Project3D.DesignSections(nSectionCur).Surcharges(r).IsActive().GetUpperBound(0)
                                For g = 0 To gg
                                    ' For each stage g, z1 and z2 are taken from Y_Surface at the
                                    ' two x ends, using that stage's entry in Stages.
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).Z1 = Y_Surface(g, Project3D.DesignSections(nSectionCur).MyInfo.Left, Project3D.DesignSections(nSectionCur).Stages(g), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).Z2 = Y_Surface(g, Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X, Project3D.DesignSections(nSectionCur).Stages(g), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qX1 = 0
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qZ1 = 1
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qX2 = 0
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).Q(g).qZ2 = 1
                                Next g
                                ' After the per-stage rewrite, all coordinate and load cells are
                                ' reloaded from the model for the shown stage only.
                                DGR.Item(3, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(0)
                                DGR.Item(4, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(0, n)
                                DGR.Item(5, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(1)
                                DGR.Item(6, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(1, n)
                                DGR.Item(7, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qx(0, n)
                                DGR.Item(8, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qz(0, n)
                                DGR.Item(9, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qx(1, n)
                                DGR.Item(10, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qz(1, n)
                            Else ''First Campaign
                                '' in this case X1 minor than X2, not check
                                ''it is the first campaign
                            End If
                    End Select
                    Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface = CBool(nVal)
                Case 3
                    Try
                        ' Rules for x1: a surface surcharge may not have x1 equal to x2, and an
                        ' on-wall one is forced to the wall X. Any other value strictly inside the
                        ' wall, between X and X plus W, is rejected. Example with X=0 and W=1: 0.5
                        ' is rejected, while 0 and 1 are accepted.
                        yy = CDbl(DGR.Item(3, r).Value)

                        If yy = Project3D.DesignSections(nSectionCur).Surcharges(r).x(1) Then
                            If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                Throw New Exception
                            End If
                        End If

                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall Then
                            yy = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                        Else
                            If yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X And yy < Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W() Then
                                Throw New Exception
                            Else ''the point is not on the wall
                                ''if the point overlays an X1, We check if it is at Left or at Right
                                If Project3D.DesignSections(nSectionCur).Surcharges(r).x(0) <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X And yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).IsAtLeft = False
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).x(1) <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = yy + 1
                                    Else
                                        ' If x2 already sits at the new x1, it is nudged by one
                                        ' unit so the span keeps a nonzero width.
                                        If Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = yy Then
                                            Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = yy + 1
                                        End If
                                    End If
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                        ' AdjustSurfaceSurcharge runs here while X1 still holds
                                        ' its old value. X1 is only assigned after all the
                                        ' branches.
                                        AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(r), Project3D.DesignSections(nSectionCur))
                                    End If

                                Else
                                    ' The surcharge moves from the right of the wall to the left.
                                    ' Its right end is pinned to the wall X. Example with X=0 and
                                    ' W=1: old x1=2, new x1=-3 gives X2=0 and IsAtLeft True.
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).x(0) >= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W() And yy <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).IsAtLeft = True
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                            AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(r), Project3D.DesignSections(nSectionCur))
                                        End If

                                    End If
                                End If
                            End If
                        End If
                        ' Once X1 is stored, x2 and both z cells are reloaded, because the
                        ' branches above may have changed them.
                        Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = yy
                        DGR.Item(5, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(1)
                        DGR.Item(4, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(0, n)
                        DGR.Item(6, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(1, n)
                    Catch ex1 As Exception
                        DGR.Item(3, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(0)
                    End Try

                Case 4
                    Try
                        ' Rules for z1 of an on-wall surcharge: it must lie between Top minus L
                        ' and Top. Example with Top=0 and L=10: -12 is rejected. It must also
                        ' differ from this stage's z2, and in that case a message is shown before
                        ' reverting.
                        yy = CDbl(DGR.Item(c, r).Value)
                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall Then
                            If yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top Then
                                Throw New Exception
                            ElseIf yy < Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L Then
                                Throw New Exception
                            End If
                            If yy = Project3D.DesignSections(nSectionCur).Surcharges(r).z(1, n) Then
                                st = "Y coordinates must be different" & vbCrLf
                                st += "Please enter a new value"
                                MsgBox(st, MsgBoxStyle.OkOnly, MyProgName & ": Please enter another value")
                                Throw New System.Exception()
                            End If
                        End If
                        ' For a surface surcharge, the typed value is discarded. z1 is recomputed
                        ' with Y_Surface at x1 for the shown stage and written back into the cell.
                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                            yy = Y_Surface(n, Project3D.DesignSections(nSectionCur).Surcharges(r).x(0), Project3D.DesignSections(nSectionCur).Stages(n), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                            DGR.Item(c, r).Value = yy
                        End If
                        ' Only the selected stage's Z1 is stored. Other stages keep their own
                        ' elevations.
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).Z1 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(0, n)
                    End Try

                Case 5
                    Try
                        ' Rules for x2, mirroring those for x1: it may not equal x1 on a surface
                        ' surcharge, it is forced to the wall X when on the wall, and it is
                        ' rejected strictly inside the wall thickness.
                        yy = CDbl(DGR.Item(c, r).Value)

                        If yy = Project3D.DesignSections(nSectionCur).Surcharges(r).x(0) Then
                            If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                Throw New Exception
                            End If
                        End If
                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall Then
                            yy = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
                        Else
                            If yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X And yy < Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W() Then
                                Throw New Exception
                            Else ''the point is not on the wall
                                ''if the point overlays an X1, We check if it is at Left or at Right
                                If Project3D.DesignSections(nSectionCur).Surcharges(r).x(1) <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X And yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                    Project3D.DesignSections(nSectionCur).Surcharges(r).IsAtLeft = False
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).x(0) <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W()
                                    Else
                                        If Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = yy Then
                                            Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = yy + 1
                                        End If
                                    End If
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                        ' This call passes the section's Staging as an extra
                                        ' argument, unlike the other calls to
                                        ' AdjustSurfaceSurcharge in this form.
                                        AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(r), Project3D.DesignSections(nSectionCur).Staging, Project3D.DesignSections(nSectionCur))
                                    End If
                                Else
                                    ' Moving x2 from the right side to the left sets x1 one unit
                                    ' left of the new x2. Example with X=0 and W=1: x2=5, new
                                    ' x2=-2 gives X1=-3.
                                    If Project3D.DesignSections(nSectionCur).Surcharges(r).x(1) >= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W() And yy <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).IsAtLeft = True
                                        Project3D.DesignSections(nSectionCur).Surcharges(r).X1 = yy - 1
                                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                                            AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(r), Project3D.DesignSections(nSectionCur))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' X2 is written last. The x1 and z cells are then reloaded because the
                        ' branches may have changed them.
                        Project3D.DesignSections(nSectionCur).Surcharges(r).X2 = yy

                        DGR.Item(3, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(0)
                        DGR.Item(4, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(0, n)
                        DGR.Item(6, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(1, n)
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).x(1)
                    End Try
                Case 6
                    Try
                        ' Same elevation rules as for z1, applied to z2 and checked against this
                        ' stage's z1.
                        yy = CDbl(DGR.Item(c, r).Value)
                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsOnWall Then
                            If yy > Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top Then
                                Throw New Exception
                            ElseIf yy < Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L Then
                                Throw New Exception
                            End If
                            If yy = Project3D.DesignSections(nSectionCur).Surcharges(r).z(0, n) Then
                                st = "Y coordinates must be different" & vbCrLf
                                st += "Please enter a new value"
                                MsgBox(st, MsgBoxStyle.OkOnly, MyProgName & ": Please enter another value")
                                Throw New Exception
                            End If
                        End If
                        If Project3D.DesignSections(nSectionCur).Surcharges(r).IsSurface Then
                            ' For a surface surcharge, z2 is recomputed at x2 for the shown stage,
                            ' replacing the typed value.
                            yy = Y_Surface(n, Project3D.DesignSections(nSectionCur).Surcharges(r).x(1), Project3D.DesignSections(nSectionCur).Stages(n), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
                            DGR.Item(c, r).Value = yy
                        End If
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).Z2 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).z(1, n)
                    End Try
                Case 7
                    Try
                        ' Load cells accept any value that CDbl can convert and store it for the
                        ' shown stage only. A value that cannot be converted restores the model's
                        ' value. BTN_ApplySameMag copies loads to the other stages.
                        yy = CDbl(DGR.Item(c, r).Value)
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).qX1 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qx(0, n)
                    End Try
                Case 8
                    Try
                        yy = CDbl(DGR.Item(c, r).Value)
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).qZ1 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qz(0, n)
                    End Try
                Case 9
                    Try
                        yy = CDbl(DGR.Item(c, r).Value)
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).qX2 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qx(1, n)
                    End Try
                Case 10
                    Try
                        yy = CDbl(DGR.Item(c, r).Value)
                        Project3D.DesignSections(nSectionCur).Surcharges(r).Q(n).qZ2 = yy
                    Catch ex1 As Exception
                        DGR.Item(c, r).Value = Project3D.DesignSections(nSectionCur).Surcharges(r).Qz(1, n)
                    End Try
            End Select

        Catch ex As Exception
            ' Exceptions not handled by an inner Try land here. The rebuild is queued with
            ' BeginInvoke so the rows are not replaced while the grid is still inside its
            ' validation event. The handler is detached during the rebuild so the new cell values
            ' do not trigger validation again.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName)
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 RemoveHandler DGR.CellValidated, AddressOf DGR_CellValidated
                                                 UpdateDGR(Project3D.DesignSections(nSectionCur).Surcharges, DGR, n)
                                                 AddHandler DGR.CellValidated, AddressOf DGR_CellValidated
                                             End Sub))
        End Try

    End Sub

    ''' <summary>
    ''' Fires only for rows the user deletes in the grid. The model entry at the same index is
    ''' erased before the grid removes its row, which keeps row i and Surcharges(i) aligned.
    ''' e.Cancel is never set, so the row is removed even if erasing fails.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow

        Dim i As Integer
        Dim rmax As Integer

        Try
            i = e.Row.Index
            rmax = DGR.Rows.Count - 1
            Erase_Surcharge(i, Project3D.DesignSections(nSectionCur).Surcharges)
        Catch ex As Exception
        End Try

        Try
            rmax = Project3D.DesignSections(nSectionCur).Surcharges.Count - 1
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        Dim i As Integer
        Try
            ' Runs only when OK is pressed. Edits are already in the model, but closing the form
            ' any other way skips this wall assignment, the surface readjustment and the redraw.
            Surcharge_WallIndexes(Project3D.DesignSections(nSectionCur).Surcharges, Project3D.DesignSections(nSectionCur), Project3D.DesignSections(nSectionCur).UseRightWall)
        Catch ex As Exception
        End Try
        ' With a right wall in use, every surcharge not on a wall whose x1 is at or right of the
        ' second wall's X, and whose x2 is strictly right of it, is assigned WallIndex 1. Example
        ' with a right wall at X=20: x1=25, x2=30 is reassigned, while x1=x2=20 is not.
        If Project3D.DesignSections(nSectionCur).UseRightWall Then
            Try
                For i = 0 To Project3D.DesignSections(nSectionCur).Surcharges.Count - 1
                    If Not Project3D.DesignSections(nSectionCur).Surcharges(i).IsOnWall Then
                        If Project3D.DesignSections(nSectionCur).Surcharges(i).x(0) >= Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X And Project3D.DesignSections(nSectionCur).Surcharges(i).x(1) > Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X Then
                            Project3D.DesignSections(nSectionCur).Surcharges(i).WallIndex = 1
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        Try
            ' Every surface surcharge is reshaped once more after all edits and wall assignments,
            ' since the grid edits may have moved its ends.
            For i = 0 To Project3D.DesignSections(nSectionCur).Surcharges.Count - 1
                If Project3D.DesignSections(nSectionCur).Surcharges(i).IsSurface Then
                    AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(i), Project3D.DesignSections(nSectionCur))
                End If
            Next
        Catch ex As Exception

        End Try
        ' The section's drawings are refreshed and its links examined only after the model changes
        ' above are complete.
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        ExamineAllLinks(nSectionCur, Project3D.DesignSections)

        ' Hiding ends ShowDialog, so the constructor returns to its caller. Dispose then releases
        ' the form, and any failure there is ignored.
        Me.Hide()

        Try
            Me.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends an on-wall surcharge whose Name is its list index. Both ends sit on the wall X and
    ''' it runs from the wall Top down to Top minus L. Each stage gets a horizontal load of 1 and a
    ''' vertical load of 0.
    ''' </summary>
    Private Sub BTN_Add_SurW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Add_SurW.Click

        Dim i As Integer
        Dim j As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim z1 As Double
        Dim z2 As Double
        ' q1 is the horizontal load and q2 the vertical load given to every stage of the new
        ' on-wall surcharge.
        Dim q1 As Double = 1
        Dim q2 As Double = 0
        Project3D.DesignSections(nSectionCur).Surcharges.Add(New Surcharge)
        j = Project3D.DesignSections(nSectionCur).Surcharges.Count - 1
        Project3D.DesignSections(nSectionCur).Surcharges(j).Name = j


        'de valorizzare x1, x2, z1 e z2

        x1 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
        x2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
        z1 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
        z2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L

        Project3D.DesignSections(nSectionCur).Surcharges(j).X1 = x1
        Project3D.DesignSections(nSectionCur).Surcharges(j).X2 = x2
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsAtLeft = True
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsSurface = False
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsElastic = True
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsOnWall = True
        Project3D.DesignSections(nSectionCur).Surcharges(j).KeepBehindWall = False
        ' IsAtLeft was just set True, so the first branch is taken. XkeepBack is |X - x2|, which
        ' is 0 because x2 equals the wall X.
        If Project3D.DesignSections(nSectionCur).Surcharges(j).IsAtLeft Then
            Project3D.DesignSections(nSectionCur).Surcharges(j).XkeepBack = Math.Abs(Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X - x2)
        Else
            Project3D.DesignSections(nSectionCur).Surcharges(j).XkeepBack = Math.Abs(Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X - x1)
        End If
        Dim nstages As Integer = Project3D.DesignSections(nSectionCur).Nstages
        ' The stage arrays are sized from Nstages. The loop below then fills indexes 0 to Nstages
        ' inclusive and marks every stage inactive.
        Project3D.DesignSections(nSectionCur).Surcharges(j).RedimPreserveStages(nstages)
        Dim ncolUbound As Integer = nstages
        For i = 0 To ncolUbound
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).Z1 = z1
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).Z2 = z2
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qX1 = q1
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qX2 = q1
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qZ1 = q2
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qZ2 = q2
            Project3D.DesignSections(nSectionCur).Surcharges(j).SetActive(i, False)
        Next
        ' After all stages are cleared, ActivateSurcharge is given the selected stage and the
        ' count from GetNumberOfStages, which can differ from Nstages.
        Dim nStg As Integer = LST_ST.SelectedIndex
        nstages = Project3D.DesignSections(nSectionCur).GetNumberOfStages()

        ''''Workaround for a bug stagething
        ActivateSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(j), True, nStg, nstages)


        Try
            ' The grid is rebuilt so the new surcharge appears as the last row, keeping row and
            ' list index aligned.
            UpdateDGR(Project3D.DesignSections(nSectionCur).Surcharges, DGR, LST_ST.SelectedIndex)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends a surface surcharge spanning from the section's left edge to the wall X. It carries
    ''' a vertical load of 1 and no horizontal load, and its elevations are taken from the ground
    ''' surface for every stage.
    ''' </summary>
    Private Sub BTN_Add_SurS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Add_SurS.Click

        Dim i As Integer
        Dim j As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim q1 As Double = 0
        Dim q2 As Double = 1

        Project3D.DesignSections(nSectionCur).Surcharges.Add(New Surcharge)
        j = Project3D.DesignSections(nSectionCur).Surcharges.Count - 1
        Project3D.DesignSections(nSectionCur).Surcharges(j).Name = j

        'de valorizzare x1, x2        
        x1 = Project3D.DesignSections(nSectionCur).MyInfo.Left   '' deve essere la coordinata sinistra della mesh, non trascurando il toe che l'utente potrebbe disegnare a sinistra della berlinese...
        x2 = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
        Project3D.DesignSections(nSectionCur).Surcharges(j).X1 = x1
        Project3D.DesignSections(nSectionCur).Surcharges(j).X2 = x2
        ' IsAtLeft depends on where the left edge lies relative to the wall. When it is left of or
        ' at the wall, XkeepBack is |X - x2|, which is 0.
        If x1 <= Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X Then
            Project3D.DesignSections(nSectionCur).Surcharges(j).IsAtLeft = True
        Else
            Project3D.DesignSections(nSectionCur).Surcharges(j).IsAtLeft = False
        End If
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsSurface = True
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsElastic = True
        Project3D.DesignSections(nSectionCur).Surcharges(j).IsOnWall = False
        Project3D.DesignSections(nSectionCur).Surcharges(j).KeepBehindWall = False
        If Project3D.DesignSections(nSectionCur).Surcharges(j).IsAtLeft Then
            Project3D.DesignSections(nSectionCur).Surcharges(j).XkeepBack = Math.Abs(Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X - x2)
        Else
            Project3D.DesignSections(nSectionCur).Surcharges(j).XkeepBack = Math.Abs(Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X - x1)
        End If

        Dim nStages As Integer = Project3D.DesignSections(nSectionCur).Nstages
        Project3D.DesignSections(nSectionCur).Surcharges(j).RedimPreserveStages(nStages)
        Dim ncolUbound As Integer = nStages
        Dim nStg As Integer
        For i = 0 To ncolUbound
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qX1 = q1
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qX2 = q1
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qZ1 = q2
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).qZ2 = q2
            Project3D.DesignSections(nSectionCur).Surcharges(j).SetActive(i, False)
            ' AdjustSurfaceSurcharge runs inside the loop, before z1 and z2 of stage i are set. z1
            ' and z2 are then taken from Y_Surface at the possibly adjusted x ends, using
            ' Staging(0).S(i) as the stage data.
            AdjustSurfaceSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(j), Project3D.DesignSections(nSectionCur))
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).Z1 = Y_Surface(i, Project3D.DesignSections(nSectionCur).Surcharges(j).x(0), Project3D.DesignSections(nSectionCur).Staging(0).S(i), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
            Project3D.DesignSections(nSectionCur).Surcharges(j).Q(i).Z2 = Y_Surface(i, Project3D.DesignSections(nSectionCur).Surcharges(j).x(1), Project3D.DesignSections(nSectionCur).Staging(0).S(i), Project3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D, False)
        Next

        nStg = LST_ST.SelectedIndex
        nStages = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
        ' As with the on-wall add, the surcharge is activated starting from the selected stage
        ' after every stage was set inactive.
        ActivateSurcharge(Project3D.DesignSections(nSectionCur).Surcharges(j), True, nStg, nStages)

        Try
            UpdateDGR(Project3D.DesignSections(nSectionCur).Surcharges, DGR, LST_ST.SelectedIndex)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the four load cells of the current row, shown for the selected stage, to every stage
    ''' of that surcharge, from 0 to GetNumberOfStages inclusive. Example: setting qx1=5 on row 2 in
    ''' stage 1 sets qX1=5 for surcharge 2 in all stages. Geometry and active flags are left
    ''' unchanged.
    ''' </summary>
    Private Sub BTN_ApplySameMag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ApplySameMag.Click

        Dim i As Integer
        Dim n As Integer = LST_ST.SelectedIndex
        Dim r As Integer

        ' Nothing is copied unless a stage is selected and a cell is current. The row must also
        ' map to an existing surcharge.
        If n < 0 OrElse DGR.CurrentCell Is Nothing Then Exit Sub
        r = DGR.CurrentCell.RowIndex
        If r < 0 OrElse r >= Project3D.DesignSections(nSectionCur).Surcharges.Count Then Exit Sub
        ' 7 is the index of the first load column. The next three columns hold qz1, qx2 and qz2.
        Dim ns As Integer = 7
        Dim qx1 As Double = DGR.Item(ns, r).Value
        Dim qz1 As Double = DGR.Item(ns + 1, r).Value
        Dim qx2 As Double = DGR.Item(ns + 2, r).Value
        Dim qz2 As Double = DGR.Item(ns + 3, r).Value
        Dim nmax As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
        For i = 0 To nmax
            Project3D.DesignSections(nSectionCur).Surcharges(r).Q(i).qX1 = qx1
            Project3D.DesignSections(nSectionCur).Surcharges(r).Q(i).qX2 = qx2
            Project3D.DesignSections(nSectionCur).Surcharges(r).Q(i).qZ1 = qz1
            Project3D.DesignSections(nSectionCur).Surcharges(r).Q(i).qZ2 = qz2
        Next i

    End Sub

    ''' <summary>
    ''' Deletes the surcharge at the current row after a Yes/No confirmation. The grid row and the
    ''' model entry are removed at the same index.
    ''' </summary>
    Private Sub BTN_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Delete.Click

        Dim i As Integer
        Dim st As String

        Try
            i = DGR.CurrentCell.RowIndex
            If i < 0 Then Exit Sub
            st = "This action will permanently erase the selected surcharge." & vbCrLf
            st += "Do you want to proceed and delete the surcharge?"
            If MsgBox(st, MsgBoxStyle.YesNo, "Warning: Delete Surcharge") = MsgBoxResult.Yes Then
                Try
                    ' Removing a row from code does not raise UserDeletingRow, so Erase_Surcharge
                    ' runs only once for this deletion.
                    DGR.Rows.RemoveAt(i)
                Catch ex As Exception
                End Try
                Erase_Surcharge(i, Project3D.DesignSections(nSectionCur).Surcharges)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Applies the localized texts to this form's controls through MOD_Localization.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The flag is raised when the form loads and cleared once the form is hidden, so it stays
        ' set only while this dialog is visible.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
