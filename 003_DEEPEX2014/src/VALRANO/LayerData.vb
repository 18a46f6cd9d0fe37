' Provides a modal dialog for editing the soil borings of a project and the layers of each boring
' (elevation, soil type, OCR, Ko), and for assigning SPT and CPT records to a design section. The
' main constructor copies Project3D.Borings into the working list BorTemp, fills the lists and
' combos, and shows the form. Edits made in the DataGridView DGV and the text boxes go into
' BorTemp. After OK, GetForm writes BorTemp back and updates the design sections. Index 0 of
' borings, soils and layers is never listed, so list item k is BorTemp(k + 1) and grid row r is
' MyLayers(r + 1). InvokeValidateB marks programmatic grid rebuilds so that cell handlers ignore
' them.
#Region "Imports"

Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings

#End Region

Namespace DEEPEX2014

Public Class LayerData : Inherits Form

#Region "fields"

    ''' <summary>
    ''' Backs the older DataGrid1 control. Its four columns are created by InitializeLayerForm, and
    ''' Update_DGV2 clears its rows.
    ''' </summary>
    Private LDATA As New DataTable("LDATA")
    ''' <summary>
    ''' Zero-based DataGrid1 row last clicked. Handlers add 1 to it to reach the matching MyLayers
    ''' entry.
    ''' </summary>
    Private MyCurrentLayer As Integer
    ''' <summary>
    ''' Set only by the OK button. The constructor reads it after ShowDialog returns to decide
    ''' whether to write the edits back.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working copy of the project borings. Edits go here until GetLayerSections copies the list
    ''' back into Project3D.Borings.
    ''' </summary>
    Private BorTemp As New List(Of MOD_BoringClass.Boring)

    ''' <summary>
    ''' Starts from the module-wide count. The add and clone handlers later reset it to the last
    ''' BorTemp index, and GetLayerSections sets it to the list item count.
    ''' </summary>
    Private MyNBorings As Integer = ModBorings.Nborings
    ''' <summary>
    ''' One-based index into BorTemp, kept equal to BoringList.SelectedIndex + 1.
    ''' </summary>
    Private MyCurrentBoring As Integer = 1
    ''' <summary>
    ''' One-based boring to preselect; the constructor selects list item nBindex - 1.
    ''' </summary>
    Private nBindex As Integer

    ''' <summary>
    ''' Index into Project3D.DesignSections of the section being edited.
    ''' </summary>
    Private nSectionCur As Integer
    ''' <summary>
    ''' True while Update_DGV2 or DGV2_AddRow writes cells, so that DGV2_CellValidated and
    ''' DGV2_UserDeletedRow treat those writes as no user edit.
    ''' </summary>
    Private InvokeValidateB As Boolean = False
    ' The layer added as Mono's grid entered its new row, until a value of its row is typed.
    Private MyAddedLayer As SoilLayer
#End Region

