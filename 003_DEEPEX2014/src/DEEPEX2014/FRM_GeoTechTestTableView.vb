' A modal grid editor for a list of geotechnical tests of a single test type. The second
' constructor clones the caller's tests into TL and builds one extra column per input value of a
' template test. It then fills the boring and soil drop-downs from Project3D and shows the dialog;
' after OK it replaces the caller's list contents with TL. Grid row i always mirrors TL(i):
' CellValidated writes each edited cell back into that test, and both add buttons append a test
' and its row together.
Namespace DEEPEX2014
Public Class FRM_GeoTechTestTableView
    ''' <summary>
    ''' Working copies being edited; nothing reaches the caller's list unless OK is pressed.
    ''' </summary>
    Dim TL As New List(Of GeotechTest)
    ''' <summary>
    ''' Set only by the OK and Cancel handlers and read once ShowDialog returns.
    ''' </summary>
    Public getval As Boolean
    Public MyTestType As Integer
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef o As List(Of Object), ByRef TestType As Integer)

        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        Dim T As GeotechTest
        InitFormLocale(Me)

        'get the tests from collection o
        If o.Count > 0 Then
            For Each i In o
                ' Cloning keeps grid edits away from the caller's objects, so Cancel leaves them
                ' untouched.
                TL.Add(i.Clone)
            Next
        End If

        'create an initial test based on the test of type TestType
        T = New GeotechTest
        T.TestType = TestType
        T.ResetSetBasedOnType()
        MyTestType = TestType

        UpdateGridLayoutFromTest(T, DGV, Project3D.GeneralInfo)

        COL_SoilType.Items.Add("All soil types")
        ' Starting at 1 skips entry 0, so combo item i holds Soils(i).Name and SoilIndex can index
        ' the combo directly, with item 0 meaning "all".
        For i = 1 To Project3D.Soils.Count - 1
            COL_SoilType.Items.Add(Project3D.Soils(i).Name)
        Next

        COL_Boring.Items.Add("All borings")
        For i = 1 To Project3D.Borings.Count - 1
            COL_Boring.Items.Add(Project3D.Borings(i).Name)
        Next

        ' The value columns must already exist, because UpdateRow writes from column 7 onward.
        UpdateGridFromTests(TL, DGV, Project3D.GeneralInfo)
        LAB_L.Text = Project3D.GeneralInfo.UnitL
        TXT_D.Text = "5"
        ' Depth step used by the add buttons, shown in the project length unit.
        If Project3D.GeneralInfo.UnitSystem > 1 Then TXT_D.Text = "1.5"
        ' Blocks until OK or Cancel hides the form, then execution resumes below.
        Me.ShowDialog()
        If getval Then
            ' The same list object is cleared and refilled, so the caller's reference sees the
            ' edited tests.
            o.Clear()
            For Each i In TL
                o.Add(i)
            Next
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getval = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        getval = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Each header is the input description, followed by the unit in parentheses unless the unit is
    ''' empty or a single space.
    ''' </summary>
    Private Sub UpdateGridLayoutFromTest(ByRef T As GeotechTest, ByRef D As DataGridView, ByRef MyI As ProjectInformation)
        Dim iC As Integer
        Dim descr As String
        Dim u As String
        For Each i In T.InputVal
            descr = SoilStatPoint.GetInputDescription(i.Type, False)
            u = SoilStatPoint.ReturnUnits(i.Type, MyI)
            If (u <> "" And u <> " ") Then descr = descr + " (" + u + ")"
            D.Columns.Add("COL_" & iC, descr)
        Next
    End Sub
    Private Sub UpdateGridFromTests(ByRef TL As List(Of GeotechTest), ByRef D As DataGridView, ByRef MyI As ProjectInformation)
        Dim iRow As Integer = -1
        ' Rows are rebuilt from scratch; iRow starts at -1, so the first added row is 0 and row
        ' numbers match TL indexes.
        D.Rows.Clear()
        For Each i In TL
            D.Rows.Add()
            iRow = iRow + 1
            UpdateRow(i, D, iRow)
        Next
    End Sub
    ''' <summary>
    ''' Columns 0–6 are fixed fields. A negative boring or soil index shows combo item 0; for
    ''' example, BoringIndex 2 shows Borings(2).Name. Input value i goes to column 7+i, and negative
    ''' values appear as "Not defined".
    ''' </summary>
    Private Sub UpdateRow(ByRef T As GeotechTest, ByRef D As DataGridView, ByRef iROW As Integer)
        Dim iC As Integer
        iC = iROW
        D.Item(0, iC).Value = T.name
        D.Item(1, iC).Value = T.ConductedBy
        D.Item(2, iC).Value = T.DateStarted.ToString
        D.Item(3, iC).Value = T.DateCompleted.ToString
        D.Item(4, iC).Value = T.Position.Depth
        If T.BoringIndex < 0 Then
            D.Item(5, iC).Value = COL_Boring.Items(0)
        Else
            D.Item(5, iC).Value = COL_Boring.Items(T.BoringIndex)
        End If
        If T.SoilIndex < 0 Then
            D.Item(6, iC).Value = COL_SoilType.Items(0)
        Else
            D.Item(6, iC).Value = COL_SoilType.Items(T.SoilIndex)
        End If
        iC = 6
        For Each i In T.InputVal
            iC = iC + 1
            If i.val >= 0 Then
                D.Item(iC, iROW).Value = i.val
            Else
                D.Item(iC, iROW).Value = "Not defined"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Dates and depth use TryParse; on failure a message is shown, the test keeps its old value
    ''' and the cell keeps the rejected text.
    ''' </summary>
    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim iC As Integer
        Dim iR As Integer
        Dim mybool As Boolean
        Dim MySoilVal As SoilInputVal
        Dim MyGT As GeotechTest
        Dim oval As String
        Dim MyDate As Date
        iC = e.ColumnIndex
        iR = e.RowIndex

        MyGT = TL.Item(iR)
        oval = DGV(e.ColumnIndex, e.RowIndex).Value
        Select Case e.ColumnIndex
            Case 0
                MyGT.name = oval
            Case 1
                MyGT.ConductedBy = oval
            Case 2
                mybool = Date.TryParse(oval, MyDate)
                If mybool Then MyGT.DateStarted = MyDate Else MsgBox("Date format not acceptable")
            Case 3
                mybool = Date.TryParse(oval, MyDate)
                If mybool Then MyGT.DateCompleted = MyDate Else MsgBox("Date format not acceptable")
            Case 4
                Dim MyDepth As Double
                If Double.TryParse(oval, MyDepth) Then MyGT.Position.Depth = MyDepth Else MsgBox("Depth format not acceptable")
            Case 5
                ' Combo text is mapped back to its position. Text matching no entry leaves the
                ' index unchanged.
                If oval = COL_Boring.Items.Item(0) Then
                    MyGT.BoringIndex = -1
                Else
                    For i = 1 To COL_Boring.Items.Count - 1
                        If oval = COL_Boring.Items(i) Then
                            MyGT.BoringIndex = i
                            Exit For
                        End If
                    Next
                End If
            Case 6
                If oval = COL_SoilType.Items.Item(0) Then
                    MyGT.SoilIndex = -1
                Else
                    For i = 1 To COL_SoilType.Items.Count - 1
                        If oval = COL_SoilType.Items(i) Then
                            MyGT.SoilIndex = i
                            Exit For
                        End If
                    Next
                End If
            Case Else
                Dim iX As Integer
                ' Value columns start at 7, so for example column 9 edits InputVal(2).
                iX = iC - 7
                Try
                    ' The value keeps the existing Type and replaces the list entry. If converting
                    ' the cell content fails, the catch stores -1, which UpdateRow displays as
                    ' "Not defined".
                    MySoilVal.val = DGV(e.ColumnIndex, e.RowIndex).Value
                    MySoilVal.Type = MyGT.InputVal(iX).Type
                    MyGT.InputVal.Item(iX) = MySoilVal
                Catch ex As Exception
                    MySoilVal.val = -1
                    MySoilVal.Type = MyGT.InputVal(iX).Type
                    MyGT.InputVal.Item(iX) = MySoilVal
                    DGV(e.ColumnIndex, e.RowIndex).Value = "Not defined"

                End Try
        End Select
    End Sub

    ''' <summary>
    ''' With existing tests, the last test is cloned and moved deeper by the step; for example,
    ''' depth 10 with step 5 gives 15. With none, a fresh test of MyTestType is dated today. The
    ''' name uses the new zero-based index, so the first test is "Test 0".
    ''' </summary>
    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        Dim iT As Integer
        Dim D As Double
        iT = TL.Count - 1
        Dim newT As New GeotechTest
        If iT >= 0 Then
            newT = TL.Item(iT).Clone(True)
            D = TXT_D.Text
            newT.Position.Depth = newT.Position.Depth + D
        Else
            newT.TestType = MyTestType
            newT.ResetSetBasedOnType()
            newT.DateCompleted = Today
            newT.DateStarted = Today
        End If
        newT.name = "Test " & (iT + 1)
        TL.Add(newT)
        iT = iT + 1
        DGV.Rows.Add()
        UpdateRow(newT, DGV, iT)
    End Sub

    Private Sub BTN_AddTestNext_Click(sender As Object, e As EventArgs) Handles BTN_AddTestNext.Click
        Dim iT As Integer
        Dim D As Double
        iT = TL.Count - 1
        Dim newT As New GeotechTest
        If iT >= 0 Then
            newT = TL.Item(iT).Clone(True)
            D = TXT_D.Text
            newT.Position.Depth = newT.Position.Depth + D
        Else
            newT.TestType = MyTestType
            newT.ResetSetBasedOnType()
            newT.DateCompleted = Today
            newT.DateStarted = Today
            ' Unlike BTN_Add, an empty list also sets BoringIndex to 1 and starts the first test
            ' at the step depth.
            newT.BoringIndex = 1
            newT.Position.Depth = TXT_D.Text
        End If
        newT.name = "Test " & (iT + 1)
        TL.Add(newT)
        iT = iT + 1
        DGV.Rows.Add()
        UpdateRow(newT, DGV, iT)
    End Sub
End Class
End Namespace
