' Lets the user edit six expense lists, one per grid and tab, taken from
' MOD_ProjectManagement.Expenses. The parameterless constructor builds six DataTables with the
' same 11-column layout, fills table k from the k-th list's EXP entries, binds it to DGR_k and
' shows the form modally. OK reads every grid row back, cell by cell, into freshly cleared EXP
' lists and puts defaults in place of empty or unconvertible values; Cancel only hides the form.
' The MouseDown and CurrentCellChanged handlers keep a row and column for each grid, plus the grid
' last pressed, and Copy and Paste use these to duplicate a whole row within a grid or between
' grids.
Imports System.Data
Imports System.Xml

Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModPILEDM
Imports DEEPEX2014.ModPILEDEF
Imports DEEPEX2014.ModMathGeom
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Public Class FRM_ProjectExpenses
    ''' <summary>
    ''' Six tables. Table k is bound to grid DGR_k, and that index k is also the index into the
    ''' expense list, MyCellX, MyCellY and the Paste Select Case.
    ''' </summary>
    Public Egrid(5) As System.Data.DataTable
    ''' <summary>
    ''' Set to True only by the OK button, just before the grids are read back.
    ''' </summary>
    Dim GetVals As Boolean = False
    ''' <summary>
    ''' Last known column of each grid, indexed like Egrid. Set by CurrentCellChanged and by a
    ''' MouseDown on a cell.
    ''' </summary>
    Dim MyCellX(5) As Integer
    ''' <summary>
    ''' Last known row of each grid, counted as a position in that table's default view. Copy and
    ''' Paste read the slot of grid iGR.
    ''' </summary>
    Dim MyCellY(5) As Integer
    ''' <summary>
    ''' Index of the grid last pressed with the mouse. Only the MouseDown handlers set it, so Copy
    ''' and Paste act on that grid, whichever tab is showing.
    ''' </summary>
    Dim iGR As Integer
    ''' <summary>
    ''' Grid the last copied row came from. It is -1 until Copy is first pressed.
    ''' </summary>
    Dim iGRcopy As Integer = -1
    ''' <summary>
    ''' View row position of the last copy. It is -1 until Copy is first pressed.
    ''' </summary>
    Dim nRowCopy As Integer = -1
    ''' <summary>
    ''' A reference to the source DataRow, not a snapshot of its values. Paste reads the row as it
    ''' is at paste time, so an edit to the source row after Copy changes what Paste writes.
    ''' </summary>
    Dim CopyRow As DataRow

    ''' <summary>
    ''' Constructor for the designer/XML path. It sets up controls and localization and registers
    ''' the form's controls into the given XML node, but loads no expense data and shows nothing.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Localization runs after InitializeComponent because it needs the controls to exist.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Working constructor. It loads the data and then blocks in ShowDialog, so by the time New
    ''' returns, the user has closed the dialog and any OK changes are already in
    ''' MOD_ProjectManagement.Expenses.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        Try
            ' The shared Expenses list is passed in, so the later GetGridVals call updates the
            ' same GeneralExpense objects the rest of the program reads.
            InitializeDATA(MOD_ProjectManagement.Expenses, Egrid)
        Catch ex As Exception
        End Try

        ' Modal display. Hiding the form from OK or Cancel ends this call.
        ShowDialog()

    End Sub

    ''' <summary>
    ''' Builds the six tables, loads them and binds them to the grids. EE needs at least six
    ''' entries, each with a usable EXP list. If EE(3) fails, for example, the Catch shows the
    ''' exception, tables 0 to 2 hold rows, and no grid is bound, because binding happens after the
    ''' whole load loop.
    ''' </summary>
    Private Sub InitializeDATA(ByRef EE As List(Of GeneralExpense), ByRef Egrid() As System.Data.DataTable)
        Try
            Dim i As Integer, j As Integer
            For i = 0 To 5
                ' Tables are named ExpenseData0 to ExpenseData5 by index.
                Egrid(i) = New System.Data.DataTable("ExpenseData" & i)
            Next
            For i = 0 To 5
                ' BeginLoadData suspends notifications, index maintenance and constraint checks
                ' while the columns and rows are added.
                Egrid(i).BeginLoadData()
            Next

            ' Eleven column arrays of six each, because a DataColumn can belong to only one table.
            ' Each table therefore gets its own column objects with identical settings.
            Dim myCOL1(5) As DataColumn
            Dim myCOL2(5) As DataColumn
            Dim myCOL3(5) As DataColumn
            Dim myCOL4(5) As DataColumn
            Dim myCOL5(5) As DataColumn
            Dim myCOL6(5) As DataColumn
            Dim myCOL7(5) As DataColumn
            Dim myCOL8(5) As DataColumn
            Dim myCOL9(5) As DataColumn
            Dim myCOL10(5) As DataColumn
            Dim myCOL11(5) As DataColumn

            For i = 0 To 5
                myCOL1(i) = New DataColumn
                myCOL2(i) = New DataColumn
                myCOL3(i) = New DataColumn
                myCOL4(i) = New DataColumn
                myCOL5(i) = New DataColumn
                myCOL6(i) = New DataColumn
                myCOL7(i) = New DataColumn
                myCOL8(i) = New DataColumn
                myCOL9(i) = New DataColumn
                myCOL10(i) = New DataColumn
                myCOL11(i) = New DataColumn

                myCOL1(i).ColumnName = "No./Order"
                myCOL2(i).ColumnName = "Date "
                myCOL3(i).ColumnName = "Description"
                ' The cost header takes the currency description of the first DEEP_COST entry. It
                ' is fixed when the table is built, so a later currency change shows only when the
                ' form is opened again.
                myCOL4(i).ColumnName = "Cost" & " (" & Project3D.DEEP_COST(0).CUR.DES & ")"
                myCOL5(i).ColumnName = "Type"
                myCOL6(i).ColumnName = "Quantity"
                myCOL7(i).ColumnName = "Unit"
                myCOL8(i).ColumnName = "Contact Name"
                myCOL9(i).ColumnName = "Company "
                myCOL10(i).ColumnName = "Tel"
                myCOL11(i).ColumnName = "E-mail"

                ' Every column is text except cost, which is Double. Quantity and the date are
                ' therefore held and edited as strings, and the date is turned back into a date
                ' only in GetGridVals.
                myCOL1(i).DataType = System.Type.GetType("System.String")
                myCOL2(i).DataType = System.Type.GetType("System.String")
                myCOL3(i).DataType = System.Type.GetType("System.String")
                myCOL4(i).DataType = System.Type.GetType("System.Double")
                myCOL5(i).DataType = System.Type.GetType("System.String")
                myCOL6(i).DataType = System.Type.GetType("System.String")
                myCOL7(i).DataType = System.Type.GetType("System.String")
                myCOL8(i).DataType = System.Type.GetType("System.String")
                myCOL9(i).DataType = System.Type.GetType("System.String")
                myCOL10(i).DataType = System.Type.GetType("System.String")
                myCOL11(i).DataType = System.Type.GetType("System.String")

                ' These defaults fill cells of rows the user adds in a grid. A blank text cell
                ' holds a single space, which matches what AddTableRow and GetGridVals put into
                ' empty or failing fields.
                myCOL1(i).DefaultValue = " "
                ' The date default is worked out once, when the tables are built, as today's date
                ' in the current culture's short date format.
                myCOL2(i).DefaultValue = Today.ToShortDateString
                myCOL3(i).DefaultValue = " "
                myCOL4(i).DefaultValue = 0
                myCOL5(i).DefaultValue = " "
                myCOL6(i).DefaultValue = " "
                myCOL7(i).DefaultValue = " "
                myCOL8(i).DefaultValue = " "
                myCOL9(i).DefaultValue = " "
                myCOL10(i).DefaultValue = " "
                myCOL11(i).DefaultValue = " "
            Next

            ' The order of these Add calls sets column indices 0 to 10. AddTableRow, GetGridVals
            ' and Paste all address cells by these indices, so a reordering here must be repeated
            ' in each of them.
            For i = 0 To 5
                Egrid(i).Columns.Add(myCOL1(i))
                Egrid(i).Columns.Add(myCOL2(i))
                Egrid(i).Columns.Add(myCOL3(i))
                Egrid(i).Columns.Add(myCOL4(i))
                Egrid(i).Columns.Add(myCOL5(i))
                Egrid(i).Columns.Add(myCOL6(i))
                Egrid(i).Columns.Add(myCOL7(i))
                Egrid(i).Columns.Add(myCOL8(i))
                Egrid(i).Columns.Add(myCOL9(i))
                Egrid(i).Columns.Add(myCOL10(i))
                Egrid(i).Columns.Add(myCOL11(i))
            Next

            For ii = 0 To 5
                ' kmax is Count - 1, so an empty EXP list gives -1 and that table stays empty.
                Dim kmax As Integer = EE(ii).EXP.Count - 1
                For j = 0 To kmax
                    AddTableRow(EE(ii).EXP(j), Egrid(ii))
                Next
            Next
            ' Binding comes after loading, so each grid first appears with all of its rows.
            DGR_0.DataSource = Egrid(0)
            DGR_1.DataSource = Egrid(1)
            DGR_2.DataSource = Egrid(2)
            DGR_3.DataSource = Egrid(3)
            DGR_4.DataSource = Egrid(4)
            DGR_5.DataSource = Egrid(5)
            For i = 0 To 5
                Egrid(i).AcceptChanges()
            Next
            ' Highlights the first row of the first grid when the form opens.
            DGR_0.Select(0)

        Catch ex As Exception
            ' Any failure during setup is shown as the full exception text. The form still opens,
            ' with whatever was built before the error.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one expense as a row of DT. Each field is copied in its own Try, so a property that
    ''' throws loses only that cell, which then gets the same fallback as the column default: a
    ''' space, today's date, or 0 for cost.
    ''' </summary>
    Private Sub AddTableRow(ByVal E As Expense, ByRef DT As DataTable)
        Dim MyRow As DataRow = DT.NewRow()
        Try
        Catch
        End Try
        Try
            MyRow(0) = E.OrderNo
        Catch ex As Exception
            MyRow(0) = " "
        End Try
        Try
            ' The date goes in as short-date text in the current culture. GetGridVals parses it
            ' back in the same culture, so the round trip holds as long as the culture does not
            ' change while the form is open.
            MyRow(1) = E.Edate.ToShortDateString
        Catch ex As Exception
            MyRow(1) = Today.ToShortDateString
        End Try
        Try
            MyRow(2) = E.Name
        Catch ex As Exception
            MyRow(2) = " "
        End Try
        Try
            ' Cost goes into the Double column, so its number survives unchanged until GetGridVals
            ' reads it back as text.
            MyRow(3) = E.Cost
        Catch ex As Exception
            MyRow(3) = 0
        End Try
        Try
            MyRow(4) = E.Type
        Catch ex As Exception
            MyRow(4) = " "
        End Try
        Try
            MyRow(5) = E.Quantity
        Catch ex As Exception
            MyRow(5) = " "
        End Try
        Try
            MyRow(6) = E.Unit
        Catch ex As Exception
            MyRow(6) = " "
        End Try
        Try
            MyRow(7) = E.Contact
        Catch ex As Exception
            MyRow(7) = " "
        End Try
        Try
            MyRow(8) = E.ContactCompany
        Catch ex As Exception
            MyRow(8) = " "
        End Try
        Try
            MyRow(9) = E.ContactTel
        Catch ex As Exception
            MyRow(9) = " "
        End Try
        Try
            MyRow(10) = E.ContactEmail
        Catch ex As Exception
            MyRow(10) = " "
        End Try

        ' Each loaded row is accepted at once, so all loaded rows start in the Unchanged state,
        ' and only user edits mark rows as added, modified or deleted.
        DT.Rows.Add(MyRow)
        DT.AcceptChanges()
    End Sub

    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' The flag is set here, so the write-back below runs on every OK press.
        GetVals = True
        Dim i As Integer
        For i = 0 To Egrid.GetUpperBound(0)

        Next
        ' All six grids are locked, so no cell can be typed into while the values are read back
        ' and the form hides.
        DGR_0.ReadOnly = True
        DGR_1.ReadOnly = True
        DGR_2.ReadOnly = True
        DGR_3.ReadOnly = True
        DGR_4.ReadOnly = True
        DGR_5.ReadOnly = True
        ' Overwrites the six shared EXP lists with the current grid contents.
        If GetVals = True Then GetGridVals(MOD_ProjectManagement.Expenses)
        ' Hiding ends the ShowDialog call in the constructor.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Nothing is written back, so the Expenses lists keep the values they had when the form
        ' opened.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Rebuilds each EXP list from its grid. There are six blocks, for j = 0 to 5, one per grid,
    ''' and they differ only in the grid read and in how the date fallback is written. Row i of the
    ''' list takes row i of the grid, so the list keeps the grid's view order. Deleted grid rows
    ''' drop out, and rows added in the grid become new expenses.
    ''' </summary>
    Private Sub GetGridVals(ByRef EE As List(Of GeneralExpense))
        Dim i, j, imax As Integer
        Dim MS As String
        Dim jmax As Integer = 9
        j = 0
        ' Row count comes from the table's default view, which the grid shows, and values come
        ' from the grid by the same row index.
        imax = Egrid(j).DefaultView.Count - 1
        ' Clearing first makes EXP(i) below the Expense just added for grid row i.
        EE(j).EXP.Clear()
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                ' Item(row, column) returns the cell as Object. Storing it in the string MS
                ' converts it, and a value that can't become a string goes to the Catch.
                MS = DGR_0.Item(i, 0)
                ' An empty cell is stored as a single space, the same value a new grid row holds
                ' by default.
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_0.Item(i, 1)
                ' In this first block, an empty date becomes today's short-date text. Assigning
                ' the string to Edate parses it in the current culture; text that is not a date,
                ' such as "abc", throws, and the Catch stores today instead.
                If MS = "" Then MS = Today.ToShortDateString
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today.ToShortDateString
            End Try
            Try
                MS = DGR_0.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                ' The Double cell comes back as text, for example 12.5 gives "12.5".
                MS = DGR_0.Item(i, 3)
                ' An empty cost becomes "0", so CDbl gives 0. Text that is not a number, such as
                ' "n/a", makes CDbl throw, and the Catch stores 0.0.
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_0.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_0.Item(i, 5)
                If MS = "" Then MS = " "
                ' Quantity is kept as text, exactly as typed.
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_0.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_0.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_0.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_0.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_0.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i

        ' Same read-back as the first block, for DGR_1 and list 1.
        j = 1
        imax = Egrid(j).DefaultView.Count - 1
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                MS = DGR_1.Item(i, 0)
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_1.Item(i, 1)
                ' From this block on, the date fallback is Today itself. Assigned to the string MS
                ' it becomes date text, which is parsed again when it is stored in Edate.
                If MS = "" Then MS = Today
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today
            End Try
            Try
                MS = DGR_1.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                MS = DGR_1.Item(i, 3)
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_1.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_1.Item(i, 5)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_1.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_1.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_1.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_1.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_1.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i

        ' Same read-back, for DGR_2 and list 2.
        j = 2
        imax = Egrid(j).DefaultView.Count - 1
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                MS = DGR_2.Item(i, 0)
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_2.Item(i, 1)
                If MS = "" Then MS = Today
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today
            End Try
            Try
                MS = DGR_2.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                MS = DGR_2.Item(i, 3)
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_2.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_2.Item(i, 5)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_2.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_2.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_2.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_2.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_2.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i

        ' Same read-back, for DGR_3 and list 3.
        j = 3
        imax = Egrid(j).DefaultView.Count - 1
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                MS = DGR_3.Item(i, 0)
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_3.Item(i, 1)
                If MS = "" Then MS = Today
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today
            End Try
            Try
                MS = DGR_3.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                MS = DGR_3.Item(i, 3)
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_3.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_3.Item(i, 5)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_3.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_3.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_3.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_3.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_3.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i

        ' Same read-back, for DGR_4 and list 4.
        j = 4
        imax = Egrid(j).DefaultView.Count - 1
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                MS = DGR_4.Item(i, 0)
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_4.Item(i, 1)
                If MS = "" Then MS = Today
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today
            End Try
            Try
                MS = DGR_4.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                MS = DGR_4.Item(i, 3)
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_4.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_4.Item(i, 5)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_4.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_4.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_4.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_4.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_4.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i
        'Other
        j = 5
        ' Same read-back, for DGR_5 and list 5, the last one.
        imax = Egrid(j).DefaultView.Count - 1
        EE(j).EXP.Clear()
        For i = 0 To imax
            EE(j).EXP.Add(New Expense())
            Try
                MS = DGR_5.Item(i, 0)
                If MS = "" Then MS = " "
                EE(j).EXP(i).OrderNo = MS
            Catch ex As Exception
                EE(j).EXP(i).OrderNo = " "
            End Try
            Try
                MS = DGR_5.Item(i, 1)
                If MS = "" Then MS = Today
                EE(j).EXP(i).Edate = MS
            Catch ex As Exception
                EE(j).EXP(i).Edate = Today
            End Try
            Try
                MS = DGR_5.Item(i, 2)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Name = MS
            Catch ex As Exception
                EE(j).EXP(i).Name = " "
            End Try
            Try
                MS = DGR_5.Item(i, 3)
                If MS = "" Then MS = 0
                EE(j).EXP(i).Cost = CDbl(MS)
            Catch ex As Exception
                EE(j).EXP(i).Cost = 0.0
            End Try
            Try
                MS = DGR_5.Item(i, 4)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Type = MS
            Catch ex As Exception
                EE(j).EXP(i).Type = " "
            End Try
            Try
                MS = DGR_5.Item(i, 5)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Quantity = MS
            Catch ex As Exception
                EE(j).EXP(i).Quantity = " "
            End Try
            Try
                MS = DGR_5.Item(i, 6)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Unit = MS
            Catch ex As Exception
                EE(j).EXP(i).Unit = " "
            End Try
            Try
                MS = DGR_5.Item(i, 7)
                If MS = "" Then MS = " "
                EE(j).EXP(i).Contact = MS
            Catch ex As Exception
                EE(j).EXP(i).Contact = " "
            End Try
            Try
                MS = DGR_5.Item(i, 8)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactCompany = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactCompany = " "
            End Try
            Try
                MS = DGR_5.Item(i, 9)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactTel = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactTel = " "
            End Try
            Try
                MS = DGR_5.Item(i, 10)
                If MS = "" Then MS = " "
                EE(j).EXP(i).ContactEmail = MS
            Catch ex As Exception
                EE(j).EXP(i).ContactEmail = " "
            End Try
        Next i
    End Sub

    Private Sub DataGrid1_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles DGR_0.Navigate
        Dim i As Integer = 1
    End Sub

    ''' <summary>
    ''' Every grid raises this handler. It records the new current cell into the slots of the grid
    ''' that raised it, so keyboard moves update the position that Copy and Paste use.
    ''' </summary>
    Private Sub myDataGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR_0.CurrentCellChanged, DGR_1.CurrentCellChanged, DGR_2.CurrentCellChanged, DGR_3.CurrentCellChanged, DGR_4.CurrentCellChanged, DGR_5.CurrentCellChanged
        Dim msg, msgE As String
        ' Finds the sender's position among the six grids by reference, which gives the slot index
        ' for MyCellX and MyCellY. Only these six grids are wired to this handler, so g is 0 to 5.
        Dim g As Integer = Array.IndexOf(New Object() {DGR_0, DGR_1, DGR_2, DGR_3, DGR_4, DGR_5}, sender)
        Dim Dr, Dc As Integer
        ' Column of the new current cell. It is stored in MyCellX at the end of the Try.
        Dc = sender.CurrentCell.ColumnNumber()
        Dr = sender.CurrentCell.RowNumber()
        ' CurrentRowIndex replaces the row just read from CurrentCell. Both give the row of the
        ' new current cell.
        Dr = sender.CurrentRowIndex

        Try
            msg = sender.Item(sender.CurrentCell)
        Catch Exx As Exception
        End Try

        'IF IN OLD ROW DATA LESS THAN CURRENT ROW
        If MyCellY(g) > Egrid(g).Rows.Count - 1 Then
            ' A stored row past the table's last row, for example 5 after rows were deleted down
            ' to 3, is replaced with the new current row.
            MyCellY(g) = Dr
        End If
        Try
            Select Case MyCellX(g)
                Case 0
                    Try
                        msg = sender.Item(MyCellY(g), MyCellX(g))
                        If msg = "" Then
                            msg = " "
                        End If
                    Catch ex As Exception
                        sender.CurrentCell = " "
                    End Try
                Case 1
                Case 2
                Case 3
                Case 4
                Case 5
                Case 6
                Case 7
                Case 8
                Case 9
            End Select
            ' The new column is stored only if the Select Case above did not throw.
            MyCellX(g) = Dc
            Try
                MyCellY(g) = Dr
            Catch
            End Try
        Catch ex As Exception
            msg = "ERROR"
        End Try
        ' The row is stored again after the Try, so the new row is kept even when the code above
        ' failed.
        MyCellY(g) = Dr
    End Sub

    ''' <summary>
    ''' Marks DGR_0 as the grid for Copy and Paste. When the press lands on a cell, it also stores
    ''' that cell's row and column in slot 0.
    ''' </summary>
    Private Sub DataGrid0_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_0.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        ' iGR is set before the hit type is checked, so a press on a header or on the background
        ' still switches Copy and Paste to this grid, which then use the row last stored for it (0
        ' if none yet).
        iGR = 0
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                ' hti.Row is a position in the grid's rows, which is the same index Copy uses in
                ' the default view and Paste uses with Item.
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub

    ''' <summary>
    ''' Same as the DGR_0 handler, but for DGR_1 and slot 1.
    ''' </summary>
    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_1.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        ' The index written here has to match DGR_1's position in the array searched by
        ' CurrentCellChanged and its case in Paste.
        iGR = 1
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub
    ''' <summary>
    ''' Same as the DGR_0 handler, but for DGR_2 and slot 2.
    ''' </summary>
    Private Sub DataGrid2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_2.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        iGR = 2
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub
    ''' <summary>
    ''' Same as the DGR_0 handler, but for DGR_3 and slot 3.
    ''' </summary>
    Private Sub DataGrid3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_3.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        iGR = 3
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub
    ''' <summary>
    ''' Same as the DGR_0 handler, but for DGR_4 and slot 4.
    ''' </summary>
    Private Sub DataGrid4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_4.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        iGR = 4
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub
    ''' <summary>
    ''' Same as the DGR_0 handler, but for DGR_5 and slot 5.
    ''' </summary>
    Private Sub DataGrid5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGR_5.MouseDown
        ' Get a reference to the object that raised this event.
        Dim grid As DataGrid = CType(sender, DataGrid)
        ' See where the mouse is clicked.  
        Dim hti As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        ' Assume we do not click on anything.
        Dim txt As String = "You clicked "
        ' Get the colunms and rows.
        Dim X As Integer = e.X
        Dim Y As Integer = e.Y
        iGR = 5
        ' Examine the result.
        Select Case hti.Type
            Case DataGrid.HitTestType.None
                txt = txt & "the background."
            Case DataGrid.HitTestType.Cell
                txt = txt & "cell at row " & _
                    CStr(hti.Row) & ", col " & CStr(hti.Column)
                Dim c As Integer = hti.Column
                Dim r As Integer = hti.Row
                MyCellY(iGR) = r
                MyCellX(iGR) = c
                Try
                    Dim MyMSG As String = sender.Item(r, 1)
                Catch
                End Try
            Case DataGrid.HitTestType.ColumnHeader
                txt = txt & "the column " & _
                    "header for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowHeader
                txt = txt & "the row " & _
                    "header for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.ColumnResize
                txt = txt & "the column " & _
                    "resizer for column " & CStr(hti.Column)
            Case DataGrid.HitTestType.RowResize
                txt = txt & "the row " & _
                    "resizer for row " & CStr(hti.Row)
            Case DataGrid.HitTestType.Caption
                txt = txt & "the caption"
            Case DataGrid.HitTestType.ParentRows
                txt = txt & "the parent row"
        End Select
    End Sub
    Private Sub BTN_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Copy.Click
        ' The source grid is the one last pressed, not the tab showing now.
        iGRcopy = iGR
        ' Without a prior click, MyCellY(0) and iGR are both 0, so Copy takes the first row of the
        ' General tab. On an empty table, the view lookup throws and the message box below reports it.
        nRowCopy = MyCellY(iGR)
        ' iGR is never negative, so in practice this checks only the row. A negative row skips the
        ' copy and leaves the previous CopyRow in place.
        If iGRcopy >= 0 And nRowCopy >= 0 Then
            Try
                ' The grid row index is a position in the table's default view, which the grid shows.
                ' DefaultView(nRowCopy) throws if the row is past the end of the view.
                CopyRow = Egrid(iGR).DefaultView(nRowCopy).Row
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ": ERROR COPYING ROW")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes all 11 values of CopyRow into the current row of the grid last pressed. Because every
    ''' table has the same column layout, a row copied from one grid can be pasted into any other.
    ''' </summary>
    Private Sub BTN_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Paste.Click
        Dim TG As Integer = iGR
        ' The target row is the position last stored for that grid. Copying row 2 of DGR_0 and
        ' then clicking row 0 of DGR_3 overwrites row 0 of table 3.
        Dim nr As Integer = MyCellY(iGR)
        Dim i As Integer
        Try
            Select Case TG
                Case 0
                    ' Cells are written one at a time through the grid into its bound table. If
                    ' one write throws, the earlier columns keep their new values and the later
                    ' ones are left unchanged.
                    For i = 0 To 10
                        ' With no prior Copy, CopyRow is Nothing and the first read throws. If the
                        ' source row was deleted after Copy, reading it throws too. In both cases
                        ' the empty Catch ends the paste before any cell is written.
                        DGR_0.Item(nr, i) = CopyRow(i)
                    Next i
                Case 1
                    For i = 0 To 10
                        DGR_1.Item(nr, i) = CopyRow(i)
                    Next i
                Case 2
                    For i = 0 To 10
                        DGR_2.Item(nr, i) = CopyRow(i)
                    Next i
                Case 3
                    For i = 0 To 10
                        DGR_3.Item(nr, i) = CopyRow(i)
                    Next i
                Case 4
                    For i = 0 To 10
                        DGR_4.Item(nr, i) = CopyRow(i)
                    Next i
                Case 5
                    For i = 0 To 10
                        DGR_5.Item(nr, i) = CopyRow(i)
                    Next i
            End Select
        Catch ex As Exception
        End Try
    End Sub
#Region " Localization "

    ''' <summary>
    ''' Applies localized texts to this form's controls.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the speech flag when the form loads. The VisibleChanged handler below clears it
        ' again.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Hiding from OK or Cancel makes the form invisible, which clears the speech flag set on
        ' load.
        If Not Me.Visible Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub


#End Region ' Localization

End Class
End Namespace
