' Lets the user edit the project's structural materials in a modal dialog that is opened, run and
' disposed entirely inside its constructor. The constructor copies concrete, steel, rebar, user,
' timber and GFRP materials from Project3D into form-level working arrays, together with index
' arrays that record where each working entry came from. It then fills the grids and lists, picks
' the starting page and blocks on ShowDialog. OK and Cancel only hide the form; OK also sets
' GetVals, and only then are the working copies written back to Project3D and the dependent
' sections re-examined. Steel grid handlers keep Msteel and MSindex aligned with the rows the user
' adds, edits and deletes.
Namespace DEEPEX2014
Partial Public Class FRM_StructuralMaterials
    Inherits System.Windows.Forms.Form

#Region "MATERIAL MODIFICATION VARIABLES"
    ''' <summary>
    ''' Working copy of the GFRP materials: it is filled from GFRP_Materials in the constructor, and
    ''' only GetMatVals copies it back, so edits made in the form are dropped unless OK is pressed.
    ''' </summary>
    Private Mgfrp As New List(Of MOD_GFRP_Material.GFRP_Material)
#End Region
#Region "LOCALE"
    ''' <summary>
    ''' nPage1 selects the starting page (0 steel, 1 concrete, 2 rebar, 3 user, 4 and 5 the other
    ''' two tabs), and nMat is the entry selected in that page's list. The whole dialog lifetime
    ''' runs here: by the time New returns, the form has been shown, its result applied and the form
    ''' disposed.
    ''' </summary>
    Public Sub New(ByVal nMat As Integer, ByVal nPage1 As Integer, ByVal UseTableViewB As Boolean, ByVal OptRemoveTabs As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        If UseTableViewB = True Then
            ' List_ModeB is the inverse of UseTableViewB and is read again below to hide the New
            ' and Delete buttons in table view.
            List_ModeB = False
        Else
            List_ModeB = True
        End If

        '********************************************************
        'UPDATE MY DATA STORED LOCALLY
        '********************************************************
        'locate the data file
        Dim I As Integer
        Try
            ' The path is joined by plain string concatenation, so ParentDirectory must already
            ' end with a path separator for the library file to be found.
            SteelWorldDir = ParentDirectory & "stlw\"
            tempDataFile = SteelWorldDir & "materlib.CSV"
            ' Any failure here, such as a missing CSV, is swallowed by the surrounding Try, and
            ' the dialog opens with an empty or partly filled steel name box.
            Material_ReadNamesfromSteelWDatabase(MSnames, tempDataFile)
            For I = 0 To MSnames.GetUpperBound(0)
                CBX_SteelMat.Items.Add(MSnames(I).ToString)
            Next
        Catch ex As Exception
        End Try

        'Concrete
        Dim n As Integer = Project3D.Concrete.GetUpperBound(0)
        ReDim Mconc(0 To n)
        ReDim MCindex(0 To n)
        For I = 0 To n
            ' Concrete, steel and rebar are not wrapped in Try, so a project array that is Nothing
            ' makes GetUpperBound throw out of the constructor. The user and timber blocks below
            ' are guarded and are simply skipped instead.
            Copy_Material(Project3D.Concrete(I), Mconc(I))
            MCindex(I) = I
        Next

        'Steel
        n = Project3D.Steel.GetUpperBound(0)
        ReDim Msteel(0 To n)
        ReDim MSindex(0 To n)
        'MAKE THESE FIXED='CUZ THEY WON'T CHANGE
        For I = 0 To n
            Copy_Material(Project3D.Steel(I), Msteel(I))
            MSindex(I) = I
        Next

        'Rebar
        n = Project3D.RebarSteel.GetUpperBound(0)
        ReDim Mrebar(0 To n)
        ReDim MRindex(0 To n)
        'MAKE THESE FIXED='CUZ THEY WON'T CHANGE
        For I = 0 To n
            Copy_Material(Project3D.RebarSteel(I), Mrebar(I))
            MRindex(I) = I
        Next

        'User
        Try
            n = Project3D.UserMat.GetUpperBound(0)
            ReDim Muser(0 To n)
            ReDim MUindex(0 To n)
            'MAKE THESE FIXED='CUZ THEY WON'T CHANGE
            For I = 0 To n
                Copy_Material(Project3D.UserMat(I), Muser(I))
                MUindex(I) = I
            Next
        Catch ex As Exception
        End Try

        'Wood
        Try
            n = Project3D.Timber.GetUpperBound(0)
            ReDim Mwood(0 To n)
            ReDim MWindex(0 To n)
            'MAKE THESE FIXED='CUZ THEY WON'T CHANGE
            For I = 0 To n
                Copy_Material(Project3D.Timber(I), Mwood(I))
                MWindex(I) = I
            Next
        Catch ex As Exception
        End Try


        'GFRP
        GFRP_Material.CopyList(GFRP_Materials, Mgfrp)
        Try
            n = Mgfrp.Count - 1
            For I = 0 To n
                ' For an empty list, n is -1 and the loop does not run.
                MGFRPindex.Add(I)
            Next
        Catch ex As Exception

        End Try

        ' The grids and lists are filled before any SelectedIndex is set below, because the
        ' selections need items to exist.
        Update_DGRS(Mconc, Msteel, Mrebar)

        Update_LST_Mat(LST_CONC, Mconc)
        Update_LST_Mat(LST_STL, Msteel)
        Update_LST_Mat(LST_REB, Mrebar)
        Update_LST_Mat(LST_User, Muser)
        Update_LST_Mat(LST_WOOD, Mwood)

        Update_LST_GFRP_Mat(LST_GFRP, Mgfrp)

        UpdateMyUnits(Project3D.GeneralInfo)

        'POSITIONING AND SHOWING
        Try
            ' An out-of-range nMat, or an empty list given index 0, throws
            ' ArgumentOutOfRangeException. The catch then leaves the Select before its tab
            ' removals, so every tab stays visible in that case.
            TabCon.SelectedIndex = 0
            Select Case nPage1
                Case 0 'steel
                    LST_CONC.SelectedIndex = 0
                    LST_STL.SelectedIndex = nMat
                    LST_REB.SelectedIndex = 0
                    LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
                    LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Concrete)
                        TabCon.TabPages.Remove(Tab_Rebar)
                        TabCon.TabPages.Remove(TabPage1)
                        TabCon.TabPages.Remove(TabPageGFRP)
                    End If
                Case 1 'conc
                    LST_CONC.SelectedIndex = nMat
                    LST_STL.SelectedIndex = 0
                    LST_REB.SelectedIndex = 0
                    LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
                    LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Steel)
                        TabCon.TabPages.Remove(Tab_Rebar)
                        TabCon.TabPages.Remove(TabPage1)
                        TabCon.TabPages.Remove(TabPageGFRP)
                    End If
                Case 2 'rebar
                    LST_CONC.SelectedIndex = 0
                    LST_STL.SelectedIndex = 0
                    LST_REB.SelectedIndex = nMat
                    LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
                    LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Concrete)
                        TabCon.TabPages.Remove(Tab_Steel)
                        TabCon.TabPages.Remove(TabPage1)
                        TabCon.TabPages.Remove(TabPageGFRP)
                        TabCon.TabPages.Remove(TabPage1)
                    End If
                Case 3 'user
                    LST_CONC.SelectedIndex = 0
                    LST_STL.SelectedIndex = 0
                    LST_REB.SelectedIndex = 0
                    LST_User.SelectedIndex = nMat
                    LST_WOOD.SelectedIndex = If(LST_WOOD.Items.Count > 0, 0, -1)
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Concrete)
                        TabCon.TabPages.Remove(Tab_Steel)
                        TabCon.TabPages.Remove(Tab_Rebar)
                        TabCon.TabPages.Remove(TabPage1)
                        TabCon.TabPages.Remove(TabPageGFRP)
                    End If
                ' For pages 4 and 5, TabPage1 and TabPageGFRP respectively are the tabs left in
                ' place when OptRemoveTabs is set.
                Case 4
                    LST_CONC.SelectedIndex = 0
                    LST_STL.SelectedIndex = 0
                    LST_REB.SelectedIndex = 0
                    LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
                    LST_WOOD.SelectedIndex = nMat
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Concrete)
                        TabCon.TabPages.Remove(Tab_Steel)
                        TabCon.TabPages.Remove(Tab_Rebar)
                        TabCon.TabPages.Remove(TabPageGFRP)
                    End If
                Case 5
                    LST_CONC.SelectedIndex = 0
                    LST_STL.SelectedIndex = 0
                    LST_REB.SelectedIndex = 0
                    LST_User.SelectedIndex = If(LST_User.Items.Count > 0, 0, -1)
                    LST_GFRP.SelectedIndex = nMat
                    If OptRemoveTabs = True Then
                        TabCon.TabPages.Remove(Tab_Concrete)
                        TabCon.TabPages.Remove(Tab_Steel)
                        TabCon.TabPages.Remove(Tab_Rebar)
                        TabCon.TabPages.Remove(TabPage1)
                    End If
            End Select

        Catch ex As Exception

        End Try
        ' The user tab is removed for every page except the user page whenever OptRemoveTabs is set.
        If OptRemoveTabs = True And nPage1 <> 3 Then
            TabCon.TabPages.Remove(Tab_User)
        End If

        CBX_ConcStandard.SelectedIndex = 0
        CBX_RebarStandard.SelectedIndex = 0

        ' In table view the add and delete buttons are hidden. In either mode they start disabled.
        If List_ModeB = False Then
            BTNNew.Visible = False
            BTNDelete.Visible = False
        End If

        BTNNew.Enabled = False
        BTNDelete.Enabled = False

        ' ShowDialog blocks until BTNOk or BTNCancel hides the form. Only OK sets GetVals, so
        ' Cancel leaves the project arrays untouched.
        Me.ShowDialog()

        'GET THE VALUES
        If GetVals = True Then
            ' The working copies are written into Project3D first, so Examine_NewMaterials sees
            ' the edited materials together with the index maps that relate them to their old
            ' positions.
            GetMatVals()
            Try
                Examine_NewMaterials(MSindex, MCindex, MRindex, MUindex, _
                                     Project3D.DesignSections, _
                                     Project3D.Buildings, _
                                     Project3D.Slabs, _
                                     Project3D.Struts, _
                                     Project3D.Tiebacks, _
                                     Project3D.WallSections, _
                                     Project3D.RT_WallSections, _
                                     Project3D.WaleSections, _
                                     Project3D.Steel, _
                                     Project3D.Concrete, _
                                     Project3D.RebarSteel, _
                                     Project3D.UserMat, _
                                     Project3D.GeneralInfo, _
                                     Mwood, MWindex, _
                                     Project3D)
            Catch ex As Exception

            End Try

            UpdateBitmapsNow(Project3D.DesignSections, True, 0)
            Project3D.ResetALLDesignSections()
        End If

        Try
            ' A form shown with ShowDialog is not disposed when it is hidden, so it is released
            ' here. The caller therefore holds a disposed form after New returns.
            Me.Dispose()
        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "GRIDLINE UPDATING"
    ''' <summary>
    ''' Fills the steel, concrete and rebar grids. The parameter order (concrete, steel, rebar)
    ''' differs from the call order inside.
    ''' </summary>
    Private Sub Update_DGRS(ByRef MC As MOD_Materials.StructuralMaterial(), ByRef MS As MOD_Materials.StructuralMaterial(), ByRef MR As MOD_Materials.StructuralMaterial())
        Update_DGR_Steel(MS)
        Update_DGR_Conc(MC)
        Update_DGR_RebarSteel(MR)

    End Sub
    Private Sub Update_DGR_Steel(ByRef M As MOD_Materials.StructuralMaterial())
        Dim I As Integer
        Dim m1 As Integer
        'clear
        Try
            DGR_Steel.Rows.Clear()
        Catch ex As Exception

        End Try

        'fill
        Try
            m1 = M.GetUpperBound(0)
            For I = 0 To m1
                DGR_Steel.Rows.Add()
                DGR_Steel.Rows(I).HeaderCell.Value = I.ToString
                DGR_Steel.Item(0, I).Value = M(I).Name
                ' Only the first Ft entry is shown here. The full Ft table per thickness is shown
                ' in DGR_SteelM.
                DGR_Steel.Item(1, I).Value = SteelFtCell(M(I))
                DGR_Steel.Item(2, I).Value = M(I).E
                DGR_Steel.Item(3, I).Value = M(I).g
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the concrete grid one row per material. Its column order (name, Fc, g, E, FcTP)
    ''' differs from the steel grid, where E comes before g.
    ''' </summary>
    Private Sub Update_DGR_Conc(ByRef M As MOD_Materials.StructuralMaterial())
        Dim I As Integer
        Dim m1 As Integer
        'clear
        Try
            DGR_Conc.Rows.Clear()
        Catch ex As Exception

        End Try

        'fill
        Try
            m1 = M.GetUpperBound(0)
            For I = 0 To m1
                DGR_Conc.Rows.Add()
                DGR_Conc.Rows(I).HeaderCell.Value = I.ToString
                DGR_Conc.Item(0, I).Value = M(I).Name
                DGR_Conc.Item(1, I).Value = M(I).Fc
                DGR_Conc.Item(2, I).Value = M(I).g
                DGR_Conc.Item(3, I).Value = M(I).E
                DGR_Conc.Item(4, I).Value = M(I).FcTP
            Next

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Update_DGR_RebarSteel(ByRef M As MOD_Materials.StructuralMaterial())
        Dim I As Integer
        Dim m1 As Integer
        Try
            m1 = M.GetUpperBound(0)
            For I = 0 To m1

            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows one material's strength table, one row per Ft entry, with a one-based header. TH, Fut
    ''' and Fta are read at the same index, so they must be at least as long as Ft.
    ''' </summary>
    Private Sub Update_DGR_SteelM(ByRef M As MOD_Materials.StructuralMaterial)
        Dim I As Integer
        Dim m1 As Integer
        'clear
        Try

            DGR_SteelM.Rows.Clear()

        Catch ex As Exception

        End Try
        'fill
        Try
            m1 = M.Ft.GetUpperBound(0)
            For I = 0 To m1

                DGR_SteelM.Rows.Add()
                DGR_SteelM.Rows(I).HeaderCell.Value = (I + 1).ToString
                DGR_SteelM.Item(0, I).Value = M.TH(I)
                DGR_SteelM.Item(1, I).Value = M.Ft(I)
                DGR_SteelM.Item(2, I).Value = M.Fut(I)
                ' A non-positive Fta is displayed as the text "N/A" instead of a number.
                If M.Fta(I) > 0 Then
                    DGR_SteelM.Item(3, I).Value = M.Fta(I)
                Else
                    DGR_SteelM.Item(3, I).Value = "N/A"
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
#End Region
#Region "GET VALUES"
    Private Sub BTNOk_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Setting GetVals before Hide is what makes the constructor apply the edits once
        ' ShowDialog returns.
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Copies each working array back into its Project3D array position by position. ReDim Preserve
    ''' first resizes the target, so deleted entries are cut from the end and added entries are
    ''' appended. Each category has its own Try, so a failure in one, such as a working array that
    ''' is Nothing, leaves that project array unchanged while the others are still written.
    ''' </summary>
    Private Sub GetMatVals()
        'steel
        Try
            Dim n As Integer = Msteel.GetUpperBound(0)
            ReDim Preserve Project3D.Steel(0 To n)
            Dim I As Integer
            For I = 0 To n
                Copy_Material(Msteel(I), Project3D.Steel(I))
            Next
        Catch ex As Exception

        End Try

        'conc
        Try
            Dim n As Integer = Mconc.GetUpperBound(0)
            ReDim Preserve Project3D.Concrete(0 To n)
            Dim I As Integer
            For I = 0 To n
                Copy_Material(Mconc(I), Project3D.Concrete(I))
            Next
        Catch ex As Exception

        End Try
        'rebar
        Try
            Dim n As Integer = Mrebar.GetUpperBound(0)
            ReDim Preserve Project3D.RebarSteel(0 To n)
            Dim I As Integer
            For I = 0 To n
                Copy_Material(Mrebar(I), Project3D.RebarSteel(I))
            Next
        Catch ex As Exception

        End Try

        'user
        Try
            Dim n As Integer = Muser.GetUpperBound(0)
            ReDim Preserve Project3D.UserMat(0 To n)
            Dim I As Integer
            For I = 0 To n
                Copy_Material(Muser(I), Project3D.UserMat(I))
            Next
        Catch ex As Exception

        End Try

        'Wood
        Try
            Dim n As Integer = Mwood.GetUpperBound(0)
            ReDim Preserve Project3D.Timber(0 To n)
            Dim I As Integer
            For I = 0 To n
                Copy_Material(Mwood(I), Project3D.Timber(I))
            Next
        Catch ex As Exception

        End Try

        'GFRP
        Try
            ' The reverse of the constructor's CopyList call: the working list now overwrites the
            ' global GFRP list.
            GFRP_Material.CopyList(Mgfrp, GFRP_Materials)

        Catch ex As Exception

        End Try


    End Sub