#Region "constructors"

    ''' <summary>
    ''' Builds the form only to record its control texts and context menu texts into xDoc under
    ''' node. It does not show the form and does not touch BorTemp.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        Me.InitializeComponent()
        Me.InitFormLocale()
        Dim elemnt As System.Xml.XmlElement = MOD_Localization.AddControlFormToXml(Me, xDoc, node)
        ' Each top-level context menu item is recursed, so nested items are recorded as well.
        For Each item As ToolStripMenuItem In CNTM_EditSoil.Items
            MOD_Localization.RecurseToolMenuItemItemXml(item, xDoc, elemnt)
        Next
    End Sub
    ''' <summary>
    ''' Sets up the dialog, shows it modally, and writes the results back only when OK was pressed.
    ''' nBindex1 is a one-based boring index. When AllowSelection is False, the boring selection
    ''' group is disabled and GetForm only copies the borings back, leaving the section's boring,
    ''' SPT and CPT choices unchanged.
    ''' </summary>
    Public Sub New(ByVal nBindex1 As Integer, ByVal nSection As Integer, ByVal ChangeSectionBoring As Boolean, Optional ByVal AllowSelection As Boolean = True)
        MyBase.New()
        Try
            Me.InitializeComponent()
            InitFormLocale()
            nBindex = nBindex1
            nSectionCur = nSection
            ' The demo version locks the soil list and the adding and deleting of borings.
            If VersionDemo Then
                LISTsoils.Enabled = False
                RBTN_Add.Enabled = False
                RBTN_Delete.Enabled = False
            End If

            If Not Enable2008Parameters Then RBTN_Insert.Enabled = False
            ' Only the length unit of design section 0 is used, for the labels and the elevation
            ' column header.
            UpdateMyUnits(Project3D.DesignSections(0).MyInfo)
            UpdateSPTrecs(Project3D.SPT_Records, CBX_SPT)
            UpdateCPTrecs(Project3D.CPTlogs, CBX_CPT)


            ' Combo item 0 is "Not assigned", so a stored index of -1 maps to item 0 and record k
            ' maps to item k + 1. An out-of-range index is swallowed and leaves the combo without
            ' a selection.
            Try
                CBX_SPT.SelectedIndex = Project3D.DesignSections(nSectionCur).SPTindex + 1
            Catch ex As Exception
            End Try
            Try
                CBX_CPT.SelectedIndex = Project3D.DesignSections(nSectionCur).CPTindex + 1
            Catch ex As Exception
            End Try
            Dim i, n As Integer
            n = Project3D.Borings.Count - 1
            ' Fills BorTemp from the project borings. GetLayerSections calls CopyTo with the two
            ' lists swapped to write the edits back.
            Project3D.Borings(0).CopyTo(Project3D.Borings, BorTemp)
            Try
                ' Soil 0 is skipped, so combo column item k is soil k + 1. DGV2_CellValidated maps
                ' a choice back by name, not by position.
                For i = 1 To Project3D.Soils.Count - 1
                    COL_Stype.Items.Add(Project3D.Soils(i).Name)
                Next i
            Catch ex As Exception
            End Try
            ' Lists names from Project3D.Borings; right after the copy these match BorTemp item by
            ' item.
            UpdateBoringList(Project3D.Borings)
            Try
                ' Setting the selection raises BoringList_SelectedIndexChanged, which fills DGV
                ' through Update_DGV2. An nBindex of 0 gives -1, meaning no selection, and an
                ' index past the end shows the exception text.
                BoringList.SelectedIndex = nBindex - 1
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            EfgGroupBox1.Enabled = AllowSelection
            ' Blocks until OK or Cancel hides the form. The code below then runs with the controls
            ' still readable.
            Me.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, ModMain.MyProgName & ": ERROR IN LAYER FORM")
        End Try
        ' Only after OK: the edits are copied back, then the project recounts its borings.
        If GetVals Then
            GetForm(AllowSelection)
            Project3D.SetBoringCounters()
        End If

    End Sub
#End Region

#Region "Form-events"

    ''' <summary>
    ''' Closes the dialog for write-back. Hide ends the ShowDialog loop in the constructor without
    ''' discarding the controls that GetForm reads next.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click

        ' Leaves the grid's new row, so that Mono drops a layer added as the new row was entered.
        DGV.CurrentCell = Nothing
        GetVals = True

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Writes the dialog state into the project. First the borings are copied back. Then, when
    ''' selection is allowed, the section's boring choice, SPT index, Ko prompt, CPT index and
    ''' boring-index clamp are applied, each in its own Try so one failure does not stop the rest.
    ''' Finally the section bitmaps are redrawn and all sections are reset.
    ''' </summary>
    Private Sub GetForm(ByRef SelectIsAllowed As Boolean)
        Dim i, n As Integer
        Dim MyMessage As String
        Dim MyResult As MsgBoxResult
        Dim MyResult2 As Integer
        Dim nDSparent As Integer
        Dim Test1 As Boolean
        Try
            ' Runs before the SelectIsAllowed check, so edited borings are saved even when
            ' selection is locked.
            GetLayerSections(1)

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, ModMain.MyProgName & ":  ERROR Getting layer sections")
        End Try
        If Not SelectIsAllowed Then Exit Sub


        Try


            ' BoringIndex is one-based, as is the list index + 1 it is compared with.
            If Project3D.DesignSections(nSectionCur).BoringIndex <> BoringList.SelectedIndex + 1 Then
                ' The user is asked only when CheckDSisParent holds for the section. Otherwise a
                ' different boring choice is not stored.
                Test1 = CheckDSisParent(Project3D.DesignSections, nSectionCur)
                If Test1 Then
                    MyMessage = "The current Design Section: " & CStr(nSectionCur) & " " & Project3D.DesignSections(nSectionCur).Name & vbNewLine
                    MyMessage &= "Used initial boring: " & CStr(Project3D.DesignSections(nSectionCur).BoringIndex) & vbNewLine
                    MyMessage &= "Would you like to change the current boring to: " & CStr(BoringList.SelectedIndex + 1) & "?"
                    MyResult2 = MsgBox(MyMessage, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  Change Design Section Borehore?")
                    If MyResult2 = vbYes Then Project3D.DesignSections(nSectionCur).BoringIndex = BoringList.SelectedIndex + 1
                End If


            End If


        Catch ex As Exception

        End Try


        Try
            ' SPT and CPT choices are stored on the parent section. Combo item 0 yields -1,
            ' meaning no record. Math.Min caps the result at the last record: with 3 records and
            ' combo index 5, 5 - 1 = 4 becomes Min(4, 2) = 2.
            nDSparent = GetMyDSparent(Project3D.DesignSections, nSectionCur)
            Project3D.DesignSections(nDSparent).SPTindex = CBX_SPT.SelectedIndex - 1
            Project3D.DesignSections(nDSparent).SPTindex = Math.Min(Project3D.DesignSections(nDSparent).SPTindex, Project3D.SPT_Records.Count - 1)
            n = Project3D.DesignSections.GetUpperBound(0)
            ' Sections linked to the parent receive the same SPT index, so a whole linked group
            ' shares one record.
            For i = 0 To n
                If Project3D.DesignSections(i).LinkToDesignSection And Project3D.DesignSections(i).LinkToDesignSection = nDSparent Then
                    Project3D.DesignSections(i).SPTindex = Project3D.DesignSections(nDSparent).SPTindex
                End If
            Next
        Catch ex As Exception

        End Try
        Try
            'USE K0?
            Test1 = Project3D.DesignSections(nSectionCur).RecommendApplyFEMko(Project3D.Borings) Or Project3D.DesignSections(nDSparent).RecommendApplyFEMko(Project3D.Borings)
            ' Asks about the Ko approach only when either section recommends it, either uses FE,
            ' and the current section does not already enable K0 conditions. Yes sets the flag on
            ' the current section only. nDSparent comes from the previous block and stays 0 if
            ' that block failed.
            If Test1 Then
                If Project3D.DesignSections(nSectionCur).UseFE Or Project3D.DesignSections(nDSparent).UseFE Then
                    If Not Project3D.DesignSections(nSectionCur).FEMenableK0Conditions Then
                        MyMessage = "OCR>1. To impose initial Ko conditions in FEM it is suggested to use the Ko approach (non-gravity loading)." & vbNewLine
                        MyMessage &= "Would you like to use the Ko approach in the FEM analysis?"
                        MyResult = MsgBox(MyMessage, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  FEM Ko")
                        If MyResult = MsgBoxResult.Yes Then Project3D.DesignSections(nSectionCur).FEMenableK0Conditions = True
                    End If
                End If
            End If
        Catch ex As Exception

        End Try



        Try
            'ASSIGN CPT
            nDSparent = GetMyDSparent(Project3D.DesignSections, nSectionCur)
            ' Same mapping and cap as the SPT index, against the CPT log count, and again copied
            ' to the linked sections.
            Project3D.DesignSections(nDSparent).CPTindex = CBX_CPT.SelectedIndex - 1
            Project3D.DesignSections(nDSparent).CPTindex = Math.Min(Project3D.DesignSections(nDSparent).CPTindex, Project3D.CPTlogs.Count - 1)
            n = Project3D.DesignSections.GetUpperBound(0)
            For i = 0 To n
                If Project3D.DesignSections(i).LinkToDesignSection And Project3D.DesignSections(i).LinkToDesignSection = nDSparent Then
                    Project3D.DesignSections(i).CPTindex = Project3D.DesignSections(nDSparent).CPTindex
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' n is the last valid boring index, because index 0 is not a real boring. Any section
            ' pointing past it is moved to the last boring: with 3 borings (Count 4) a BoringIndex
            ' of 5 becomes 3.
            n = Project3D.Borings.Count - 1
            MyMessage = ""
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                If Project3D.DesignSections(i).BoringIndex > n Then
                    MyMessage = "Soil Boring for Design Section: " & Project3D.DesignSections(i).Name & "Changed from " & CStr(Project3D.DesignSections(i).BoringIndex) & " to " & CStr(n) & vbNewLine
                    Project3D.DesignSections(i).BoringIndex = n
                End If
            Next i
            If MyMessage <> "" Then MsgBox(MyMessage, MsgBoxStyle.OkOnly, ModMain.MyProgName & ":  Warning")
        Catch ex As Exception
        End Try

        ' Bitmaps are redrawn after every section index has settled, then the sections are reset.
        Call UpdateBitmapsNow(Project3D.DesignSections, True, 0)

        Project3D.ResetALLDesignSections()
    End Sub

    ''' <summary>
    ''' Leaves GetVals False, so the constructor skips GetForm and the project borings are not
    ''' overwritten by BorTemp.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Appends the project length unit to the three length labels and the elevation column header.
    ''' Each call appends again, and the constructor calls it once.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim UnitAI, UnitQI, UnitAvI, UnitKSi, UnitKPAI, UnitFW As String
        If MyI.UnitSystem = 1 Then
            UnitAI = "in^4"
            UnitQI = "in^3"
            UnitAvI = "in^2"
            UnitKPAI = "ksi"
            UnitKSi = "ksi"
            UnitFW = "k/ft"
        End If
        If MyI.UnitSystem = 2 Then
            UnitAI = "cm4"
            UnitQI = "cm3"
            UnitAvI = "cm2"
            UnitKPAI = "kPa"
            UnitKSi = "MPa"
            UnitFW = "kN/m"
        End If

        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        COL_EL.HeaderText = COL_EL.HeaderText & "(" & MyI.UnitL & ")"


    End Sub

#End Region

#Region "initialize-form"

    ''' <summary>
    ''' Builds the LDATA columns and loads DataGrid1, the boring list and the soil list from boring
    ''' BoringNo. It must run once per form, because Columns.Add rejects a second column with the
    ''' same name.
    ''' </summary>
    Public Sub InitializeLayerForm(ByVal i As Integer, ByVal BoringNo As Integer)
        Dim j, m As Integer
        Dim DataC1, DataC2, DataC3, DataC4 As New DataColumn
        DataC1.ColumnName = "Elevation"
        ' Only Elevation is typed Double. The other columns keep the DataColumn default type
        ' String, so soil name, OCR and Ko are held as text.
        DataC1.DataType = System.Type.GetType("System.Double")

        DataC2.ColumnName = "Soil Type"
        DataC3.ColumnName = "OCR"
        DataC4.ColumnName = "Ko"


        DataC2.AllowDBNull = True
        DataC1.AllowDBNull = True
        DataC3.AllowDBNull = True
        DataC4.AllowDBNull = True

        LDATA.Columns.Add(DataC1)
        LDATA.Columns.Add(DataC2)
        LDATA.Columns.Add(DataC3)
        LDATA.Columns.Add(DataC4)

        ' m is the last layer index. Layers 1 to m become rows 0 to m - 1, and layer 0 is not
        ' shown.
        m = Project3D.Borings(BoringNo).MyLayers.Count - 1


        ' Publishes the last boring index module-wide before BorTemp is copied again.
        ModBorings.Nborings = Project3D.Borings.Count - 1
        Project3D.Borings(0).CopyTo(Project3D.Borings, BorTemp)
        For j = 1 To Project3D.Borings.Count - 1
            BoringList.Items.Add(BorTemp(j).Name)
        Next

        TXT_X.Text = CStr(BorTemp(BoringNo).X)
        TXT_Y.Text = CStr(BorTemp(BoringNo).Y)
        TXT_Z.Text = CStr(BorTemp(BoringNo).Z)


        ' AcceptChanges after each row marks it unchanged, so LDATA holds no pending edits.
        For j = 1 To m

            AddLDATArow(BorTemp(BoringNo).MyLayers(j).EL, Project3D.Soils(BorTemp(BoringNo).MyLayers(j).LayerIndx).Name, BorTemp(BoringNo).MyLayers(j).OCR, BorTemp(BoringNo).MyLayers(j).Ko)
            LDATA.AcceptChanges()

        Next j



        DataGrid1.DataSource = LDATA


        ' The grid is read-only, so layer values are changed through the text boxes and the soil
        ' list.
        DataGrid1.ReadOnly = True

        LISTsoils.Items.Clear()
        For j = 1 To Project3D.Soils.Count - 1

            LISTsoils.Items.Add(Project3D.Soils(j).Name)

        Next

        ' Row 0 is selected to start, and layer 1 fills the text boxes to match it.
        MyCurrentLayer = 0
        TXTelev.Text = CStr(Project3D.Borings(BoringNo).MyLayers(1).EL)
        TXT_OCR.Text = CStr(Project3D.Borings(BoringNo).MyLayers(1).OCR)
        TXT_Ko.Text = CStr(Project3D.Borings(BoringNo).MyLayers(1).Ko)

    End Sub

    ''' <summary>
    ''' Reloads LDATA and the coordinate boxes from BorTemp(MyBorNo). BeginLoadData and EndLoadData
    ''' suspend notifications and constraint checks while the rows are replaced.
    ''' </summary>
    Private Sub UpdateLayerGrid(ByVal i As Integer, ByVal MyBorNo As Integer, ByVal TEST1 As Integer)
        Dim j, m As Integer


        LDATA.BeginLoadData()
        LDATA.Rows.Clear()
        m = BorTemp(MyBorNo).MyLayers.Count - 1

        TXT_X.Text = CStr(BorTemp(MyBorNo).X)
        TXT_Y.Text = CStr(BorTemp(MyBorNo).Y)
        TXT_Z.Text = CStr(BorTemp(MyBorNo).Z)

        DataGrid1.ReadOnly = False

        Try
            For j = 1 To m
                LDATA.BeginInit()
                AddLDATArow(BorTemp(MyBorNo).MyLayers(j).EL, Project3D.Soils(BorTemp(MyBorNo).MyLayers(j).LayerIndx).Name, BorTemp(MyBorNo).MyLayers(j).OCR, BorTemp(MyBorNo).MyLayers(j).Ko)
            Next j
        Catch ex As Exception
            ' Reports the layer number j at which copying failed; rows added before it stay.
            MsgBox("N=" & CStr(j) & " : " & ex.ToString)

        End Try


        LDATA.EndLoadData()
        DataGrid1.ReadOnly = False


    End Sub

    ''' <summary>
    ''' Appends one committed row to LDATA. The grid is made writable for the add and left read-only
    ''' afterwards.
    ''' </summary>
    Public Sub AddLDATArow(ByVal MyEL As Double, ByVal MySoilName As String, ByVal MyOCR As Double, ByVal MyKo As Double)
        Dim ROW As DataRow

        ROW = LDATA.NewRow
        Try
            DataGrid1.ReadOnly = False
        Catch ex As Exception

        End Try
        ROW.Item(0) = MyEL
        ROW.Item(1) = MySoilName
        ROW.Item(2) = MyOCR
        ROW.Item(3) = MyKo
        LDATA.Rows.Add(ROW)
        LDATA.AcceptChanges()
        DataGrid1.ReadOnly = True


    End Sub

#End Region

#Region "datagridviwer events"


    Private Sub DataGrid1_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles DataGrid1.Navigate
        Dim j As Integer

        j = 1

    End Sub

    Private Sub myDataGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged


    End Sub


    ''' <summary>
    ''' Reacts only to a click on a cell. It copies that row's elevation into TXTelev, records the
    ''' row in MyCurrentLayer for the Validated handlers, and selects the soil of the same name in
    ''' LISTsoils. The message text built for the other hit types is not displayed.
    ''' </summary>
    Private Sub myDataGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown

        Dim dg As DataGrid = CType(sender, DataGrid)
        Dim ht As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
        Dim msg As String = "You clicked "
        Dim S As String
        Dim XX As Integer = e.X
        Dim YY As Integer = e.Y

        Select Case ht.Type
            Case DataGrid.HitTestType.None
                msg &= "the background."
            Case DataGrid.HitTestType.Cell
                msg &= "cell at row " & ht.Row & ", col " & _
                    ht.Column
                Dim I, MYR As Integer
                MYR = ht.Column
                I = ht.Row
                TXTelev.Text = CStr(DataGrid1(I, 0))
                MyCurrentLayer = I
                Try
                    Dim j As Integer
                    S = DataGrid1(I, 1)
                    ' Soil j is list item j - 1, and names are compared ignoring case. A failure,
                    ' such as a list shorter than Nsoils, is swallowed and leaves the list
                    ' unchanged.
                    For j = 1 To MODsoils.Nsoils
                        If StrComp(S.ToUpper, LISTsoils.Items(j - 1).ToUpper, CompareMethod.Text) = 0 Then
                            LISTsoils.Text = LISTsoils.Items(j - 1)
                            Exit For

                        End If

                    Next
                Catch
                End Try

            Case DataGrid.HitTestType.ColumnHeader
                msg &= "the column header for column " & _
                    ht.Column
            Case DataGrid.HitTestType.RowHeader
                msg &= "the row header for row " & ht.Row
            Case DataGrid.HitTestType.ColumnResize
                msg &= "the column resizer for column " & _
                    ht.Column
            Case DataGrid.HitTestType.RowResize
                msg &= "the row resizer for row " & ht.Row
            Case DataGrid.HitTestType.Caption
                msg &= "the caption"
            Case DataGrid.HitTestType.ParentRows
                msg &= "the parent row"
        End Select

    End Sub
    ''' <summary>
    ''' Throws with the text that the Validating handlers show through ErrorProvider1: empty input
    ''' is required, non-numeric input is refused, and negative input is refused. Zero passes.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        ' Confirm that the text is valid.
        Dim MyResult As Boolean
        Dim MyValue As Long
        Dim MyString As String

        MyString = sender.Text

        MyResult = IsNumeric(MyString)
        If (Not MyResult) Then
            Throw New Exception("Enter a numeric value")
        End If
        If MyResult Then
            ' The text is converted to a Long before the sign test.
            MyValue = sender.Text
            If MyValue < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blank text is replaced by "0" and accepted. Other text must be numeric, and negative values
    ''' are allowed.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else

            Dim MyString As String


            MyString = sender.Text
            Dim MyResult As Boolean
            MyResult = IsNumeric(MyString)

            If (Not MyResult) Then
                Throw New Exception("Enter a numeric value")

            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs only when TXTelev_Validating did not cancel. It stores the elevation on layer
    ''' MyCurrentLayer + 1 of the selected boring and mirrors it into the current DataGrid1 row.
    ''' </summary>
    Private Sub TXTelev_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTelev.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1
        Dim sEV As String
        sEV = sender.text
        BorTemp(b).MyLayers(n).EL = CDbl(sEV)


        DataGrid1(MyCurrentLayer, 0) = sEV

    End Sub

    ''' <summary>
    ''' Checks the elevation before it is accepted. A value above the boring top raises the top:
    ''' with Z = 100, typing 105 sets TXT_Z to 105. A value equal to any other row's elevation is
    ''' rejected. Any throw cancels the event, which keeps focus in the box and shows the message.
    ''' </summary>
    Private Sub TXTelev_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTelev.Validating
        Try
            Dim ZBoring, thisEL As Double
            ZBoring = TXT_Z.Text
            ValidateNumber(sender)
            thisEL = sender.Text

            If thisEL > ZBoring Then
                TXT_Z.Text = CStr(thisEL)
            End If

            Dim el As Double
            Dim i As Integer
            For i = 0 To LDATA.Rows.Count - 1
                el = DataGrid1(i, 0)
                If el = thisEL And Not i = MyCurrentLayer Then Throw New Exception("Current layer elevation must be different " & vbNewLine & "than layer " & CStr(i + 1) & " elevation= " & CStr(el))
            Next
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Stores the X coordinate on the selected boring. TXTX_Validating has already turned a blank
    ''' entry into 0.
    ''' </summary>
    Private Sub TXTX_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        Dim sEV As String
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1
        sEV = sender.text
        BorTemp(b).X = CDbl(sEV)
    End Sub

    ''' <summary>
    ''' Accepts any numeric text for X; conversion to Double must also succeed.
    ''' </summary>
    Private Sub TXTX_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating

        Try


            ValidateNumber(sender)
            Dim X2 As Double
            X2 = sender.Text

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Same pattern as X, for the Y coordinate.
    ''' </summary>
    Private Sub TXTY_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Y.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1

        Dim sEV As String
        sEV = sender.text
        BorTemp(b).Y = CDbl(sEV)
    End Sub

    Private Sub TXTY_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Y.Validating

        Try
            ValidateNumber(sender)
            Dim Y2 As Double
            Y2 = sender.Text

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Stores the boring top Z on the selected boring.
    ''' </summary>
    Private Sub TXTZ_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1
        Dim sEV As String
        sEV = sender.text
        BorTemp(b).Z = CDbl(sEV)
    End Sub

    ''' <summary>
    ''' Z must be a non-negative number and not below the elevation in DataGrid1 row 0. For example,
    ''' a top row at 50 with Z = 40 is rejected.
    ''' </summary>
    Private Sub TXTZ_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating

        Try
            ValidatePositiveNumber(sender)
            Dim Z2 As Double
            Z2 = sender.Text

            Dim e0 As Double
            e0 = DataGrid1(0, 0)
            If e0 > Z2 Then Throw New Exception("Top coordinate of boring can not be beneath top most layer.")
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Stores the OCR, then derives Ko from the layer's soil as KoNC × OCR^nOCR, rounded to 3
    ''' places. For example, KoNC 0.5, OCR 4 and nOCR 0.5 give 0.5 × 2 = 1.0. Ko is written to the
    ''' grid and the Ko box. The boring's layers are then rebuilt from DataGrid1.
    ''' </summary>
    Private Sub TXT_OCR_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_OCR.Validated
        Dim n, b As Integer
        Dim Ko As Double
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1

        Dim sEV As String
        sEV = sender.text
        BorTemp(b).MyLayers(n).OCR = CDbl(sEV)
        DataGrid1(MyCurrentLayer, 2) = sEV

        'AUTO KO WITH OCR 
        '(volume 1 part 1 soil VS15)
        BorTemp(b).MyLayers(n).Ko = Math.Round((Project3D.Soils(BorTemp(b).MyLayers(n).LayerIndx).KoNC * (BorTemp(b).MyLayers(n).OCR ^ Project3D.Soils(BorTemp(b).MyLayers(n).LayerIndx).nOCR)), 3)
        DataGrid1(MyCurrentLayer, 3) = BorTemp(b).MyLayers(n).Ko
        TXT_Ko.Text = CStr(BorTemp(b).MyLayers(n).Ko)

        GetTemporaryBoring(b)
    End Sub

    ''' <summary>
    ''' Any value below 1 is rejected, and 1 itself is accepted.
    ''' </summary>
    Private Sub TXT_OCR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_OCR.Validating
        Try
            Dim OCR1, Ocr2 As Double
            OCR1 = 1
            ValidatePositiveNumber(sender)
            Ocr2 = sender.Text
            If Ocr2 < OCR1 Then Throw New Exception("OCR must be greater than 1.")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A Ko typed here replaces the derived value until the OCR is changed again. The boring's
    ''' layers are then rebuilt from the grid.
    ''' </summary>
    Private Sub TXT_Ko_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Ko.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1

        Dim sEV As String
        sEV = sender.text
        BorTemp(b).MyLayers(n).Ko = CDbl(sEV)
        DataGrid1(MyCurrentLayer, 3) = sEV
        GetTemporaryBoring(b)

    End Sub

    ''' <summary>
    ''' Requires Ko to be 0 or more.
    ''' </summary>
    Private Sub TXT_Ko_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ko.Validating
        Try
            Dim ko1, Ko2 As Double
            ko1 = 0.0#
            ValidatePositiveNumber(sender)
            Ko2 = sender.Text
            If Ko2 < ko1 Then Throw New Exception("Ko must be positive.")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Renames the selected boring and updates its list entry in place, keeping the list and
    ''' BorTemp aligned.
    ''' </summary>
    Private Sub TXTName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        Dim n, b As Integer
        Me.ErrorProvider1.SetError(sender, "")
        n = MyCurrentLayer + 1
        b = BoringList.SelectedIndex + 1

        Dim sEV As String
        sEV = sender.text
        BorTemp(b).Name = sEV

        BoringList.Items(BoringList.SelectedIndex) = BorTemp(b).Name

    End Sub

    ''' <summary>
    ''' An empty name is replaced by a single space, so the field is never left blank.
    ''' </summary>
    Private Sub TXTName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Try
            Dim Name1 As String
            Name1 = sender.Text
            If Name1 = "" Then sender.text = " "
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

#End Region

#Region "buttoncontrols"

    Private Sub BTNadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Deletes row MyCurrentLayer from LDATA when more than one row exists, then rebuilds the
    ''' boring's layers from DataGrid1.
    ''' </summary>
    Private Sub BTNdelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim n, b As Integer
        Dim nrows As Integer
        n = MyCurrentLayer
        b = BoringList.SelectedIndex + 1
        nrows = LDATA.Rows.Count()
        If nrows > 1 Then
            DataGrid1.ReadOnly = False
            LDATA.BeginInit()
            LDATA.Rows(n).Delete()
            LDATA.EndInit()
            LDATA.AcceptChanges()
            nrows = LDATA.Rows.Count()

            DataGrid1.ReadOnly = True

            GetTemporaryBoring(b)

        End If

    End Sub

    ''' <summary>
    ''' Inserts a layer near the current DGV row, using row i = MyLayers(i + 1). For a middle row,
    ''' the new layer goes before the current one, copies its properties, and takes the mean of the
    ''' two elevations around it. For example, rows at 100, 90, 80 and 70 with row 2 current give a
    ''' new layer at 85. On the last row, a copy of the last layer is appended 10 units below it.
    ''' Row 0 inserts nothing.
    ''' </summary>
    Private Sub BTNinsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Insert.Click
        Dim i, f, S, NL, LowerIndx As Integer
        Dim newEL As Double
        Dim e2 As Double = 0.0#
        i = DGV.CurrentRow.Index
        f = BoringList.SelectedIndex + 1
        S = DGV.Rows.Count

        i = Math.Max(0, i)
        ' Keeps i within the layer list, because the grid may also count its new row.
        i = Math.Min(i, BorTemp(f).MyLayers.Count - 1)
        If i = 0 Then
            LowerIndx = 1
            e2 = DGV(0, 0).Value
            If e2 = newEL Then Exit Sub
        Else
            newEL = 0.5 * (DGV(0, i - 1).Value + DGV(0, i).Value)
            NL = DGV.Rows.Count
            If i < NL - 1 Then

                BorTemp(f).MyLayers.Insert(i + 1, New SoilLayer)
                ' The existing layer, now shifted to i + 2, passes its properties to the inserted
                ' layer.
                BorTemp(f).MyLayers(i + 2).Copy(BorTemp(f).MyLayers(i + 1))
                BorTemp(f).MyLayers(i + 1).EL = newEL

            Else
                i = i + 1
                BorTemp(f).MyLayers.Add(New SoilLayer)
                i = BorTemp(f).MyLayers.Count - 1
                BorTemp(f).MyLayers(i - 1).Copy(BorTemp(f).MyLayers(i))
                BorTemp(f).MyLayers(i).EL = BorTemp(f).MyLayers(i).EL - 10

            End If
        End If

        If i = 0 Then Exit Sub

        ' The grid is redrawn from the boring so rows and layers line up again.
        Call Update_DGV2(BorTemp(f))

    End Sub

#End Region

#Region "soil-list events"

    Private Sub LISTsoils_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LISTsoils.SelectedIndexChanged
    End Sub

    Private Sub LISTsoils_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LISTsoils.Enter

    End Sub

    ''' <summary>
    ''' A typed comma is removed from the text and the key is swallowed. Enter applies the typed
    ''' soil name to the current layer.
    ''' </summary>
    Private Sub LISTsoils_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LISTsoils.KeyPress
        Dim MyS As String
        MyS = Sender.text
        MyS = MyS.ToUpper

        If e.KeyChar = CStr(Chr(44)) Then
            MyS = MyS.Replace(",", "")
            Sender.Text = MyS
            e.Handled = True

        ElseIf e.KeyChar = ControlChars.Cr Then
            SoilListEnter(MyS)
        Else
            MyS = MyS

        End If


    End Sub

    ''' <summary>
    ''' Matches the typed name against LISTsoils ignoring case. List item j - 1 is soil j, so
    ''' LayerIndx becomes j. The grid shows the text as typed. With no match, nothing is stored.
    ''' </summary>
    Private Sub SoilListEnter(ByVal MyS As String)
        Dim n, j, b As Integer
        Dim S As String

        n = MyCurrentLayer + 1
        DataGrid1.ReadOnly = False
        b = BoringList.SelectedIndex + 1

        For j = 1 To LISTsoils.Items.Count
            S = LISTsoils.Items(j - 1)
            If StrComp(MyS.ToUpper, S.ToUpper, CompareMethod.Text) = 0 Then
                DataGrid1(MyCurrentLayer, 1) = MyS
                LDATA.AcceptChanges()
                DataGrid1.ReadOnly = True
                S = DataGrid1(MyCurrentLayer, 1)
                BorTemp(b).MyLayers(n).LayerIndx = j
                Exit For
            End If
        Next

    End Sub

#End Region

#Region "soil-layers"

    ''' <summary>
    ''' Returns the one-based soil number whose name matches MySoil ignoring case, scanning the
    ''' first Nsoils list items. No match returns 0, the function's default. A failure during the
    ''' scan returns 1.
    ''' </summary>
    Public Function GetSoilNumber(ByVal MySoil As String, ByVal MySoilList As Object) As Integer

        Dim j As Integer
        Try
            For j = 1 To MODsoils.Nsoils
                If StrComp(MySoil.ToUpper, MySoilList.Items.Item(j - 1).ToUpper, CompareMethod.Text) = 0 Then
                    GetSoilNumber = j
                    Exit For
                End If
            Next
        Catch
            GetSoilNumber = 1
        End Try


    End Function

#End Region

#Region "boring-listview"
    ''' <summary>
    ''' Appends a boring that takes the properties of the previous last boring, is named "B-" plus
    ''' its index, and has layers 0 and 1 copied from that boring. For example, with three borings
    ''' (Count 4) the new one is BorTemp(4), named "B-4", and shown as list item 3.
    ''' </summary>
    Private Sub BTNaddBoring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Add.Click
        Try

            BorTemp.Add(New MOD_BoringClass.Boring(False, True))
            MyNBorings = BorTemp.Count - 1

            BorTemp(MyNBorings - 1).CopyTo(BorTemp(MyNBorings), False, False)
            BorTemp(MyNBorings).Name = "B-" & CStr(MyNBorings)
            BorTemp(MyNBorings).MyLayers.Clear()
            BorTemp(MyNBorings).MyLayers.Add(New SoilLayer)
            BorTemp(MyNBorings).MyLayers.Add(New SoilLayer)
            BorTemp(MyNBorings - 1).MyLayers(0).Copy(BorTemp(MyNBorings).MyLayers(0))
            BorTemp(MyNBorings - 1).MyLayers(1).Copy(BorTemp(MyNBorings).MyLayers(1))


            BoringList.Items.Add(BorTemp(MyNBorings).Name)
            ' Selecting the new item also raises BoringList_SelectedIndexChanged, which already
            ' redraws the grid.
            BoringList.SelectedIndex = MyNBorings - 1
            MyCurrentBoring = MyNBorings


            Update_DGV2(BorTemp(MyNBorings))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a full copy of the selected boring, named "Clone " plus the original name, and
    ''' selects it.
    ''' </summary>
    Private Sub BTN_CloneBoring_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CloneBoring.Click
        Dim i As Integer
        i = BoringList.SelectedIndex + 1

        MyNBorings += 1
        Try

            BorTemp.Add(New MOD_BoringClass.Boring(False, False))
            MyNBorings = BorTemp.Count - 1

            BorTemp(i).CopyTo(BorTemp(MyNBorings), False, False)
            BorTemp(MyNBorings).Name = "Clone " & BorTemp(i).Name

            BoringList.Items.Add(BorTemp(MyNBorings).Name)
            BoringList.SelectedIndex = MyNBorings - 1
            MyCurrentBoring = MyNBorings
            Update_DGV2(BorTemp(MyNBorings))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' MyCurrentBoring follows the list as a one-based index. With no selection it is 0, and
    ''' BorTemp(0) is displayed.
    ''' </summary>
    Private Sub BoringList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoringList.SelectedIndexChanged

        'update layer
        MyCurrentBoring = sender.SelectedIndex + 1
        Update_DGV2(BorTemp(MyCurrentBoring))
    End Sub

    ''' <summary>
    ''' Redraws the name, coordinate boxes and DGV from boring B. Layers 1 to n fill rows 0 to n -
    ''' 1, the Ko column is greyed, and column 4 gets the edit label handled by COL_EDIT_PRESSED.
    ''' InvokeValidateB stays True throughout, so the writes are not treated as edits.
    ''' </summary>
    Private Sub Update_DGV2(ByVal B As MOD_BoringClass.Boring)
        Dim i, n, x As Integer


        n = B.MyLayers.Count - 1
        InvokeValidateB = True
        Dim cell1val As String = ""
        TXT_Name.Text = B.Name
        TXT_X.Text = B.X
        TXT_Y.Text = B.Y
        TXT_Z.Text = B.Z


        Dim ValsAlreadyThere As Boolean = False
        Try
            LDATA.Rows.Clear()
            DGV.Rows.Clear()
        Catch ex As Exception
            ' If clearing fails while rows remain, those rows are reused, and rows are added only
            ' past the existing count.
            If DGV.Rows.Count > 0 Then ValsAlreadyThere = True
        End Try

        Try
            x = DGV.Rows.Count
        Catch ex As Exception
            x = 0
        End Try

        Try

            For i = 1 To n
                x = DGV.Rows.Count
                If ValsAlreadyThere = False Or i > x Then

                    DGV.Rows.Add()
                End If


                DGV(0, i - 1).Value = B.MyLayers(i).EL
                DGV(1, i - 1).Value = Project3D.Soils(B.MyLayers(i).LayerIndx).Name
                DGV(2, i - 1).Value = B.MyLayers(i).OCR
                DGV(3, i - 1).Value = B.MyLayers(i).Ko
                DGV.Rows.Item(i - 1).Cells(3).Style.BackColor = Color.LightGray
                ' Language 1 gets the "Modifica" label; every other language gets "Edit".
                If LangNumber = 1 Then
                    DGV(4, i - 1).Value = "Modifica"
                Else
                    DGV(4, i - 1).Value = "Edit"
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' Drops rows whose elevation cell is Nothing, because ToString throws on them, such as
            ' rows left over from an earlier boring.
            For i = 0 To DGV.Rows.Count - 1
                Try
                    cell1val = ""
                    cell1val = DGV(0, i).Value.ToString
                Catch ex As Exception
                    If cell1val = "" Then DGV.Rows.RemoveAt(i)
                End Try
            Next
        Catch ex As Exception

        End Try
        InvokeValidateB = False
    End Sub

    ''' <summary>
    ''' Does not cancel any edit; values are checked and coerced later in DGV2_CellValidated.
    ''' </summary>
    Private Sub DGV2_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim b As Integer
        Dim e1 As Double = 0.0#

        Try

            b = BoringList.SelectedIndex + 1

        Catch ex As Exception

        End Try
    End Sub

    ' Run once the grid has ended its edit (posted from CellEndEdit): Mono raises CellValidated
    ' before it stores the value, a value typed in the new row reads as Nothing until the edit has
    ' ended, and the grid rebuilt below while Mono's grid ends its edit leaves its current cell
    ' outside the grid.
    Private Sub DGV2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEndEdit
        BeginInvoke(New DataGridViewCellEventHandler(AddressOf DGV2_CellValidated), sender, e)
    End Sub

    ''' <summary>
    ''' Applies one committed cell of row j to layer j + 1 of the selected boring. Column 0 sets the
    ''' elevation and re-sorts. Column 1 maps the soil name exactly, over all soils including index
    ''' 0. Column 2 raises an OCR below 1 to 1 (0.8 becomes 1). Column 3 raises a negative Ko to 0.
    ''' When auto-Ko is on, a soil or OCR change recomputes Ko as KoNC × OCR^nOCR.
    ''' </summary>
    Private Sub DGV2_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim i, j, b, k As Integer
        Dim myNewStr As String = ""
        Dim AutoKo, MyNumber1 As Double
        Dim e1 As Double = 0.0#
        If InvokeValidateB = True Then Exit Sub

        Try
            b = BoringList.SelectedIndex + 1

            i = e.ColumnIndex  ' The column index
            j = e.RowIndex
            If BorTemp(b).MyLayers(j + 1) Is MyAddedLayer Then MyAddedLayer = Nothing
            myNewStr = CStr(sender(i, j).Value.ToString)
            Select Case i
                Case 0
                    MyNumber1 = CDbl(myNewStr)

                    BorTemp(b).MyLayers(j + 1).EL = CDbl(myNewStr)
                    ' Sorting can reorder layers, so row j may no longer be MyLayers(j + 1). The
                    ' grid is rebuilt from the boring, which puts its current cell on row 0: it is
                    ' put back on the cell the user moved to, on the edited layer's row after the
                    ' sort when the user stayed in its row. A new row entered as the edit ended is
                    ' entered again, with its layer added again (the rebuilt grid makes it a row).
                    Dim MyCell As Point = DGV.CurrentCellAddress
                    ' AndAlso tries the removal only when the cursor left row j. Remove returns
                    ' False when MyAddedLayer is Nothing or not in the list.
                    Dim NewRowEntered As Boolean = MyCell.Y <> j AndAlso BorTemp(b).MyLayers.Remove(MyAddedLayer)
                    Call SortLayerData(BorTemp(b))
                    Update_DGV2(BorTemp(b))
                    ' FindIndex starts at 1 to skip layer 0 and finds the first layer at the typed
                    ' elevation. For example, sorted elevations 100, 80 and 60 with 80 typed give
                    ' index 2, which is row 1.
                    If MyCell.Y = j Then MyCell.Y = BorTemp(b).MyLayers.FindIndex(1, Function(L) L.EL = MyNumber1) - 1
                    If NewRowEntered Then MyCell.Y = DGV.NewRowIndex
                    ' An X of -1 means no current cell, and that case is left alone.
                    If MyCell.X >= 0 And MyCell.Y < DGV.Rows.Count Then DGV.CurrentCell = DGV(MyCell.X, MyCell.Y)
                Case 1
                    For k = 0 To Project3D.Soils.Count - 1
                        If myNewStr = Project3D.Soils(k).Name Then
                            BorTemp(b).MyLayers(j + 1).LayerIndx = k
                            If CHK_AutoKo.Checked Then
                                MyNumber1 = Math.Round((Project3D.Soils(BorTemp(b).MyLayers(j + 1).LayerIndx).KoNC * (BorTemp(b).MyLayers(j + 1).OCR ^ Project3D.Soils(BorTemp(b).MyLayers(j + 1).LayerIndx).nOCR)), 3)
                                BorTemp(b).MyLayers(j + 1).Ko = MyNumber1
                                DGV(3, j).Value = MyNumber1
                            End If
                            Exit Sub
                        End If


                    Next
                Case 2
                    MyNumber1 = CDbl(myNewStr)
                    If MyNumber1 < 1 Then myNewStr = CStr(1)

                    BorTemp(b).MyLayers(j + 1).OCR = CDbl(myNewStr)
                    If CHK_AutoKo.Checked Then
                        MyNumber1 = Math.Round((Project3D.Soils(BorTemp(b).MyLayers(j + 1).LayerIndx).KoNC * (BorTemp(b).MyLayers(j + 1).OCR ^ Project3D.Soils(BorTemp(b).MyLayers(j + 1).LayerIndx).nOCR)), 3)
                        BorTemp(b).MyLayers(j + 1).Ko = MyNumber1
                        DGV(3, j).Value = MyNumber1
                    End If
                Case 3
                    MyNumber1 = CDbl(myNewStr)
                    If MyNumber1 < 0 Then myNewStr = CStr(0)
                    BorTemp(b).MyLayers(j + 1).Ko = CDbl(myNewStr)

            End Select
            j = j
        Catch ex As Exception
            ' When the entry cannot be converted, the cell gets back the value stored on the
            ' layer. Column 1 keeps the typed text.
            Try
                Select Case i
                    Case 0
                        myNewStr = BorTemp(b).MyLayers(j + 1).EL
                    Case 1
                    Case 2
                        myNewStr = CStr(BorTemp(b).MyLayers(j + 1).OCR)
                    Case 3
                        myNewStr = CStr(BorTemp(b).MyLayers(j + 1).Ko)
                End Select
                DGV(i, j).Value = myNewStr
            Catch ex1 As Exception
            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Runs as the user enters the grid's new row. Rows.Count - 2 is the just-added row, so S - 1
    ''' is the last layer row above it. For example, with three layer rows Rows.Count is 5, S is 3,
    ''' and row 2 is read. The new layer is appended 10 below that row, with its OCR and Ko and the
    ''' previous layer's soil. Unreadable values default to elevation 0, OCR 1 and Ko 0.5.
    ''' </summary>
    Private Sub DGV2_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        Dim i, f, S, z As Integer
        Dim newEL As Double
        Dim DataR As DataRow
        DataR = LDATA.NewRow
        Dim e2 As Double = 0.0#
        i = MyCurrentLayer
        f = BoringList.SelectedIndex + 1
        S = DGV.Rows.Count

        S = S - 2
        Dim MyEL As Double
        Try
            MyEL = CDbl(DGV(0, S - 1).Value - 10)

        Catch ex As Exception
            MyEL = 0
        End Try
        Dim MyOCR As Double
        Try
            MyOCR = CDbl(DGV(2, S - 1).Value)

        Catch ex As Exception
            MyOCR = 1
        End Try
        Dim MyKo As Double
        Try
            MyKo = CDbl(DGV(3, S - 1).Value)

        Catch ex As Exception
            MyKo = 0.5
        End Try

        Try

            MyAddedLayer = New SoilLayer
            BorTemp(f).MyLayers.Add(MyAddedLayer)
            S = BorTemp(f).MyLayers.Count - 1

            BorTemp(f).MyLayers(S).EL = MyEL
            BorTemp(f).MyLayers(S).OCR = MyOCR
            BorTemp(f).MyLayers(S).Ko = MyKo
            BorTemp(f).MyLayers(S).LayerIndx = BorTemp(f).MyLayers(S - 1).LayerIndx
            InvokeValidateB = True
            Try
                ' z is the new layer's index, so row z - 1 is the added row. The cell writes are
                ' shielded by InvokeValidateB.
                z = S

                DGV(0, z - 1).Value = BorTemp(f).MyLayers(z).EL
                DGV(1, z - 1).Value = Project3D.Soils(BorTemp(f).MyLayers(z).LayerIndx).Name

                DGV(2, z - 1).Value = BorTemp(f).MyLayers(z).OCR
                DGV(3, z - 1).Value = BorTemp(f).MyLayers(z).Ko

            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        InvokeValidateB = False


    End Sub

    ''' <summary>
    ''' With more than one grid row, removes the row directly, rebuilds the boring's layers from the
    ''' remaining rows, and re-sorts. Otherwise the deletion is cancelled, so a boring keeps at
    ''' least one row.
    ''' </summary>
    Private Sub DGV2_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i, f, S, z As Integer
        i = e.Row.Index

        f = BoringList.SelectedIndex + 1
        S = DGV.Rows.Count
        If S > 1 Then
            DGV.Rows.RemoveAt(i)

            GetBoringFromDG(BorTemp(f), DGV)
            SortLayerData(BorTemp(f))
        Else
            e.Cancel = True
        End If

    End Sub

    Private Sub DGV2_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV.UserDeletedRow

        Dim i, f, S, z As Integer
        i = e.Row.Index

        f = BoringList.SelectedIndex + 1
        S = DGV.Rows.Count
        ' S counts the rows still present. For example, three layer rows plus the new row give S =
        ' 4, while layers 0 to 4 give Count 5, so layer 4 is the one dropped.
        If S < 1 Or InvokeValidateB Then Exit Sub
        ' Mono raises UserAddedRow as the new row is entered, and UserDeletedRow alone as it is left
        ' without a value: the layer added for it is dropped, and the grid is rebuilt once it has
        ' moved its current cell, which then stays on the cell the user moved to. The rows that the
        ' grid's own rebuild removes (Mono raises UserDeletedRow for them too) leave the layers alone.
        If BorTemp(f).MyLayers.Count > S Then BorTemp(f).MyLayers.RemoveAt(S)
        BeginInvoke(Sub()
                        Dim MyCell As Point = DGV.CurrentCellAddress
                        Update_DGV2(BorTemp(f))
                        If MyCell.X >= 0 And MyCell.Y < DGV.Rows.Count Then DGV.CurrentCell = DGV(MyCell.X, MyCell.Y)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Writes BorTemp back into Project3D.Borings. The list count excludes index 0, so it equals
    ''' the last boring index stored in Nborings. Errors are swallowed.
    ''' </summary>
    Private Sub GetLayerSections(ByVal i As Integer)


        Try
            MyNBorings = BoringList.Items.Count

            BorTemp(0).CopyTo(BorTemp, Project3D.Borings)
            ModBorings.Nborings = MyNBorings
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the layers of boring i from the DataGrid1 rows, with a fresh layer 0, and takes X,
    ''' Y and Z from the text boxes. Soil names go through GetSoilNumber, so a name not in LISTsoils
    ''' yields index 0.
    ''' </summary>
    Private Sub GetTemporaryBoring(ByVal i As Integer)
        Dim j, N As Integer
        Dim CurSoil As String

        N = LDATA.Rows.Count()
        BorTemp(i).X = CDbl(TXT_X.Text)
        BorTemp(i).Y = CDbl(TXT_Y.Text)
        BorTemp(i).Z = CDbl(TXT_Z.Text)
        Try
            BorTemp(i).MyLayers.Clear()

            BorTemp(i).MyLayers.Add(New SoilLayer)
            For j = 1 To N

                BorTemp(i).MyLayers.Add(New SoilLayer)
                BorTemp(i).MyLayers(j).EL = CDbl(DataGrid1(j - 1, 0))
                CurSoil = DataGrid1(j - 1, 1)
                BorTemp(i).MyLayers(j).LayerIndx = GetSoilNumber(CurSoil, LISTsoils)
                BorTemp(i).MyLayers(j).OCR = CDbl(DataGrid1(j - 1, 2))
                BorTemp(i).MyLayers(j).Ko = CDbl(DataGrid1(j - 1, 3))
            Next j
        Catch ex As Exception
            MsgBox(ex.ToString & " n= " & CStr(j))
        End Try

    End Sub

    ''' <summary>
    ''' Sorts the layers by elevation and redraws the grid only when the order actually changed.
    ''' </summary>
    Private Sub SortLayerData(ByRef B As MOD_BoringClass.Boring)
        Dim Changed As Boolean = False
        Try
            Changed = B.SortLayersBasedOnElevation()

        Catch ex As Exception
            MsgBox(ex)

        End Try
        Try
            If Changed Then Update_DGV2(B)

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Rebuilds B's layers from DG rows 0 to Count - 2, leaving out the grid's last row, which is
    ''' its new-entry row. Row i - 1 becomes layer i. Soils are matched by exact name. An error
    ''' stops the rebuild with the layers built so far.
    ''' </summary>
    Private Sub GetBoringFromDG(ByRef B As MOD_BoringClass.Boring, ByRef DG As DataGridView)
        Dim i, j As Integer
        Dim CurSoil As String
        Try
            Dim n As Integer
            n = DG.Rows.Count - 1
            B.MyLayers.Clear()
            B.MyLayers.Add(New SoilLayer)
            For i = 1 To n

                B.MyLayers.Add(New SoilLayer)
                B.MyLayers(i).EL = CDbl(DG(0, i - 1).Value)
                B.MyLayers(i).OCR = CDbl(DG(2, i - 1).Value)
                B.MyLayers(i).Ko = CDbl(DG(3, i - 1).Value)
                CurSoil = CStr(DG(1, i - 1).Value)
                For j = 0 To Project3D.Soils.Count - 1

                    If CurSoil = Project3D.Soils(j).Name Then
                        B.MyLayers(i).LayerIndx = j
                        Exit For
                    End If

                Next
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Lists B(1) onward, so list item k names B(k + 1).
    ''' </summary>
    Private Sub UpdateBoringList(ByRef B As List(Of MOD_BoringClass.Boring))
        Dim i, n As Integer
        BoringList.BeginUpdate()
        BoringList.Items.Clear()
        n = B.Count - 1

        For i = 1 To n
            BoringList.Items.Add(B(i).Name)
        Next
        BoringList.EndUpdate()
    End Sub

    ''' <summary>
    ''' Deletes the selected boring after a Yes, only while at least two borings besides index 0
    ''' exist. The second block runs whether or not anything was deleted and reselects the boring at
    ''' the old index, capped to the last one. For example, deleting boring 3 of 3 leaves Count 3, G
    ''' = Min(3, 2) = 2, and list item 1 is selected.
    ''' </summary>
    Private Sub BTNdelBoring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete.Click
        Dim i, n, G As Integer
        Dim MyMessage As String = "This action will delete the selected boring" & vbNewLine
        MyMessage &= "Would you like to proceed?"

        Try
            i = BoringList.SelectedIndex + 1
            n = BorTemp.Count - 1
            If n > 1 Then
                G = MsgBox(MyMessage, MsgBoxStyle.YesNoCancel, ModMain.MyProgName & ": Warning")
                If G = vbYes Then
                    BorTemp.RemoveAt(i)
                    G = Math.Max(0, Math.Min(i - 1, BorTemp.Count - 1))
                    Call Update_DGV2(BorTemp(G))
                    BoringList.Items.RemoveAt(i - 1)
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            G = Math.Max(0, Math.Min(i, BorTemp.Count - 1))
            Call Update_DGV2(BorTemp(G))
            BoringList.SelectedIndex = G - 1

        Catch ex As Exception


        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Opens the soil editor for the soil of the current row's layer, passing the module-level
    ''' nDesignSection.
    ''' </summary>
    Private Sub EditSoilPropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditSoilPropertiesToolStripMenuItem.Click
        Try


            Dim nB, nL, nS As Integer
            nB = BoringList.SelectedIndex + 1
            nL = DGV.CurrentRow.Index + 1

            nS = BorTemp(nB).MyLayers(nL).LayerIndx
            Dim MyS As New SoilData(nDesignSection, nS, True)
            MyS.ShowDialog()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A right click opens the soil context menu at the click point within the grid.
    ''' </summary>
    Private Sub DGV2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGV.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then CNTM_EditSoil.Show(CType(sender, Control), e.Location)

    End Sub

    ''' <summary>
    ''' Translates the form, then each top-level item of the context menu.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
        For Each tsmi As ToolStripMenuItem In CNTM_EditSoil.Items
            InitToolMenuItem(tsmi, Me.Name)
        Next
    End Sub

    ''' <summary>
    ''' Deletes the current row only when the grid has more than one row, a current row exists, and
    ''' the boring has at least two layers besides index 0. The layers are then rebuilt from the
    ''' grid, sorted and redrawn.
    ''' </summary>
    Private Sub BTN_DeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DeleteLayer.Click
        Dim nB, nL, nS As Integer
        nL = DGV.CurrentRow.Index
        nB = BoringList.SelectedIndex + 1
        nS = DGV.Rows.Count


        Try

            If nS > 1 And nL >= 0 And BorTemp(nB).MyLayers.Count - 1 > 1 Then

                DGV.Rows.RemoveAt(nL)

                GetBoringFromDG(BorTemp(nB), DGV)
                SortLayerData(BorTemp(nB))

                Update_DGV2(BorTemp(nB))

            Else
                MsgBox("Boring must have atleast one layer", , "Warning: cannot delete last layer")

            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A click in column 4, the edit column, opens the soil editor for that row's soil. Afterwards
    ''' the soil names are reloaded into the combo column and the grid is redrawn, because names may
    ''' have changed in the editor.
    ''' </summary>
    Private Sub COL_EDIT_PRESSED(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV.CellMouseClick
        If e.ColumnIndex = 4 Then

            Try
                Dim nB, nL, nS, i As Integer

                nB = BoringList.SelectedIndex + 1
                nL = DGV.CurrentRow.Index + 1


                nS = BorTemp(nB).MyLayers(nL).LayerIndx
                Dim MyS As New SoilData(nDesignSection, nS, True)
                MyS.ShowDialog()
                Try
                    COL_Stype.Items.Clear()

                    For i = 1 To MOD_3D_Project.Project3D.Soils.Count - 1
                        COL_Stype.Items.Add(MOD_3D_Project.Project3D.Soils(i).Name)
                    Next

                    Update_DGV2(BorTemp(MyCurrentBoring))
                Catch
                End Try
            Catch
            End Try
        End If

    End Sub


#Region "cpt-and-spt"

    ''' <summary>
    ''' Item 0 is always "Not assigned", so record k sits at item k + 1. This is why the other
    ''' methods convert indexes with + 1 and - 1.
    ''' </summary>
    Private Sub UpdateSPTrecs(ByRef S As List(Of MOD_SPT.SPT_Record), ByRef CBX As ComboBox)
        CBX.Items.Clear()
        CBX.Items.Add("Not assigned")
        If S Is Nothing Then Exit Sub
        If S.Count <= 0 Then Exit Sub
        Dim i As Integer
        For i = 0 To S.Count - 1
            CBX.Items.Add(S(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Same layout as the SPT combo. An empty list leaves only "Not assigned".
    ''' </summary>
    Private Sub UpdateCPTrecs(ByRef S As List(Of MOD_ImportCPT.CPTlog), ByRef CBX As ComboBox)
        CBX.Items.Clear()
        CBX.Items.Add("Not assigned")
        If S Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To S.Count - 1
            CBX.Items.Add(S(i).Name)
        Next
    End Sub

    ''' <summary>
    ''' Opens the SPT editor on the selected record, or on -1 when "Not assigned" is chosen or no
    ''' record list exists. After a confirmed edit the combo is rebuilt. If no record was selected
    ''' and records now exist, the first one is selected. Otherwise the old index is restored,
    ''' capped at Count, which is the last item because of the leading entry.
    ''' </summary>
    Private Sub BTN_EditSPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditSPT.Click
        Dim ii, i As Integer
        ii = CBX_SPT.SelectedIndex
        i = -1
        If Not Project3D.SPT_Records Is Nothing Then i = CBX_SPT.SelectedIndex - 1
        Dim MySPT As New FRM_SPT(nDesignSection, i)
        If Not MySPT.GetValues Then Exit Sub

        UpdateSPTrecs(Project3D.SPT_Records, CBX_SPT)
        If i < 0 And Project3D.SPT_Records.Count - 1 >= 0 Then
            CBX_SPT.SelectedIndex = 1
        Else
            ii = Math.Max(0, ii)
            ii = Math.Min(ii, Project3D.SPT_Records.Count)

            CBX_SPT.SelectedIndex = ii

        End If
        ' Only with the checkbox set is the chosen record also stored on the selected boring.
        If Not CHK_ApplySPTToBoring.Checked Then Exit Sub

        Dim nB As Integer
        nB = BoringList.SelectedIndex + 1

        BorTemp(nB).SPTindex = CBX_SPT.SelectedIndex - 1

    End Sub

    Private Sub BTN_CPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CPT.Click
        Dim ii, i As Integer

        ii = CBX_CPT.SelectedIndex
        i = -1
        If Not Project3D.CPTlogs Is Nothing Then i = CBX_CPT.SelectedIndex - 1

        Dim GetValuesB As Boolean
        Dim [iN] As Integer
        ' BorTemp is pushed into the project before the CPT form opens. The boring count is
        ' recorded so a boring added by that form can be detected afterwards.
        [iN] = BorTemp.Count
        Project3D.Borings.Clear()
        Project3D.Borings.AddRange(BorTemp)

        Dim MyCPT As New FRM_CPT(i)
        If MyCPT.GetvaluesB Then
            UpdateCPTrecs(Project3D.CPTlogs, CBX_CPT)
            If i < 0 And Project3D.CPTlogs.Count > 0 Then
                CBX_CPT.SelectedIndex = 1
            Else
                ii = Math.Max(0, ii)
                ii = Math.Min(ii, Project3D.CPTlogs.Count)
                CBX_CPT.SelectedIndex = ii

            End If
        End If
        Dim iB As Integer
        iB = BoringList.SelectedIndex
        ' When the project gained a boring, the selection index is shifted by one. BorTemp is then
        ' reloaded from the project and the soil names and boring list are refreshed.
        If Project3D.Borings.Count > [iN] Then iB += 1
        BorTemp.Clear()
        BorTemp.AddRange(Project3D.Borings)

        Try
            COL_Stype.Items.Clear()

            For i = 1 To MOD_3D_Project.Project3D.Soils.Count - 1
                COL_Stype.Items.Add(MOD_3D_Project.Project3D.Soils(i).Name)
            Next

        Catch ex As Exception

        End Try
        UpdateBoringList(BorTemp)
        BoringList.SelectedIndex = iB

    End Sub


#End Region


    ''' <summary>
    ''' VoiceOffForForm is set while the form is loaded and cleared in Form_VisibleChanged once OK
    ''' or Cancel hides it.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True


    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub


    ''' <summary>
    ''' When the checkbox is set, leaving the SPT combo stores its record on the selected boring,
    ''' where item 0 gives -1.
    ''' </summary>
    Private Sub CBX_SPT_SelectedValue(sender As Object, e As EventArgs) Handles CBX_SPT.Validated
        If Not CHK_ApplySPTToBoring.Checked Then Exit Sub

        Dim nB As Integer
        nB = BoringList.SelectedIndex + 1

        BorTemp(nB).SPTindex = CBX_SPT.SelectedIndex - 1

    End Sub

End Class
End Namespace
