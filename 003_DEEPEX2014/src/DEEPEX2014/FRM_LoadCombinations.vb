Imports System.ComponentModel
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_LoadCombinations

    Private MyLC() As LoadCombination
    Private MyLCindex As Integer
    Private GetValuesB As Boolean = False ' Flag to indicate the data has to be re-written to the Load combination structures

    Private CopyIndex As Integer = -1


    ''' <summary>
    ''' Builds the form only to register its controls for contextual help. It neither shows the form
    ''' nor loads combinations, so MyLC stays Nothing.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()

        ' link form with xml file for contextual help
        AddControlFormToXml(Me, xDoc, node)

    End Sub


#Region "CONSTRUCTOR TO OPEN FORM FROM MAIN"

    ''' <summary>
    ''' Does the whole edit session inside the constructor: it shows the form modally, copies
    ''' changes back only on OK, and disposes the form before returning. Callers get back an
    ''' instance that is already disposed.
    ''' </summary>
    Public Sub New(ByVal LCindex As Integer, ByRef nDES As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        '======================================================================================
        Dim p As Integer = nDES
        p = GetMyDSparent(Project3D.DesignSections,
                          p)

        '======================================================================================

        ' update language
        Try
            If (LangNumber = 1) Then

            End If
        Catch ex As Exception

        End Try


        Try
            Dim i As Integer
            ' Every global combination is rechecked against design section 0 before the working
            ' copy is made, so the grids show load arrays sized for the current sections.
            Dim u As Integer = LoadCombinations.GetUpperBound(0)

            For i = 0 To u
                RecheckLoadComb(Project3D.DesignSections,
                                0,
                                LoadCombinations(i),
                                False)

            Next

        Catch ex As Exception

        End Try


        Try
            ' The form edits only MyLC; LoadCombinations is left untouched unless the dialog is
            ' accepted.
            CopyLoadCombinations(LoadCombinations,
                                 MyLC,
                                 False)
        Catch ex As Exception

        End Try


        UpdateLClist(MyLC)

        ' An out-of-range LCindex is swallowed and leaves no combination selected.
        Try
            ' select the current load combination
            CBX_Name.SelectedIndex = LCindex
        Catch ex As Exception

        End Try

        ' add the design sections to the design section combo box
        Try
            Dim i As Integer
            Dim N As Integer
            N = Project3D.DesignSections.GetUpperBound(0)

            For i = 0 To N

                ' The item position equals the design section index, and
                ' BTN_GenerateAllCombsDS_Click passes SelectedIndex straight to the generator.
                CBX_DES.Items.Add(CStr(i) & ": " & Project3D.DesignSections(i).Name)
            Next

            CBX_DES.Editable = False
            ' If nDES is out of range, both lines throw and the combo is left unselected.
            CBX_DES.SelectedIndex = nDES
            CBX_DES.Text = CBX_DES.Items(nDES).ToString

        Catch ex As Exception

        End Try


        Try   ' wait for OK or Cancel
            ' This blocks until a button handler hides the form, which ends ShowDialog. Everything
            ' below runs after the user has left the dialog.
            Me.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: Load Combination form")
        End Try


        Try
            ' GetValuesB is set only by OK and by successful generation for a design section.
            ' Cancel or closing the window discards all edits.
            If GetValuesB = True Then ' Copy the local copy of the load combination back into the original structure
                CopyLoadCombinations(MyLC,
                                     LoadCombinations,
                                     True)
            End If
        Catch ex As Exception

        End Try


        ' Perform changes
        ' 1) Scan the Design sections in Project3D
        ' 2) delete all local load combinations not found in any design section

        If GetValuesB = True Then

            Try
                LoadCombinations_ExamineDS(Project3D.DesignSections,
                                           LoadCombinations)

            Catch ex As Exception

            End Try


            ' Runs only after accepted changes, once the combinations have been checked against
            ' the design sections.
            Project3D.ResetALLDesignSections()


        End If


        Try
            Me.Dispose()
        Catch ex As Exception

        End Try

    End Sub

#End Region


#Region "POPULATES A DATAGRID WITH LOAD BEHAVIORS"


    ''' <summary>
    ''' Fills one grid from one load behavior array. Row i holds element i, and
    ''' PassDataGridToLoadBehaviorArray reads it back by the same position.
    ''' </summary>
    Private Sub PopulateDataGrid(
                                ByRef D As DataGridView,
                     ByRef LB() As LoadBehavior)
        ' REMARKS: Populate a datagridview with all the load behaviors
        ' Name stored in column 0
        ' Load behavior text stored in column 1
        Dim i As Integer
        Dim ID As Integer
        Dim Nrows As Integer

        '================================


        ' Clear the rows
        Try
            D.Rows.Clear()
        Catch ex As Exception

        End Try


        Try

            ' Sorting is disabled because write-back maps row i to LB(i). A sorted grid would
            ' assign behaviors to the wrong loads.
            D.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
            D.Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable

            Nrows = LB.GetUpperBound(0)
            ' If LB is Nothing, GetUpperBound throws and the grid stays empty after the clear
            ' above.
            D.Rows.Add(Nrows + 1)

            For i = 0 To Nrows

                ' The row header shows the array index, which matches the index stored back on
                ' write.
                D.Rows.Item(i).HeaderCell.Value = i

                ' Load name, stored in column no. 0
                D.Item(0, i).Value = LB(i).Name

                ' Load Behavior
                ID = LB(i).Behave + 1
                ' Behave starts at -1, so adding 1 gives the item position. Example: -1 gives item
                ' 0 "Ignore Load", and 1 gives item 2 "Favorable". The combo items must keep this
                ' order.
                D.Item(1, i).Value = COL_Behave.Items(ID).ToString


            Next


        Catch ex As Exception

        End Try

    End Sub
#End Region


#Region "UPDATE THE MATERIAL LIST BOX"

    ''' <summary>
    ''' Each grid has its own Try, so one missing or malformed array does not stop the other grids
    ''' from being filled.
    ''' </summary>
    Private Sub UpdateForm_FromLC(
                                  ByRef LC As LoadCombination)
        ' REMARKS: Populates the form from the load combination object
        '=======================================================================================================

        ' Line loads
        Try
            PopulateDataGrid(DGV_LineLoads,
                             LC.LineLoadFactors)

        Catch ex As Exception

        End Try


        ' Strip surcharges
        Try
            PopulateDataGrid(DGV_Surcharge,
                             LC.SurchargeFactors)

        Catch ex As Exception

        End Try


        ' Shallow footing surcharges
        Try
            PopulateDataGrid(DGV_Footings,
                             LC.FootingFactors)

        Catch ex As Exception

        End Try


        ' building loads
        Try
            PopulateDataGrid(DGV_Buildings,
                             LC.BuildingFactors)

        Catch ex As Exception

        End Try


        ' 3D point loads
        Try

            PopulateDataGrid(DGV_Point,
                             LC.PointLoads)
        Catch ex As Exception

        End Try


        ' 3D area loads (Rectangular uniform surcharge arrays)
        Try
            PopulateDataGrid(DGV_Area,
                             LC.AreaLoads)

        Catch ex As Exception

        End Try


        ' 3D vehicle loads
        Try
            PopulateDataGrid(DGV_Vehicles,
                             LC.VehicleFactors)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Assumes Generate_NewLoadCombination appends at the end of MyLC, because the new entry is
    ''' taken as the last index.
    ''' </summary>
    Private Sub BTN_AddNew_Click(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles BTN_AddNew.Click
        ' REMARKS: Adds a new Load Combination
        '=========================================================================
        Dim U As Integer

        Dim Testo As String


        '=========================================================================


        Generate_NewLoadCombination(Project3D.DesignSections,
                                    0,
                                    MyLC,
                                    Project3D)

        U = MyLC.GetUpperBound(0)

        ' Combo positions must stay equal to MyLC indices, since every handler uses SelectedIndex
        ' directly as the MyLC index.
        Testo = CStr(U) & ": " & MyLC(U).Name

        CBX_Name.Items.Add(Testo)


        ' select the new load combination
        Try

            ' Selecting the index raises SelectedIndexChanged, which fills the grids from the new
            ' combination.
            CBX_Name.SelectedIndex = U
            U = MyLC.GetUpperBound(0)

        Catch ex As Exception

        End Try

        CBX_Name.Enabled = True


    End Sub

    ''' <summary>
    ''' Sizes the local load arrays of LC for the design section with the most line loads and the
    ''' most strip surcharges, not only for DS_Index.
    ''' </summary>
    Private Sub RecheckLoadComb(
                                ByRef DS() As DesignSection,
                                ByVal DS_Index As Integer,
                           ByRef LC As LoadCombination,
                           ByVal ResetItemB As Boolean)
        ' remarks: This function compares the n. of load items in LC with those found in DS (when required)
        '==========================================================================================
        Dim N1 As Integer = -1  ' max. index of line loads
        Dim N2 As Integer = -1  ' max index of strip surcharges
        Dim i As Integer
        Dim N As Integer
        '==========================================================================================

        ' Copy the currentt  local loads to the load combination
        ' Loop to find out the max. number of load behaviors which diifers from design section to design section
        For i = 0 To DS.GetUpperBound(0)
            ' Test for the number of line loads
            N = DS(i).LineLoads.Count - 1
            ' Keeps the largest count over all sections. Example: sections with 3 and 5 line loads
            ' give N1 = 4.
            N1 = Math.Max(N,
                          N1)

            ' Test for the number of surcharge loads
            Try
                N = DS(i).Surcharges.Count - 1
            Catch ex As Exception
                ' A section whose surcharge list cannot be read counts as having none.
                N = -1
            End Try
            N2 = Math.Max(N,
                          N2)


        Next

        Try
            LC.ResetLocalLoadItems(LC,
                                   DS(DS_Index),
                                   ResetItemB,
                                   N1,
                                   N2)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the name list in MyL order so that list position equals array index.
    ''' </summary>
    Private Sub UpdateLClist(
                             ByRef MyL() As LoadCombination)
        ' Remarks: Update the combination name list
        '===========================================
        Dim i, U As Integer

        Dim LCname As String
        '==========================================================================


        Try
            CBX_Name.Items.Clear()
        Catch ex As Exception

        End Try

        Try
            U = MyL.GetUpperBound(0)
            For i = 0 To MyL.GetUpperBound(0)
                LCname = MyL(i).Name
                ' An unnamed combination is listed by its index.
                If LCname = "" Then LCname = CStr(i)
                CBX_Name.Items.Add(LCname)
            Next

            CBX_Name.Enabled = True

        Catch ex As Exception
            ' Reached when MyL is Nothing, for example after Delete All. The list is left empty
            ' and disabled.
            CBX_Name.Enabled = False
        End Try


    End Sub

    Private Sub CBX_Name_SelectedIndexChanged(ByVal sender As Object,
                                              ByVal e As EventArgs) Handles CBX_Name.SelectedIndexChanged
        ' REMARKS: update the form with the currently selected load combination
        Dim i As Integer


        Try
            i = CBX_Name.SelectedIndex
            ' With no selection, i is -1, the access throws, and the grids keep their previous
            ' contents.
            UpdateForm_FromLC(MyLC(i))

        Catch ex As Exception

        End Try


    End Sub

#End Region

    Public Sub DGV_LineLoadsValidated(ByVal sender As Object,
                                      ByVal e As EventArgs) Handles DGV_LineLoads.Validated, DGV_LineLoads.LostFocus


        ' Remarks:
        ' Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            ' Grid edits are written into whichever combination is selected when the grid loses
            ' focus or validates.
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_LineLoads,
                                              MyLC(MyLCindex).LineLoadFactors)

        Catch ex As Exception

        End Try

    End Sub


    Public Sub DGV_SurchargeValidated(ByVal sender As Object,
                                  ByVal e As EventArgs) Handles DGV_Surcharge.Validated, DGV_Surcharge.LostFocus
        ' Remarks:
        ' Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Surcharge,
                                              MyLC(MyLCindex).SurchargeFactors)

        Catch ex As Exception

        End Try

    End Sub


    Public Sub DGV_FootingsValidated(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles DGV_Footings.Validated, DGV_Footings.LostFocus
        ' Remarks: Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Footings,
                                              MyLC(MyLCindex).FootingFactors)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub DGV_AreaLoadsValidated(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles DGV_Area.Validated, DGV_Area.LostFocus
        ' REMARKS: Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Area,
                                              MyLC(MyLCindex).AreaLoads)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub DGV_VehiclesValidated(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles DGV_Vehicles.Validated, DGV_Vehicles.LostFocus
        ' REMARKS: Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Vehicles,
                                              MyLC(MyLCindex).VehicleFactors)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub DGV_PointLoadsValidated(ByVal sender As Object,
                                   ByVal e As EventArgs) Handles DGV_Point.Validated, DGV_Point.LostFocus
        ' REMARKS: Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Point,
                                              MyLC(MyLCindex).PointLoads)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub DGV_BuildingsValidated(ByVal sender As Object,
                                      ByVal e As EventArgs) Handles DGV_Buildings.Validated, DGV_Buildings.LostFocus
        ' REMARKS: Store the load behaviors of the grid in the current load combination
        '====================================================

        ' check there is a load combination
        Try
            MyLCindex = CBX_Name.SelectedIndex

        Catch ex As Exception

            MyLCindex = -1
            Exit Sub

        End Try

        ' check if a load combination is currently selected
        If MyLCindex < 0 Then Exit Sub


        Try
            PassDataGridToLoadBehaviorArray(DGV_Buildings,
                                              MyLC(MyLCindex).BuildingFactors)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the grid back into LB, resizing the caller's array to the row count. An empty grid or
    ''' any failure leaves LB as Nothing.
    ''' </summary>
    Private Sub PassDataGridToLoadBehaviorArray(
                                                ByRef D As DataGridView,
                                                ByRef LB() As LoadBehavior)
        ' REMARKS:  Pass the load behaviors from the datagridview to the active load combination stored in memory
        '=======================================================================================================

        Dim i As Integer
        Dim NrowsD As Integer
        Dim LoadTypeS As String
        Dim CC As Integer
        Dim NitemsCC As Integer
        Dim s() As String

        '=======================================================================================================

        ' Store the load behaviors in an array
        Try

            ' Every grid is decoded with COL_Behave's item list, so all behavior columns must hold
            ' the same texts in the same order.
            NitemsCC = COL_Behave.Items.Count - 1
            ReDim s(NitemsCC)
            For i = 0 To NitemsCC
                s(i) = COL_Behave.Items.Item(i).ToString.ToUpper
            Next

            NrowsD = D.Rows.Count - 1
            ' Preserve keeps fields of existing elements that are not overwritten below. Rows
            ' beyond the old size start from default values.
            ReDim Preserve LB(NrowsD)

            For i = 0 To NrowsD
                ' Load index and name
                LB(i).Index = i
                ' A row with an empty cell throws here, and the catch below sets the whole array
                ' to Nothing.
                LB(i).Name = D.Item(0, i).Value.ToString   ' index and Name column

                LoadTypeS = D.Item(1, i).Value.ToString       ' Load behave column
                For CC = 0 To NitemsCC
                    If LoadTypeS.ToUpper = s(CC).ToUpper Then
                        ' This is the inverse of PopulateDataGrid. Example: "Favorable" at
                        ' position 2 is stored as 1. Text that matches no item leaves Behave
                        ' unchanged.
                        LB(i).Behave = CC - 1 ' Store as enum type, starting from -1
                        Exit For

                    End If
                Next

            Next

        Catch ex As Exception
            ' Forces the Nothing assignment below, so partial results from a failed read are
            ' discarded.
            NrowsD = -1

        End Try

        If NrowsD < 0 Then
            Try
                LB = Nothing

            Catch ex As Exception

            End Try

        End If

    End Sub
#Region "BUTTONS"


    ''' <summary>
    ''' The flag must be set before Hide, because Hide returns control to the constructor, which
    ''' reads it right away.
    ''' </summary>
    Private Sub BTN_Ok_Click(ByVal sender As Object,
                             ByVal e As EventArgs) Handles BTN_Ok.Click
        ' REMARKS: Confirms all data and terminates
        '=================================================================================
        GetValuesB = True


        Me.Hide()

    End Sub

    ''' <summary>
    ''' Leaves GetValuesB False, so the constructor discards MyLC.
    ''' </summary>
    Private Sub BTN_Cancel_Click(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles BTN_Cancel.Click
        ' REMARKS: aborts this form

        Me.Hide()

    End Sub

    Private Sub BTN_Delete_Click(ByVal sender As Object,
                                 ByVal e As EventArgs) Handles BTN_Delete.Click
        '  Delete Load Combination
        '==================================================================================
        Dim n As Integer
        '==================================================================================


        '========================================================
        ' remove ID
        Try


            n = CBX_Name.SelectedIndex
            MyLC(n).DeleteLoadCombination(MyLC,
                                                n)

        Catch ex As Exception

        End Try
        '========================================================
        ' update combo
        Try
            UpdateLClist(MyLC)

        Catch ex As Exception

        End Try

        ' Select the previous load combination in the list
        Try

            ' Keeps the same position, or moves to the new last entry. Example: deleting index 4
            ' of 0..4 selects 3. If no combinations remain, the exception is swallowed.
            CBX_Name.SelectedIndex = Math.Min(n,
                                              MyLC.GetUpperBound(0))

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores only the index, so Paste takes the source's state at paste time, including edits made
    ''' after Copy.
    ''' </summary>
    Private Sub BTN_Copy_Click(ByVal sender As Object,
                               ByVal e As EventArgs) Handles BTN_Copy.Click
        ' REMARKS: Ccopy Load Combination from current index
        CopyIndex = CBX_Name.SelectedIndex


    End Sub

    Private Sub BTN_Paste_Click(ByVal sender As Object,
                                ByVal e As EventArgs) Handles BTN_Paste.Click
        ' REMARKS: Copy Load Combination to current index
        Try

            Dim U As Integer = MyLC.GetUpperBound(0)
            ' The bounds are rechecked because deletions since Copy may have shrunk MyLC.
            ' CopyIndex -1 means nothing was copied.
            If CopyIndex >= 0 And (CopyIndex <= U) Then
                Dim i As Integer = CBX_Name.SelectedIndex
                If Not i < 0 Then
                    ' The target keeps its own name, and only the load behaviors come from the
                    ' source.
                    Dim Name As String = MyLC(i).Name

                    MyLC(i).CopyLoadCombination(MyLC(CopyIndex),
                                                MyLC(i))

                    MyLC(i).Name = Name

                    ' Update screen
                    UpdateForm_FromLC(MyLC(i))
                End If

            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub BTN_Permute_Click(ByVal sender As Object,
                                  ByVal e As EventArgs) Handles BTN_Permute.Click
        ' REMARS: Generate all permutations
        '==========================================================================================
        Dim Nmax As Integer
        '==========================================================================================

        ' Get n. max of loads

        Try
            ' Non-numeric text throws and skips generation, but the list below is still refreshed.
            Nmax = CInt(TXT_MaxLoads.Text)

            Generate_LoadCombinationPermutations(Project3D.DesignSections,
                                                 0,
                                                 MyLC,
                                                 Nmax,
                                                 True)
        Catch ex As Exception

        End Try


        Try
            UpdateLClist(MyLC)
        Catch ex As Exception

        End Try

        ' Load combination no. 1
        Try
            ' Shows the first combination. If none exist, the exception is swallowed.
            CBX_Name.SelectedIndex = 0
            UpdateForm_FromLC(MyLC(0))

        Catch ex As Exception

        End Try


        ' Update combo boxes in form according to the max index in MyLC
        Try
            ' Used only to test that MyLC is not Nothing before enabling the list.
            Nmax = MyLC.GetUpperBound(0)
            CBX_Name.Enabled = True
        Catch ex As Exception
            CBX_Name.Enabled = False
        End Try


    End Sub


    Private Sub BTN_DeleteALL_Click(ByVal sender As Object,
                                    ByVal e As EventArgs) Handles BTN_DeleteALL.Click
        ' REMARKS: Delete all Load Combinations
        '=======================================================================

        Try
            ' Clears only the working copy. The global list changes only if the dialog is then
            ' accepted.
            MyLC = Nothing

        Catch ex As Exception

        End Try

        Try

            UpdateLClist(MyLC)
        Catch ex As Exception

        End Try


        Try

        Catch ex As Exception

        End Try


    End Sub

    Private Sub BTN_GenerateAllCombsDS_Click(ByVal sender As Object,
                                             ByVal e As EventArgs) Handles BTN_GenerateAllCombsDS.Click
        ' REMARKS: This generates all the possible load combinations associated to 
        ' the selected design section
        '==================================================================================
        Dim DSind As Integer
        Dim OkB As Boolean
        '==================================================================================

        DSind = CBX_DES.SelectedIndex


        If DSind < 0 Then Exit Sub  ' No current design section

        ' On success the generated combinations are accepted at once, as if OK had been pressed.
        OkB = LoadCombinations_GenerateAllDS(Project3D.DesignSections,
                                             DSind,
                                             MyLC,
                                             Project3D)

        If OkB = True Then
            Me.GetValuesB = True
            Me.Hide()

        End If
    End Sub

#End Region


#Region "FUNCTIONS"
    ' ================================================================================================================================
    ' ============================================ FUNCTIONS =========================================================================
    ' ================================================================================================================================
    Private Sub TXT_Nmax_Validated(ByVal sender As Object,
                                   ByVal e As EventArgs) Handles TXT_MaxLoads.Validated

        ' Clears any error left by a cancelled validation before the value is normalized.
        ErrorProvider1.SetError(sender,
                                "")


        Dim S As String
        Dim ControlNumb As Integer

        S = sender.text

        Try
            ControlNumb = CInt(S)

        Catch ex As Exception
            ' Unparseable text falls back to 2, the designer default.
            ControlNumb = 2

        End Try

        ' Keeps at least one load. Example: "0" becomes 1, and "3.6" becomes 4 through CInt
        ' rounding.
        ControlNumb = Math.Max(ControlNumb,
                               1)


        TXT_MaxLoads.Text = CStr(ControlNumb)


    End Sub

    Private Sub TXT_Nmax_Validating(ByVal sender As Object,
                                    ByVal e As CancelEventArgs) Handles TXT_MaxLoads.Validating


        Try
            ' If this throws, the focus stays in the box and the message is shown. Validated then
            ' does not run.
            ValidatePositiveNumber(sender)


        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender,
                                    ex.Message)

        End Try

    End Sub
    ' ================================================================================================================================
    ' ============================================ FORM LOCALIZATION =================================================================
    ' ================================================================================================================================

    Private Sub InitFormLocale()
        ' REMARKS: set the correct language for this form
        MOD_Localization.InitFormLocale(Me)

    End Sub

    ''' <summary>
    ''' Replaces items by position, so positions 0 to 3 must keep the same meanings as the Behave
    ''' offset used in PopulateDataGrid.
    ''' </summary>
    Private Sub UpdateDGV_ToItalian()
        ' Remarks: adjust values in the columns
        '==================================================================
        Dim i As Integer
        Dim Temp As String
        '===================================================================

        ' Ignore Load
        i = 0
        Temp = "Ignora"
        DataGridViewComboBoxColumn1.Items.Item(i) = Temp
        DataGridViewComboBoxColumn2.Items.Item(i) = Temp
        DataGridViewComboBoxColumn3.Items.Item(i) = Temp
        DataGridViewComboBoxColumn4.Items.Item(i) = Temp
        DataGridViewComboBoxColumn5.Items.Item(i) = Temp
        DataGridViewComboBoxColumn6.Items.Item(i) = Temp


        ' Unfavorable
        i = 1
        Temp = "Sfavorevole"
        DataGridViewComboBoxColumn1.Items.Item(i) = Temp
        DataGridViewComboBoxColumn2.Items.Item(i) = Temp
        DataGridViewComboBoxColumn3.Items.Item(i) = Temp
        DataGridViewComboBoxColumn4.Items.Item(i) = Temp
        DataGridViewComboBoxColumn5.Items.Item(i) = Temp
        DataGridViewComboBoxColumn6.Items.Item(i) = Temp


        ' Favourable
        i = 2
        Temp = "Favorevole"
        DataGridViewComboBoxColumn1.Items.Item(i) = Temp
        DataGridViewComboBoxColumn2.Items.Item(i) = Temp
        DataGridViewComboBoxColumn3.Items.Item(i) = Temp
        DataGridViewComboBoxColumn4.Items.Item(i) = Temp
        DataGridViewComboBoxColumn5.Items.Item(i) = Temp
        DataGridViewComboBoxColumn6.Items.Item(i) = Temp


        ' Automatic
        i = 3
        Temp = "Automatico"
        DataGridViewComboBoxColumn1.Items.Item(i) = Temp
        DataGridViewComboBoxColumn2.Items.Item(i) = Temp
        DataGridViewComboBoxColumn3.Items.Item(i) = Temp
        DataGridViewComboBoxColumn4.Items.Item(i) = Temp
        DataGridViewComboBoxColumn5.Items.Item(i) = Temp
        DataGridViewComboBoxColumn6.Items.Item(i) = Temp


    End Sub

#End Region


    ''' <summary>
    ''' Swallowing DataError stops the grid's default error dialog when a cell value is not among
    ''' the combo items.
    ''' </summary>
    Private Sub DGV_ColumnError(sender As Object,
                                e As DataGridViewDataErrorEventArgs) Handles DGV_Vehicles.DataError, DGV_Buildings.DataError, DGV_Area.DataError, DGV_LineLoads.DataError, DGV_Point.DataError, DGV_Surcharge.DataError, DGV_Footings.DataError
        ' Remarks:
        ' Suppress error that might cause the software to crash (used in datagrids)

    End Sub


    '================================================================================
    ' THIS SECTION DEALS WITH ENABLING OR DISABLING VOICE COMMANDS
    ' WHEN A FORM IS OPEN
    Public Sub Form_loading(sender As Object,
                            e As EventArgs) Handles MyBase.Load
        ' Remark: automatically disable voice when the window opens
        VoiceOffForForm = True


    End Sub

    ''' <summary>
    ''' Ok, Cancel and generation all hide the form, so this is where voice commands are turned back
    ''' on.
    ''' </summary>
    Public Sub Form_VisibleChanged(sender As Object,
                                   e As EventArgs) Handles Me.VisibleChanged
        ' Remark: automatically turn on the voice after leaving the window.
        If Me.Visible = False Then VoiceOffForForm = False


    End Sub


End Class
End Namespace