#End Region
#Region "STEEL TAB"


    ''' <summary>
    ''' Runs when the user starts a new steel row. The working array and MSindex both grow by one,
    ''' and the new material is a copy of the last one. For example, with materials 0 to 2, m is 2
    ''' and n is 3, and "Steel 3" is cloned from Msteel(2). Its index is -1 because it has no
    ''' position in the project array.
    ''' </summary>
    Private Sub DGR_Steel_AddRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_Steel.UserAddedRow
        Dim n As Integer
        Dim m As Integer = Msteel.GetUpperBound(0)
        n = m + 1
        ReDim Preserve Msteel(0 To n)
        ReDim Preserve MSindex(0 To n)
        Copy_Material(Msteel(m), Msteel(n))
        MSindex(n) = -1
        Try
            Msteel(n).Name = "Steel " & n

            Update_DGR_SteelRow(Msteel(n), n)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The first Ft entry shown in the steel grid, or Nothing when the material holds none.
    ''' </summary>
    Private Function SteelFtCell(ByVal M As MOD_Materials.StructuralMaterial) As Object
        If M.Ft Is Nothing OrElse M.Ft.Length = 0 Then Return Nothing
        Return M.Ft(0)
    End Function
    ''' <summary>
    ''' Writes one material into grid row i using the same columns as Update_DGR_Steel. It is used
    ''' for a freshly added row instead of refilling the whole grid.
    ''' </summary>
    Private Sub Update_DGR_SteelRow(ByRef M As MOD_Materials.StructuralMaterial, ByVal i As Integer)
        'fill
        Try
            DGR_Steel.Rows(i).HeaderCell.Value = i.ToString
            DGR_Steel.Item(0, i).Value = M.Name
            DGR_Steel.Item(1, i).Value = SteelFtCell(M)
            DGR_Steel.Item(2, i).Value = M.E
            DGR_Steel.Item(3, i).Value = M.g
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Column 0 accepts any text, with an empty name stored as a single space. Columns 1 to 3 must
    ''' convert to a number that is not negative. For example, "-5" fails the N &lt; 0 test, so the
    ''' edit is cancelled and the thrown exception is swallowed by the general catch. "abc" makes
    ''' CDbl throw InvalidCastException instead.
    ''' </summary>
    Private Sub DGR_Steel_CellValidating(ByVal sender As System.Object, _
                                         ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGR_Steel.CellValidating
        Dim c, r As Integer
        Dim dl As Double = 0
        Dim sVal As String
        Dim N As Double
        Try
            c = e.ColumnIndex
            r = e.RowIndex
            ' The current cell Value is read through late-bound default indexing on sender. If
            ' that Value is Nothing, ToString throws before any check, and the edit is not
            ' cancelled.
            sVal = sender(c, r).Value.ToString
            Select Case c
                Case 0
                    If sVal = "" Then
                        sVal = " "
                    End If
                    DGR_Steel.Item(c, r).Value = sVal
                Case 1
                    N = CDbl(e.FormattedValue)
                    If N < dl Then
                        e.Cancel = True
                        Throw New Exception()
                    End If

                Case 2
                    N = CDbl(e.FormattedValue)
                    If N < dl Then
                        e.Cancel = True
                        Throw New Exception()
                    End If

                Case 3
                    N = CDbl(e.FormattedValue)
                    If N < dl Then
                        e.Cancel = True
                        Throw New Exception()
                    End If

            End Select

            r = r
        Catch ex As InvalidCastException
            ' The empty new-row line is passed through, not refused.
            If Not DGR_Steel.Rows(r).IsNewRow Then e.Cancel = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' After validation passes, the committed text is stored in Msteel(r), relying on grid row r
    ''' being material r. Column 1 overwrites only Ft(0), the first entry of that material's Ft
    ''' table. A material with no Ft array makes the write fail silently.
    ''' </summary>
    Private Sub DGR_Steel_CellValidated(ByVal sender As System.Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGR_Steel.CellValidated
        Dim c, r As Integer
        Dim dl As Double = 0
        Dim sVal As String
        Try
            c = e.ColumnIndex
            r = e.RowIndex
            sVal = sender(c, r).Value.ToString
            Select Case c
                Case 0
                    Msteel(r).Name = sVal
                Case 1
                    Msteel(r).Ft(0) = CDbl(sVal)
                Case 2
                    Msteel(r).E = CDbl(sVal)
                Case 3
                    Msteel(r).g = CDbl(sVal)

            End Select
            r = r
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGR_Steel_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR_Steel.UserDeletingRow
        Try
            ' Deletion is cancelled when only one material remains. Otherwise the material
            ' and its index entry are removed at the same position so the two arrays stay aligned.
            Dim n As Integer = Msteel.GetUpperBound(0)
            If n > 0 Then
                n = e.Row.Index
                Delete_Material(Msteel, n)
                Array_RemoveItem(MSindex, n)
            Else
                e.Cancel = True


            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds one thickness row to the steel currently selected in LST_STL, and is ignored while
    ''' GridsAreUpdatingB is set. At most nine entries (indices 0 to 8) are kept.
    ''' </summary>
    Private Sub DGR_SteelM_AddRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR_SteelM.UserAddedRow
        If GridsAreUpdatingB = True Then
            Exit Sub
        End If
        Dim n As Integer = LST_STL.SelectedIndex

        Dim m As Integer = Msteel(n).TH.GetUpperBound(0)
        If m >= 8 Then
            ' Rows.Count includes the blank new-row line, so Count - 2 is the row the user just
            ' added. With nine entries, rows 0 to 9 plus the blank line give a Count of 11, so m
            ' is 9; since 9 is greater than 8, that row is removed again.
            m = (DGR_SteelM.Rows.Count - 2)
            If m > 8 Then
                DGR_SteelM.Rows.RemoveAt(m)
            End If

        Else : m = m + 1
            ' All four arrays grow together so they stay the same length. For example, with
            ' entries 0 to 1, m becomes 2 and entry 2 starts as a copy of entry 1. When the arrays
            ' were empty (m becomes 0), nothing is copied and the new slot holds the default value
            ' of 0.
            ReDim Preserve Msteel(n).TH(0 To m)
            ReDim Preserve Msteel(n).Ft(0 To m)
            ReDim Preserve Msteel(n).Fta(0 To m)
            ReDim Preserve Msteel(n).Fut(0 To m)

            If m > 0 Then
                Msteel(n).TH(m) = Msteel(n).TH(m - 1)
                Msteel(n).Ft(m) = Msteel(n).Ft(m - 1)
                Msteel(n).Fta(m) = Msteel(n).Fta(m - 1)
                Msteel(n).Fut(m) = Msteel(n).Fut(m - 1)
            End If
            Try
                Update_DGR_SteelMRow(Msteel(n), m)
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Fills one row of the strength table with the same columns and "N/A" rule as
    ''' Update_DGR_SteelM. Fta values of zero or less are shown as text.
    ''' </summary>
    Private Sub Update_DGR_SteelMRow(ByRef M As MOD_Materials.StructuralMaterial, ByVal i As Integer)
        Try
            DGR_SteelM.Rows(i).HeaderCell.Value = (i + 1).ToString
            DGR_SteelM.Item(0, i).Value = M.TH(i)
            DGR_SteelM.Item(1, i).Value = M.Ft(i)
            DGR_SteelM.Item(2, i).Value = M.Fut(i)
            If M.Fta(i) <= 0 Then
                DGR_SteelM.Item(3, i).Value = "N/A"
            Else
                DGR_SteelM.Item(3, i).Value = M.Fta(i)
            End If

        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class
End Namespace
