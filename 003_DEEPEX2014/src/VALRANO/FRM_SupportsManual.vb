' Modal dialog that lists and edits the supports of one design section, one grid row per entry of
' that section's Supports list. The stage list, the grid and the name combobox all work on the
' shared section index nSectionCur. The old constructor resolves the section to its parent, builds
' the grid, fills the stage list and then blocks in ShowDialog until the user is done. Stage
' selection reloads the grid, and cell validation writes edits back to the section or restores the
' stored value. Add, delete and OK act on Project3D directly, and OK hides the form, which ends
' the modal loop.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_SupportsManual
    ''' <summary>
    ''' Stage index passed to the old constructor and used as the first stage shown.
    ''' </summary>
    Dim nST1 As Integer
    Dim DTB As New DataTable("SupportData")
    ''' <summary>
    ''' Index into Project3D.DesignSections that every handler reads and writes; only the old
    ''' constructor sets it, so it stays 0 after the XML constructor.
    ''' </summary>
    Dim nSectionCur As Integer

    'NEW CONSTRUCTOR
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        MyBase.New()
        InitializeComponent()
        'Initialize locale
        InitFormLocale()
        ' Hands this form, the document and the element to AddControlFormToXml; this constructor
        ' sets no section, builds no grid and does not show the form.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    'OLD CONSTRUCTOR
    Public Sub New(n As Integer, nSectionCur1 As Integer)

        ' The order below matters: nSectionCur must be set and resolved before Create_TableCols
        ' and UpdateStageList, because both index DesignSections with it.
        MyBase.New()
        Me.InitializeComponent()
        'Initialize locale
        InitFormLocale()
        'declare cur section in global variables, since it is obvious than only this section will be edited:
        nSectionCur = nSectionCur1

        'FIRST CORRECT X OF MAIN SURVEY 
        nSectionCur = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nSectionCur)

        'create cols
        Create_TableCols(n)

        nST1 = n
        ' Setting the list's SelectedIndex inside UpdateStageList raises
        ' LST_ST_SelectedIndexChanged, so the grid is filled again for stage n right after
        ' Create_TableCols filled it.
        UpdateStageList(nST1)

        ' Blocks until the form is hidden or closed; BTNOk_Click hides it, so the constructor
        ' returns only after the user confirms.
        ShowDialog()

        Try
            ' BTNOk_Click may already have disposed the form, and any exception from this second
            ' call is swallowed.
            Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Adds the entries "Stage 0" through "Stage b", so b+1 items; with 3 stages the list holds
    ''' Stage 0 to Stage 3. A stage index outside that range makes the SelectedIndex assignment
    ''' throw, which is swallowed and leaves no stage selected.
    ''' </summary>
    Private Sub UpdateStageList(n1 As Integer)

        Dim b As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages
        Dim a As Integer

        For a = 0 To b
            LST_ST.Items.Add("Stage " & a)
        Next

        Try
            LST_ST.SelectedIndex = n1
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fixes the widths of the eight designer columns (45, 45, 90, 100, then 45 for the last four)
    ''' and then fills the grid for stage nS.
    ''' </summary>
    Private Sub Create_TableCols(nS As Integer)
        'SET COL WIDTH
        Dim width As Integer = 45

        ' DGR_CurrentCellChanged reads the widths of columns 0 to 2 to place the name combobox
        ' over column 3.
        DGR.Columns(0).Width = width
        DGR.Columns(1).Width = width
        DGR.Columns(2).Width = width + 45
        DGR.Columns(3).Width = width + 55
        DGR.Columns(4).Width = width
        DGR.Columns(5).Width = width
        DGR.Columns(6).Width = width
        DGR.Columns(7).Width = width

        For a As Integer = 0 To 7
            DGR.Columns(a).Resizable = Windows.Forms.DataGridViewTriState.[False]
        Next

        Try
            Update_SupportList(nS, DGR, Project3D.DesignSections(nSectionCur).Supports, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the grid so that row a shows Supports(a): Z, activity at stage nS, localized type,
    ''' library name, angle, free length, fixed length and spacing. Names are looked up in Project3D
    ''' through each support's Index; the passed tieback, strut, slab and spring arrays are not
    ''' read. Any exception stops the fill at that row and is swallowed, leaving later rows blank.
    ''' </summary>
    Private Sub Update_SupportList(ByVal nS As Integer, ByRef DT As DataGridView, ByRef SP As List(Of Support), ByRef TB As Tieback(), ByRef STRS() As Strut, ByRef SLBS() As ConcreteSection, ByRef SPR() As Spring)
        Dim a As Integer, b As Integer = SP.Count - 1, d As DataRow
        Dim ty As String = ""
        Dim name As String = ""
        Dim n As Integer

        DT.Rows.Clear()
        'update data grid view among the selected stage
        If b < 0 Then Exit Sub

        Try
            For a = 0 To b
                ' One blank row per support is added first so that every cell addressed below
                ' exists.
                DT.Rows.Add(d)
            Next


            For a = 0 To b
                DT(0, a).Value = SP(a).Z
                ' Types 0 to 5 map to tieback, strut, raker, slab, fixed and spring; LangNumber 1
                ' picks the Italian label. Types 1 and 2 both take their name from Struts, and
                ' types 4 and 5 have no library, so they show N/A.
                Select Case SP(a).Type
                    Case 0
                        ty = "Tieback"
                        If LangNumber = 1 Then ty = "Tirante"
                        name = Project3D.Tiebacks(SP(a).Index).Name
                    Case 1
                        ty = "Strut"
                        If LangNumber = 1 Then ty = "Puntone"
                        name = Project3D.Struts(SP(a).Index).Name
                    Case 2
                        ty = "Raker"
                        If LangNumber = 1 Then ty = "Sbadacchio"
                        name = Project3D.Struts(SP(a).Index).Name
                    Case 3
                        ty = "Slab"
                        If LangNumber = 1 Then ty = "Soletta"
                        name = Project3D.Slabs(SP(a).Index).Name
                    Case 4
                        ty = "Fixed"
                        If LangNumber = 1 Then ty = "Fisso"
                        name = "N/A"
                    Case 5
                        ty = "Spring"
                        If LangNumber = 1 Then ty = "Molla"
                        name = "N/A"
                End Select

                ' The activity flag for stage nS is stored as an integer; DGR_CellValidated treats
                ' any nonzero value as active.
                n = SP(a).IsActive(nS)
                DT(1, a).Value = n

                ' A failure here only skips the type and name cells, and the numeric cells of the
                ' row are still written.
                Try
                    DT(2, a).Value = ty
                    DT(3, a).Value = name
                Catch ex As Exception
                End Try


                DT(4, a).Value = SP(a).Angle
                DT(5, a).Value = SP(a).Lfree
                DT(6, a).Value = SP(a).Lfix
                DT(7, a).Value = SP(a).S

            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default error dialog
    ''' for values it cannot format or parse.
    ''' </summary>
    Private Sub DGR_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGR.DataError

        'STD ERROR FOR SOME UNMANAGED DATAGRIDVIEW VALUES

    End Sub

    Private Sub LST_ST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_ST.SelectedIndexChanged

        'CHANGE STAGE
        Dim n = LST_ST.SelectedIndex
        ' Returns when the list has no selection.
        If n < 0 Then Exit Sub
        'show supports at current point
        Try
            Update_SupportList(n, DGR, Project3D.DesignSections(nSectionCur).Supports, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When the current cell is in the name column, an overlaid combobox is placed over it and
    ''' filled with the names of the library that matches the row's support type. Any other column
    ''' hides the combobox. Exceptions, such as a missing current cell on an empty grid, are
    ''' swallowed.
    ''' </summary>
    Private Sub DGR_CurrentCellChanged(sender As Object, e As EventArgs) Handles DGR.CurrentCellChanged

        'control type support
        Dim cc As Integer, nSLBS As Integer
        Dim Col As Integer, Row As Integer, name As String

        Try
            nSLBS = DGR.Rows.Count - 1
            Col = DGR.CurrentCell.ColumnIndex
            Row = DGR.CurrentCell.RowIndex
            If Col = 3 Then
                ' With the fixed widths, X is 52+45+45+90 = 232, and Y for row 2 is 31+22*2 = 75.
                Dim X As Integer = 52 + DGR.Columns(0).Width + DGR.Columns(1).Width + DGR.Columns(2).Width
                Dim Y As Integer = 31 + 22 * Row
                Dim p As New Point(X, Y)
                CBX_PR.Location = p
                CBX_PR.Items.Clear()
                ' Items are added in library order from 0, so a combobox position equals a library
                ' index, which CBX_PR_SelectedIndexChanged relies on.
                Select Case Project3D.DesignSections(nSectionCur).Supports(Row).Type
                    Case 0
                        'create combobox based on current grounhanchor list
                        nSLBS = Project3D.Tiebacks.GetUpperBound(0)
                        For cc = 0 To nSLBS
                            name = Project3D.Tiebacks(cc).Name
                            CBX_PR.Items.Add(name)
                        Next
                        If Project3D.DesignSections(nSectionCur).Supports(Row).Index >= 0 Then
                            CBX_PR.Text = Project3D.Tiebacks(Project3D.DesignSections(nSectionCur).Supports(Row).Index).Name
                        Else
                            ' A negative Index shows the first library entry's name.
                            CBX_PR.Text = Project3D.Tiebacks(0).Name
                        End If
                    Case 1
                        'create combobox based on current strut list
                        nSLBS = Project3D.Struts.GetUpperBound(0)
                        For cc = 0 To nSLBS
                            name = Project3D.Struts(cc).Name
                            CBX_PR.Items.Add(name)
                        Next
                        If Project3D.DesignSections(nSectionCur).Supports(Row).Index >= 0 Then
                            CBX_PR.Text = Project3D.Struts(Project3D.DesignSections(nSectionCur).Supports(Row).Index).Name
                        Else
                            CBX_PR.Text = Project3D.Struts(0).Name
                        End If
                    Case 2
                        'create combobox based on current strutexcav list
                        nSLBS = Project3D.Struts.GetUpperBound(0)
                        For cc = 0 To nSLBS
                            name = Project3D.Struts(cc).Name
                            CBX_PR.Items.Add(name)
                        Next
                        If Project3D.DesignSections(nSectionCur).Supports(Row).Index >= 0 Then
                            CBX_PR.Text = Project3D.Struts(Project3D.DesignSections(nSectionCur).Supports(Row).Index).Name
                        Else
                            CBX_PR.Text = Project3D.Struts(0).Name
                        End If
                    Case 3
                        'create combobox based on current concrete section list
                        nSLBS = Project3D.Slabs.GetUpperBound(0)
                        For cc = 0 To nSLBS
                            name = Project3D.Slabs(cc).Name
                            CBX_PR.Items.Add(name)
                        Next
                        If Project3D.DesignSections(nSectionCur).Supports(Row).Index >= 0 Then
                            CBX_PR.Text = Project3D.Slabs(Project3D.DesignSections(nSectionCur).Supports(Row).Index).Name
                        Else
                            CBX_PR.Text = Project3D.Slabs(0).Name
                        End If
                    Case 4
                        ' Fixed and spring supports get a single N/A entry, so choosing it stores
                        ' Index 0.
                        CBX_PR.Items.Add("N/A")
                        CBX_PR.Text = "N/A"
                    Case 5
                        CBX_PR.Items.Add("N/A")
                        CBX_PR.Text = "N/A"
                End Select

                CBX_PR.Visible = True
                CBX_PR.Focus()

            Else
                CBX_PR.Visible = False
            End If
        Catch ex As Exception
            Dim g As String = "ERROR"
        End Try

    End Sub

    ''' <summary>
    ''' Stores the chosen combobox position as the library Index of the support in the grid's
    ''' current row and copies the name into column 3. Setting CBX_PR.Text to a listed name in
    ''' DGR_CurrentCellChanged selects the first matching item, so this also runs then.
    ''' </summary>
    Private Sub CBX_PR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_PR.SelectedIndexChanged

        Dim n As Integer = CBX_PR.SelectedIndex
        Dim e1 As Integer = DGR.CurrentRow.Index, txt As String

        Project3D.DesignSections(nSectionCur).Supports(e1).Index = CBX_PR.SelectedIndex
        txt = CBX_PR.Items(n).ToString()
        DGR(3, e1).Value = txt

    End Sub

    ''' <summary>
    ''' Bad input is refused by writing the stored value back into the cell. A value that cannot
    ''' convert to a number throws into the Catch, which writes the stored value back and leaves the
    ''' model unchanged.
    ''' </summary>
    Private Sub DGR_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellValidated

        Dim nType As Integer
        Dim col As Integer
        Dim row As Integer, n1 As Integer
        Dim txt As String = ""
        ' Column and row are taken from the grid's current cell.
        col = DGR.CurrentCell.ColumnIndex
        row = DGR.CurrentCell.RowIndex
        n1 = DGR.Rows.Count - 1
        ' Column 1 edits only the activity of this selected stage; other stages are untouched.
        Dim nstage As Integer = LST_ST.SelectedIndex

        Try
            ' The raw cell text, used to match the type label in column 2.
            Dim tx1 As String = DGR(col, row).Value
            Select Case col
                Case 0
                    'ZTOP
                    Dim ztop As Double = DGR(col, row).Value
                    ' The accepted Z range runs from the wall bottom (Top - L) to Top of staging
                    ' 0. With Top 0 and L 12, an entry of -15 is replaced by the stored Z.
                    Dim Z0Wall As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                    Dim Z1Wall As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    If ztop < Z0Wall Or ztop > Z1Wall Then
                        DGR(col, row).Value = Project3D.DesignSections(nSectionCur).Supports(row).Z
                    Else
                        Project3D.DesignSections(nSectionCur).Supports(row).Z = DGR(col, row).Value
                    End If

                Case 1
                    'ACTIVE YES/NO
                    Dim t As Integer = DGR(col, row).Value
                    Project3D.DesignSections(nSectionCur).Supports(row).IsActive(nstage) = (t <> 0)


                Case 2
                    'TYPE OF SUPPORt
                    Select Case tx1
                        Case "Tieback", "Tirante"
                            nType = 0
                        Case "Strut", "Puntone"
                            nType = 1
                        Case "Raker", "Sbadacchio"
                            nType = 2
                        Case "Slab", "Soletta"
                            nType = 3
                        Case "Fixed", "Fisso"
                            nType = 4
                        Case "Spring", "Molla"
                            nType = 5
                    End Select
                    ' On a real type change, Index is reset to 0 and column 3 shows entry 0 of the
                    ' new library, or N/A for fixed and spring.
                    If nType <> Project3D.DesignSections(nSectionCur).Supports(row).Type Then
                        Project3D.DesignSections(nSectionCur).Supports(row).Type = nType
                        Select Case nType
                            Case 0
                                txt = Project3D.Tiebacks(0).Name
                            Case 1
                                txt = Project3D.Struts(0).Name
                            Case 2
                                txt = Project3D.Struts(0).Name
                            Case 3
                                txt = Project3D.Slabs(0).Name
                            Case 4
                                txt = "N/A"
                            Case 5
                                txt = "N/A"
                        End Select
                        Project3D.DesignSections(nSectionCur).Supports(row).Index = 0
                        DGR(3, row).Value = txt
                    End If

                ' The name column is edited only through CBX_PR, so nothing is validated here.
                Case 3

                Case 4
                    'ANGLE
                    Dim ang As Double = DGR(col, row).Value
                    Dim max As Double = 360
                    Dim min As Double = -360
                    ' Only exactly 90 or -90 is refused; all other angles are stored.
                    If ang = 90 Or ang = -90 Then
                        DGR(col, row).Value = Project3D.DesignSections(nSectionCur).Supports(row).Angle
                    Else
                        Project3D.DesignSections(nSectionCur).Supports(row).Angle = ang
                    End If


                Case 5
                    'LFREE
                    Dim l As Double = DGR(col, row).Value
                    Dim min As Double = 0.0#
                    ' Zero is accepted for free and fixed length, and only negatives are refused.
                    If l < min Then
                        DGR(col, row).Value = Project3D.DesignSections(nSectionCur).Supports(row).Lfree
                    Else
                        Project3D.DesignSections(nSectionCur).Supports(row).Lfree = l
                    End If


                Case 6
                    'LFIX
                    Dim l As Double = DGR(col, row).Value
                    Dim min As Double = 0.0#
                    If l < min Then
                        DGR(col, row).Value = Project3D.DesignSections(nSectionCur).Supports(row).Lfix
                    Else
                        Project3D.DesignSections(nSectionCur).Supports(row).Lfix = l
                    End If

                Case 7
                    'SPACING
                    Dim l As Double = DGR(col, row).Value
                    Dim min As Double = 0.0#
                    ' Spacing must be strictly positive, so an entry of 0 restores the stored S.
                    If l <= min Then
                        DGR(col, row).Value = Project3D.DesignSections(nSectionCur).Supports(row).S
                    Else
                        Project3D.DesignSections(nSectionCur).Supports(row).S = l
                    End If
            End Select

        Catch ex As Exception
            ' The restore covers the numeric and activity columns; the type and name columns have
            ' no stored value written back.
            Try
                With Project3D.DesignSections(nSectionCur).Supports(row)
                    Select Case col
                        Case 0
                            DGR(col, row).Value = .Z
                        Case 1
                            DGR(col, row).Value = CInt(.IsActive(nstage))
                        Case 4
                            DGR(col, row).Value = .Angle
                        Case 5
                            DGR(col, row).Value = .Lfree
                        Case 6
                            DGR(col, row).Value = .Lfix
                        Case 7
                            DGR(col, row).Value = .S
                    End Select
                End With
            Catch ex2 As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the section's bitmaps and link checks before closing, then hides the form, which
    ''' lets the constructor's ShowDialog return.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        'CHECK IF CURRENT WALL IS CONNECTED TO ANOTHER PRESENT WALL
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        'SEE IF THERE ARE LINKS TO PRESENT WALL
        ExamineAllLinks(nSectionCur, Project3D.DesignSections)

        Me.Hide()
        Try
            Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends a fixed support to the current section with per-stage arrays and defaults, then
    ''' redraws the grid for the selected stage.
    ''' </summary>
    Private Sub BTN_AddSP_Click(sender As Object, e As EventArgs) Handles BTN_AddSPnew.Click

        Dim ns As Integer

        Try
            'ADD NEW GROUNDANCHOR (defined above as OLD VALUE 
            'CONTAINS ONLY PHASE CHANGEMENTS)
            ns = -1

            'GET NEW G INDEX
            ns = Project3D.DesignSections(nSectionCur).Supports.Count - 1
        Catch ex As Exception
        End Try

        'increase index and put on to last defined cpt
        ns = ns + 1

        'add to existing:
        Project3D.DesignSections(nSectionCur).Supports.Add(New Support)

        ' Runs after Add, so the new support is already in the section it receives.
        Project3D.DesignSections(nSectionCur).TagManager.SetLastSupportTagAndIndex(Project3D.DesignSections(nSectionCur))

        ' Each per-stage array gets indexes 0 to Nstages, which is Nstages+1 entries.
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).AutoLength(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).IsActive(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).IsFixedatEnd(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).IsFixedatWall(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).IsPrestressed(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).Prestress(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).wL(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).TreatSlabAsPlug(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).ThermalE(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).Temperature(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).PaccidentH(Project3D.DesignSections(nSectionCur).Nstages)
        ReDim Preserve Project3D.DesignSections(nSectionCur).Supports(ns).PaccidentY(Project3D.DesignSections(nSectionCur).Nstages)

        For k As Integer = 0 To Project3D.DesignSections(nSectionCur).Nstages
            ' Every stage starts with wL 0.6.
            Project3D.DesignSections(nSectionCur).Supports(ns).wL(k) = 0.6
        Next

        'translate to first stage and butt on top of concrete section
        Project3D.DesignSections(nSectionCur).Supports(ns).Z = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L / 2
        Project3D.DesignSections(nSectionCur).Supports(ns).X = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X

        ' Type 4 is the fixed type, which shows N/A and needs no library entry.
        Project3D.DesignSections(nSectionCur).Supports(ns).Type = 4
        Project3D.DesignSections(nSectionCur).Supports(ns).Index = 0

        Project3D.DesignSections(nSectionCur).Supports(ns).Angle = 0.0#
        Project3D.DesignSections(nSectionCur).Supports(ns).S = 1.0#
        Select Case Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem
            Case 1
                Project3D.DesignSections(nSectionCur).Supports(ns).S = 1
            Case 2
                Project3D.DesignSections(nSectionCur).Supports(ns).S = 1
        End Select
        Project3D.DesignSections(nSectionCur).Supports(ns).Lfree = 1.0#
        Project3D.DesignSections(nSectionCur).Supports(ns).Lfix = 1.0#
        Project3D.DesignSections(nSectionCur).Supports(ns).Kx = 0.0#

        ' The section's StageCur and Nstages are passed, and the end-fix call gets start stage 0.
        ActivateSupportForStages(Project3D.DesignSections(nSectionCur).Supports(ns), True, False, Project3D.DesignSections(nSectionCur).StageCur, Project3D.DesignSections(nSectionCur).Nstages, Project3D.DesignSections(nSectionCur).Nstages)
        SetSupportEndFix(Project3D.DesignSections(nSectionCur).Supports(ns), True, True, 0, Project3D.DesignSections(nSectionCur).Nstages, Project3D.DesignSections(nSectionCur).Nstages)

        'show supports at current point
        Dim n As Integer = LST_ST.SelectedIndex
        Try
            ' With no stage selected, n is -1, and the fill stops at the first IsActive lookup.
            Update_SupportList(n, DGR, Project3D.DesignSections(nSectionCur).Supports, Project3D.Tiebacks, Project3D.Struts, Project3D.Slabs, Springs)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Passes the index of the row being deleted to Erase_Support for this section. The event is
    ''' not cancelled, so the grid then removes its own row.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow

        Dim row As Integer, nSLBS As Integer

        Try
            row = e.Row.Index
            nSLBS = DGR.Rows.Count - 1

            Erase_Support(row, Project3D.DesignSections(nSectionCur).Supports, Project3D.DesignSections(nSectionCur), True, Project3D)

        Catch ex As Exception

        End Try

        Try
            nSLBS = Project3D.DesignSections(nSectionCur).Supports.Count - 1
        Catch ex As Exception

        End Try
        nSLBS = nSLBS

    End Sub

    ''' <summary>
    ''' Delegates the text localization of this form to MOD_Localization.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub DGR_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGR.CellContentClick

    End Sub

    ''' <summary>
    ''' Sets the shared VoiceOffForForm flag while the form is loaded; Form_VisibleChanged clears it
    ''' when the form is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False


    End Sub

End Class
End Namespace
