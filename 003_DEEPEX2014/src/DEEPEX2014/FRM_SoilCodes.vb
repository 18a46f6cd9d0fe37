' Lets the user edit a table of soil code combinations and hands the edited table back to the
' caller. Each combination is a name, a case name, a set of partial factors and a multiplier flag.
' The editing constructor packs the caller's parallel arrays into General_SoilCode entries with
' one case each, shows them in the grid DGR and runs the form modally. Only when OK sets GetVals
' does it read the grid back through GetData1 and rewrite every caller array. Rows can be added
' from the built-in SoilCodes list or appended from a tab-separated text file or the database file
' under ParentDirectory, and the first fourteen columns can be saved to that file. UpdateDGR,
' UpdateROWfromCB, GetData1, the importer and the saver all use the same grid column positions, so
' a column change must be made in each of them.
Option Explicit On

Imports System.IO
Imports Elegant.Ui

Namespace DEEPEX2014
Public Class FRM_SoilCodes
    ''' <summary>
    ''' Receives clones of every case of each UserSoilCodes1 entry in the editing constructor.
    ''' </summary>
    Private myUcodes() As General_SoilCode
    Private Luser1() As Boolean
    ''' <summary>
    ''' Stays False unless OK is clicked; the editing constructor reads it after ShowDialog returns
    ''' to decide whether to copy the grid back.
    ''' </summary>
    Private GetVals As Boolean = False
    ''' <summary>
    ''' Working copy of the caller's codes: filled from the parallel arrays before the dialog, and
    ''' replaced from the grid by GetData1 afterwards.
    ''' </summary>
    Private UserSoilCodes1() As General_SoilCode

    ''' <summary>
    ''' Builds the form only to register its controls with the given XML document and node through
    ''' AddControlFormToXml; no soil code data is loaded and the dialog is not shown.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Editing constructor: all arrays are parallel, indexed by code and walked up to C_Name's
    ''' upper bound, so every other array needs at least that many entries. Because they are ByRef,
    ''' a confirmed dialog replaces the caller's arrays with new ones sized to the grid's row count,
    ''' while a cancelled one leaves them as they were with ValuesChanged False.
    ''' </summary>
    Sub New(ByRef LCOD1() As Boolean,
            ByRef C_Name() As String,
            ByRef C_Case() As String,
            ByRef F_FR() As Double,
            ByRef F_c() As Double,
            ByRef F_Su() As Double,
            ByRef F_Wall() As Double,
            ByRef F_AnchT() As Double,
            ByRef F_AnchP() As Double,
            ByRef F_LV() As Double,
            ByRef F_LP() As Double,
            ByRef F_EQ() As Double,
            ByRef ValuesChanged As Boolean,
            ByRef F_gSTAB() As Double,
            ByRef F_gDSTAB() As Double,
            ByRef F_RES() As Double,
            ByRef F_WaterDR() As Double,
            ByRef F_WaterRES() As Double,
            ByRef F_HYDgSTAB() As Double,
            ByRef F_HYDgDST() As Double,
            ByRef F_DriveEarth() As Double,
            ByRef MultiPlyInParatie() As Boolean
            )

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        Dim ICaso As Integer
        Dim Ncasi As Integer
        Dim Idx As Integer = C_Name.GetUpperBound(0)
        ReDim UserSoilCodes1(Idx)
        ' Cleared first so that a cancelled dialog reports no change.
        ValuesChanged = False
        For Idx1 As Integer = 0 To Idx
            ' Only case S(0) of each entry carries the caller's factors for index Idx1.
            Call UserSoilCodes1(Idx1).ResetCases(0)
            UserSoilCodes1(Idx1).Name = C_Name(Idx1)
            UserSoilCodes1(Idx1).S(0).Name = C_Case(Idx1)
            UserSoilCodes1(Idx1).S(0).F_ANCH_P = F_AnchP(Idx1)
            UserSoilCodes1(Idx1).S(0).F_ANCH_T = F_AnchT(Idx1)
            UserSoilCodes1(Idx1).S(0).F_C = F_c(Idx1)
            UserSoilCodes1(Idx1).S(0).F_EQ = F_EQ(Idx1)
            UserSoilCodes1(Idx1).S(0).F_Fr = F_FR(Idx1)
            UserSoilCodes1(Idx1).S(0).F_LP = F_LP(Idx1)
            UserSoilCodes1(Idx1).S(0).F_LV = F_LV(Idx1)
            UserSoilCodes1(Idx1).S(0).F_Su = F_Su(Idx1)
            UserSoilCodes1(Idx1).S(0).F_Wall = F_Wall(Idx1)
            UserSoilCodes1(Idx1).S(0).F_gDSTAB = F_gDSTAB(Idx1)
            UserSoilCodes1(Idx1).S(0).F_gSTAB = F_gSTAB(Idx1)
            UserSoilCodes1(Idx1).S(0).F_RES = F_RES(Idx1)
            UserSoilCodes1(Idx1).S(0).F_WaterDR = F_WaterDR(Idx1)
            UserSoilCodes1(Idx1).S(0).F_WaterRES = F_WaterRES(Idx1)
            UserSoilCodes1(Idx1).S(0).F_HYDgSTAB = F_HYDgSTAB(Idx1)
            UserSoilCodes1(Idx1).S(0).F_HYDgDST = F_HYDgDST(Idx1)
            UserSoilCodes1(Idx1).S(0).F_DriveEarth = F_DriveEarth(Idx1)
            UserSoilCodes1(Idx1).S(0).UseGlobalMultiplierInParatie = MultiPlyInParatie(Idx1)
        Next
        ReDim myUcodes(Idx)
        For Idx1 As Integer = 0 To Idx
            Ncasi = UserSoilCodes1(Idx1).S.Count - 1
            For ICaso = 0 To Ncasi
                myUcodes(Idx1).S.Add(UserSoilCodes1(Idx1).S(ICaso).Clone)
            Next
        Next
        ' The standard-code picker lists every built-in SoilCodes entry, and the case list starts
        ' with the cases of the first entry, matching the index 0 that the import button selects.
        For Idx1 As Integer = 0 To SoilCodes.GetUpperBound(0)
            CBX_SoilCode.Items.Add(SoilCodes(Idx1).Name)
        Next
        For Idx1 As Integer = 0 To SoilCodes(0).S.Count - 1
            CBX_SoilCodeCase.Items.Add(SoilCodes(0).S(Idx1).Name)
        Next
        ' LCOD1 supplies the check column and must have as many entries as UserSoilCodes1;
        ' otherwise UpdateDGR swallows the index error and leaves the remaining rows empty.
        UpdateDGR(UserSoilCodes1, LCOD1, DGR)
        ' Blocks until BTNOk or BTNCancel hides the form.
        Call ShowDialog()
        If GetVals = True Then
            ' GetData1 replaces both LCOD1 and UserSoilCodes1 with arrays sized to the grid, so
            ' the caller's number of codes follows the number of rows.
            GetData1(LCOD1, UserSoilCodes1)
            ' Every output array is resized to the new count before being refilled from case S(0),
            ' so a grid of 5 rows gives arrays with upper bound 4 whatever their size on entry.
            Idx = UserSoilCodes1.GetUpperBound(0)
            ReDim C_Name(Idx)
            ReDim C_Case(Idx)
            ReDim F_FR(Idx)
            ReDim F_c(Idx)
            ReDim F_Su(Idx)
            ReDim F_Wall(Idx)
            ReDim F_AnchT(Idx)
            ReDim F_AnchP(Idx)
            ReDim F_LV(Idx)
            ReDim F_LP(Idx)
            ReDim F_EQ(Idx)
            ReDim F_gDSTAB(Idx)
            ReDim F_gSTAB(Idx)
            ReDim F_RES(Idx)
            ReDim F_WaterDR(Idx)
            ReDim F_WaterRES(Idx)
            ReDim F_HYDgSTAB(Idx)
            ReDim F_HYDgDST(Idx)
            ReDim F_DriveEarth(Idx)
            ReDim MultiPlyInParatie(Idx)
            For Idx1 As Integer = 0 To Idx
                C_Name(Idx1) = UserSoilCodes1(Idx1).Name
                C_Case(Idx1) = UserSoilCodes1(Idx1).S(0).Name
                F_FR(Idx1) = UserSoilCodes1(Idx1).S(0).F_Fr
                F_c(Idx1) = UserSoilCodes1(Idx1).S(0).F_C
                F_Su(Idx1) = UserSoilCodes1(Idx1).S(0).F_Su
                F_Wall(Idx1) = UserSoilCodes1(Idx1).S(0).F_Wall
                F_AnchT(Idx1) = UserSoilCodes1(Idx1).S(0).F_ANCH_T
                F_AnchP(Idx1) = UserSoilCodes1(Idx1).S(0).F_ANCH_P
                F_LV(Idx1) = UserSoilCodes1(Idx1).S(0).F_LV
                F_LP(Idx1) = UserSoilCodes1(Idx1).S(0).F_LP
                F_EQ(Idx1) = UserSoilCodes1(Idx1).S(0).F_EQ
                F_gDSTAB(Idx1) = UserSoilCodes1(Idx1).S(0).F_gDSTAB
                F_gSTAB(Idx1) = UserSoilCodes1(Idx1).S(0).F_gSTAB
                F_RES(Idx1) = UserSoilCodes1(Idx1).S(0).F_RES
                F_WaterDR(Idx1) = UserSoilCodes1(Idx1).S(0).F_WaterDR
                F_WaterRES(Idx1) = UserSoilCodes1(Idx1).S(0).F_WaterRES
                F_HYDgSTAB(Idx1) = UserSoilCodes1(Idx1).S(0).F_HYDgSTAB
                F_HYDgDST(Idx1) = UserSoilCodes1(Idx1).S(0).F_HYDgDST
                F_DriveEarth(Idx1) = UserSoilCodes1(Idx1).S(0).F_DriveEarth
                MultiPlyInParatie(Idx1) = UserSoilCodes1(Idx1).S(0).UseGlobalMultiplierInParatie
            Next
            ValuesChanged = True
        End If

    End Sub

    ''' <summary>
    ''' Setting GetVals before Hide is what makes the waiting constructor copy the grid back; the
    ''' design-section bitmaps are refreshed before the caller receives the new values.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        GetVals = True
        MOD_DesignSections.UpdateBitmapsNow(MOD_3D_Project.Project3D.DesignSections, True, 0)
        Hide()
    End Sub

    ''' <summary>
    ''' Hides without touching GetVals, so the constructor discards all grid edits.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        Hide()
    End Sub

    ''' <summary>
    ''' Reads every grid row into new arrays L and SL, one single-case General_SoilCode per row,
    ''' using the column positions UpdateDGR writes. Cells are converted with CStr and CDbl, so a
    ''' non-numeric factor cell raises an error to the caller. Column 20 sets the multiplier flag
    ''' only when it equals 1.
    ''' </summary>
    Private Sub GetData1(ByRef L() As Boolean, ByRef SL() As General_SoilCode)
        Dim I As Integer
        Dim Ntot As Integer = DGR.Rows.Count - 1
        Dim N1 As Integer
        ReDim L(Ntot)
        ReDim SL(Ntot)
        For Idx As Integer = 0 To Ntot
            SL(Idx) = New General_SoilCode(0)
            L(Idx) = DGR.Item(0, Idx).Value
            SL(Idx).Name = CStr(DGR.Item(1, Idx).Value)
            SL(Idx).S(0).Name = CStr(DGR.Item(2, Idx).Value)
            SL(Idx).S(0).F_Fr = CDbl(DGR.Item(3, Idx).Value)
            SL(Idx).S(0).F_C = CDbl(DGR.Item(4, Idx).Value)
            SL(Idx).S(0).F_Su = CDbl(DGR.Item(5, Idx).Value)
            SL(Idx).S(0).F_Wall = CDbl(DGR.Item(6, Idx).Value)
            SL(Idx).S(0).F_LV = CDbl(DGR.Item(7, Idx).Value)
            SL(Idx).S(0).F_LP = CDbl(DGR.Item(8, Idx).Value)
            SL(Idx).S(0).F_ANCH_T = CDbl(DGR.Item(9, Idx).Value)
            SL(Idx).S(0).F_ANCH_P = CDbl(DGR.Item(10, Idx).Value)
            SL(Idx).S(0).F_EQ = CDbl(DGR.Item(11, Idx).Value)
            SL(Idx).S(0).F_gDSTAB = CDbl(DGR.Item(12, Idx).Value)
            SL(Idx).S(0).F_gSTAB = CDbl(DGR.Item(13, Idx).Value)
            SL(Idx).S(0).F_RES = CDbl(DGR.Item(14, Idx).Value)
            SL(Idx).S(0).F_DriveEarth = CDbl(DGR.Item(15, Idx).Value)
            SL(Idx).S(0).F_WaterDR = CDbl(DGR.Item(16, Idx).Value)
            SL(Idx).S(0).F_WaterRES = CDbl(DGR.Item(17, Idx).Value)
            SL(Idx).S(0).F_HYDgSTAB = CDbl(DGR.Item(18, Idx).Value)
            SL(Idx).S(0).F_HYDgDST = CDbl(DGR.Item(19, Idx).Value)
            If (DGR.Item(20, Idx).Value = 1) Then
                SL(Idx).S(0).UseGlobalMultiplierInParatie = True
            Else
                SL(Idx).S(0).UseGlobalMultiplierInParatie = False
            End If

        Next
        ' N1 ends as the number of checked rows minus one; when no row is checked, the first row
        ' is checked so the result keeps at least one selected code.
        N1 = -1
        For I = 0 To Ntot
            If L(I) = True Then N1 = N1 + 1
        Next
        If (N1 = -1) Then L(0) = True
    End Sub

    ''' <summary>
    ''' Writes case CaseIndex1 of CB into row i, with Ltemp as the check value; the columns match
    ''' UpdateDGR, including the 1/0 encoding of the multiplier flag in column 20.
    ''' </summary>
    Private Sub UpdateROWfromCB(ByVal i As Integer, ByVal DT As DataGridView, ByVal Ltemp As Boolean, ByVal CB As General_SoilCode, ByVal CaseIndex1 As Integer)
        DT.Item(0, i).Value = Ltemp
        DT.Item(1, i).Value = CB.Name
        DT.Item(2, i).Value = CB.S(CaseIndex1).Name
        DT.Item(3, i).Value = CB.S(CaseIndex1).F_Fr
        DT.Item(4, i).Value = CB.S(CaseIndex1).F_C
        DT.Item(5, i).Value = CB.S(CaseIndex1).F_Su
        DT.Item(6, i).Value = CB.S(CaseIndex1).F_Wall
        DT.Item(7, i).Value = CB.S(CaseIndex1).F_LV
        DT.Item(8, i).Value = CB.S(CaseIndex1).F_LP
        DT.Item(9, i).Value = CB.S(CaseIndex1).F_ANCH_T
        DT.Item(10, i).Value = CB.S(CaseIndex1).F_ANCH_P
        DT.Item(11, i).Value = CB.S(CaseIndex1).F_EQ
        DT.Item(12, i).Value = CB.S(CaseIndex1).F_gDSTAB
        DT.Item(13, i).Value = CB.S(CaseIndex1).F_gSTAB
        DT.Item(14, i).Value = CB.S(CaseIndex1).F_RES
        DT.Item(15, i).Value = CB.S(CaseIndex1).F_DriveEarth
        DT.Item(16, i).Value = CB.S(CaseIndex1).F_WaterDR
        DT.Item(17, i).Value = CB.S(CaseIndex1).F_WaterRES
        DT.Item(18, i).Value = CB.S(CaseIndex1).F_HYDgSTAB
        DT.Item(19, i).Value = CB.S(CaseIndex1).F_HYDgDST
        DT.Item(20, i).Value = If(CB.S(CaseIndex1).UseGlobalMultiplierInParatie, 1, 0)
    End Sub

    ''' <summary>
    ''' Replaces all grid rows with one row per entry of CB, showing case S(0) and the check value
    ''' from L. An empty CB (upper bound -1) leaves the grid empty, and any error silently stops the
    ''' filling, leaving later rows blank.
    ''' </summary>
    Private Sub UpdateDGR(ByRef CB() As General_SoilCode, ByRef L() As Boolean, ByRef DT As DataGridView)
        Try
            DT.Rows.Clear()
            Dim Idx As Integer = CB.GetUpperBound(0)
            If Idx >= 0 Then
                DT.Rows.Add(Idx + 1)
                For i As Integer = 0 To Idx
                    DT.Item(0, i).Value = L(i)
                    DT.Item(1, i).Value = CB(i).Name
                    DT.Item(2, i).Value = CB(i).S(0).Name
                    DT.Item(3, i).Value = CB(i).S(0).F_Fr
                    DT.Item(4, i).Value = CB(i).S(0).F_C
                    DT.Item(5, i).Value = CB(i).S(0).F_Su
                    DT.Item(6, i).Value = CB(i).S(0).F_Wall
                    DT.Item(7, i).Value = CB(i).S(0).F_LV
                    DT.Item(8, i).Value = CB(i).S(0).F_LP
                    DT.Item(9, i).Value = CB(i).S(0).F_ANCH_T
                    DT.Item(10, i).Value = CB(i).S(0).F_ANCH_P
                    DT.Item(11, i).Value = CB(i).S(0).F_EQ
                    DT.Item(12, i).Value = CB(i).S(0).F_gDSTAB
                    DT.Item(13, i).Value = CB(i).S(0).F_gSTAB
                    DT.Item(14, i).Value = CB(i).S(0).F_RES
                    DT.Item(15, i).Value = CB(i).S(0).F_DriveEarth
                    DT.Item(16, i).Value = CB(i).S(0).F_WaterDR
                    DT.Item(17, i).Value = CB(i).S(0).F_WaterRES
                    DT.Item(18, i).Value = CB(i).S(0).F_HYDgSTAB
                    DT.Item(19, i).Value = CB(i).S(0).F_HYDgDST
                    If (CB(i).S(0).UseGlobalMultiplierInParatie = True) Then
                        DT.Item(20, i).Value = 1
                    Else
                        DT.Item(20, i).Value = 0
                    End If

                Next

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the standard-code panel for the current row. Every other control is disabled so the
    ''' current row cannot change before BTN_Okstandard_Click copies into it; selecting index 0
    ''' refreshes the case list through CBX_SoilCode_SelectedIndexChanged only when the selection
    ''' actually changes.
    ''' </summary>
    Private Sub BTN_Import_Combination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Import_Combination.Click
        CBX_SoilCode.SelectedIndex = 0
        DGR.Enabled = False
        BTN_Add_Combination.Enabled = False
        BTN_Import_Combination.Enabled = False
        BTNcancel.Enabled = False
        BTNok.Enabled = False
        BTN_ImportDatabase.Enabled = False
        BTN_ImportFromTXT.Enabled = False
        BTN_SaveDatabase.Enabled = False
        GRB_Codes.Visible = True
        GRB_Codes.Focus()
    End Sub

    ''' <summary>
    ''' Restores the controls, then overwrites the current row with the chosen code and case while
    ''' keeping that row's check value. With a code or case index of -1 the copy stops at the
    ''' failing step and the error is ignored.
    ''' </summary>
    Private Sub BTN_Okstandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Okstandard.Click
        GRB_Codes.Visible = False
        DGR.Enabled = True
        BTN_Add_Combination.Enabled = True
        BTN_Import_Combination.Enabled = True
        BTNcancel.Enabled = True
        BTNok.Enabled = True
        BTN_ImportDatabase.Enabled = True
        BTN_ImportFromTXT.Enabled = True
        BTN_SaveDatabase.Enabled = True

        Dim I As Integer = CBX_SoilCode.SelectedIndex
        Dim J As Integer = CBX_SoilCodeCase.SelectedIndex
        Dim K As Integer = DGR.CurrentCell.RowIndex
        ' Read before the copy so the row's check box survives the overwrite.
        Dim iU2 As Boolean = DGR.Item(0, K).Value

        Try
            UpdateROWfromCB(K, DGR, iU2, SoilCodes(I), J)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_CancelStand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CancelStand.Click
        GRB_Codes.Visible = False
        DGR.Enabled = True
        BTN_Add_Combination.Enabled = True
        BTN_Import_Combination.Enabled = True
        BTNcancel.Enabled = True
        BTNok.Enabled = True
        BTN_ImportDatabase.Enabled = True
        BTN_ImportFromTXT.Enabled = True
        BTN_SaveDatabase.Enabled = True
    End Sub

    ''' <summary>
    ''' Refills the case list with the cases of the selected standard code and selects the first
    ''' one, so BTN_Okstandard_Click normally gets a valid case index.
    ''' </summary>
    Private Sub CBX_SoilCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_SoilCode.SelectedIndexChanged
        Dim I As Integer
        Dim i0 As Integer = CBX_SoilCode.SelectedIndex
        Try
            CBX_SoilCodeCase.Items.Clear()
            For I = 0 To SoilCodes(i0).S.Count - 1
                CBX_SoilCodeCase.Items.Add(SoilCodes(i0).S(I).Name)
            Next
            CBX_SoilCodeCase.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends an unchecked row preset with case 0 of the first built-in code, which the user can
    ''' then edit or replace through the standard-code panel.
    ''' </summary>
    Private Sub BTN_Add_Combination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Add_Combination.Click
        DGR.Rows.Add()
        Dim I As Integer = DGR.Rows.Count - 1
        UpdateROWfromCB(I, DGR, False, SoilCodes(0), 0)
    End Sub

    ''' <summary>
    ''' Cancels the deletion when only one row remains, so the user can never empty the grid. The
    ''' throw only routes into the Catch that sets e.Cancel, and a missing current cell cancels the
    ''' deletion the same way.
    ''' </summary>
    Private Sub DGR_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DGR.UserDeletingRow
        Try
            Dim R As Integer = DGR.CurrentCell.RowIndex
            Dim T As Integer = DGR.Rows.Count - 1
            If (T = 0) Then
                Throw New System.Exception
            Else : End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a text file and appends its rows; an empty file name means the dialog was cancelled
    ''' and nothing is read, and any import error is ignored.
    ''' </summary>
    Private Sub BTN_ImportFromTXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportFromTXT.Click
        Dim MyFileToOpen As String = ""
        If MyFileToOpen = "" Then
            OpenFileDialog1.Filter = "TEXT FILES (*.TXT)|*.TXT"
            OpenFileDialog1.ShowDialog()
            MyFileToOpen = OpenFileDialog1.FileName
            If MyFileToOpen <> "" Then
                Try
                    InsertCombsFromFIle1(MyFileToOpen)
                Catch ex As Exception
                End Try
            Else
            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends the rows of SoilCodeDatabase.txt in the TXTdata folder under ParentDirectory, the
    ''' same file BTN_SaveDatabase_Click writes, so saved combinations come back in the same column
    ''' order.
    ''' </summary>
    Private Sub BTN_ImportDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ImportDatabase.Click
        Dim FSoilCodeDB As String = ParentDirectory & "TXTdata\SoilCodeDatabase.txt"

        Try
            Dim i As Integer
            i = 1
            FSoilCodeDB = ParentDirectory
            FSoilCodeDB = FSoilCodeDB & "TXTdata\SoilCodeDatabase.txt"
            Call InsertCombsFromFIle1(FSoilCodeDB)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Appends one grid row per data line of a tab-separated file and skips the first line as a
    ''' header. File number 6 is closed first in case an earlier run left it open; if the file
    ''' cannot be opened, the method jumps to the end and adds nothing.
    ''' </summary>
    Private Sub InsertCombsFromFIle1(ByRef MyFileToOpen As String)
        If MyFileToOpen <> "" Then
            Try
                FileClose(6)
            Catch ex As Exception : End Try
            Try
                FileOpen(6, MyFileToOpen, OpenMode.Input)
            Catch ex As Exception
                GoTo 1212
            End Try

            Dim allFile As String = ""
            Dim tempL As String = ""
            Dim Idx As Integer = 0
            Dim Value1 As String
            Dim IdxData As String = ""
            Dim c_Nome As String
            Dim c_Case As String
            Dim FR As Double
            Dim c As Double
            Dim Su As Double
            Dim AnchorP As Double
            Dim AnchorT As Double
            Dim Wall As Double
            Dim Lv As Double
            Dim LP As Double
            Dim EQ As Double
            Dim gDSTAB As Double
            Dim gSTAB As Double
            Dim EarthRes As Double
            Dim N_linee As Integer = -1
            Dim CurrentLine As Integer = -1
            Dim m As Integer
            Try
                ' The whole file is rebuilt in memory with vbNewLine after each line, so the
                ' parser can always skip a line end as two characters; N_linee ends as the number
                ' of lines minus one.
                Do Until EOF(6)
                    tempL = LineInput(6)
                    allFile &= tempL & vbNewLine
                    N_linee = N_linee + 1
                Loop
                FileClose(6)
                IdxData = allFile
                CurrentLine = 1  'saltiamo la prima linea di intestazione

                ' Idx is a running offset into IdxData; the header line is skipped by moving past
                ' its text and its two-character line end.
                Idx = 0
                m = IdxData.IndexOf(vbNewLine, Idx)
                Value1 = IdxData.Substring(Idx, m - Idx)
                Idx = Idx + Value1.Length + 2
                'TOGLIAMO LA LINEA DI INTESTAZIONE
                Do
                    ' Each field is the text up to the next tab, and Idx then moves past the field
                    ' and that tab.
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    c_Nome = Value1
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    c_Case = Value1
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    FR = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    c = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    Su = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    Wall = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    Lv = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    LP = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    AnchorP = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    AnchorT = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    EQ = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    gDSTAB = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    gSTAB = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1
                    m = IdxData.IndexOf(vbTab, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    ' EarthRes is the fourteenth field and still needs a tab after it. On a line
                    ' with fewer tabs, IndexOf returns -1, Substring throws, and the import stops
                    ' with the rows added so far.
                    EarthRes = CDbl(Value1)
                    Idx = Idx + Value1.Length + 1

                    ' Anything after the fourteenth field, such as the end marker the saver
                    ' writes, is skipped up to the line end.
                    m = IdxData.IndexOf(vbNewLine, Idx)
                    Value1 = IdxData.Substring(Idx, m - Idx)
                    Idx = Idx + Value1.Length + 2
                    CurrentLine = CurrentLine + 1
                    '----------------------------------------------------------------------
                    '----------------------------------------------------------------------
                    DGR.Rows.Add()
                    m = DGR.Rows.Count - 1
                    ' Imported rows start unchecked, and fields go to columns 1 to 14 in file
                    ' order; columns 15 to 20 are not set by the import.
                    DGR.Item(0, m).Value = False
                    DGR.Item(1, m).Value = c_Nome
                    DGR.Item(2, m).Value = c_Case
                    DGR.Item(3, m).Value = FR
                    DGR.Item(4, m).Value = c
                    DGR.Item(5, m).Value = Su
                    DGR.Item(6, m).Value = Wall
                    DGR.Item(7, m).Value = Lv
                    DGR.Item(8, m).Value = LP
                    DGR.Item(9, m).Value = AnchorP
                    DGR.Item(10, m).Value = AnchorT
                    DGR.Item(11, m).Value = EQ
                    DGR.Item(12, m).Value = gDSTAB
                    DGR.Item(13, m).Value = gSTAB
                    DGR.Item(14, m).Value = EarthRes

                    ' CurrentLine counts records from 1, so the loop reads N_linee - 1 records. A
                    ' file saved by BTN_SaveDatabase_Click with 3 records holds a header, 3
                    ' records and the empty line PrintLine adds, so N_linee is 4 and the loop
                    ' stops after the third record.
                    If CurrentLine >= N_linee Then Exit Do
                Loop
            Catch ex As Exception
            End Try
1212:       'NON TOCCARE QUESTO

        End If

    End Sub
    ''' <summary>
    ''' After a Yes confirmation, overwrites SoilCodeDatabase.txt with a header line and one
    ''' tab-separated line per grid row, holding columns 1 to 14 and an end marker. The check column
    ''' and columns 15 to 20 are not written. Numbers are written with CStr and read back with CDbl,
    ''' and both follow the current culture.
    ''' </summary>
    Private Sub BTN_SaveDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SaveDatabase.Click

        Dim MSGtitle As String = "This action will alter permanent load combinations."
        MSGtitle = MSGtitle & vbNewLine & "Do you want to proceed?"
        ' The answer is taken before anything is written; any answer other than Yes leaves the
        ' file untouched.
        Dim Ans As Integer = MsgBox(MSGtitle, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
        Try
            FileClose(6)
        Catch ex As Exception : End Try
        Dim path As String = ParentDirectory & "TXTdata\SoilCodeDatabase.txt"
        Try
            path = ParentDirectory
            path = path & "TXTdata\SoilCodeDatabase.txt"
        Catch ex As Exception
        End Try
        If Ans = vbYes Then
            Try
                Dim Nome As String
                Dim Case1 As String
                Dim F_FR As Double
                Dim C As Double
                Dim Su As Double
                Dim Wall As Double
                Dim LoadT As Double
                Dim LoadP As Double
                Dim AnchT As Double
                Dim AnchP As Double
                Dim Eq As Double
                Dim DSTAB As Double
                Dim STAB As Double
                Dim Res As Double
                Dim idx As Integer = -1
                Dim I As Integer
                Dim Idx1 As Integer = -1
                ' The header is only for readers of the file; the importer skips the first line
                ' whatever it holds.
                Dim Linredb As String
                'CREARE LA STRINGA DA INSERIRE
                Linredb = "'CODE" & vbTab & "CASE" & vbTab & "FR" & vbTab & "c'" & vbTab & "Su" & vbTab & "Wall LoadT" & ControlChars.Tab & "LoadP" & ControlChars.Tab & "AnchT" & ControlChars.Tab & "AnchP" & vbTab & "EQ'" & "LINE IGNORED " & vbNewLine
                For I = 0 To DGR.Rows.Count - 1
                    'dalla tabella prendere i valori dei parametri
                    Nome = CStr(DGR.Item(1, I).Value)
                    Case1 = CStr(DGR.Item(2, I).Value)
                    F_FR = CDbl(DGR.Item(3, I).Value)
                    C = CDbl(DGR.Item(4, I).Value)
                    Su = CDbl(DGR.Item(5, I).Value)
                    Wall = CDbl(DGR.Item(6, I).Value)
                    LoadT = CDbl(DGR.Item(7, I).Value)
                    LoadP = CDbl(DGR.Item(8, I).Value)
                    AnchT = CDbl(DGR.Item(9, I).Value)
                    AnchP = CDbl(DGR.Item(10, I).Value)
                    Eq = CDbl(DGR.Item(11, I).Value)
                    DSTAB = CDbl(DGR.Item(12, I).Value)
                    STAB = CDbl(DGR.Item(13, I).Value)
                    Res = CDbl(DGR.Item(14, I).Value)


                    '----------------------------------------------------------------------
                    Linredb = Linredb & Nome & vbTab & Case1 & vbTab & CStr(F_FR) & vbTab & CStr(C) & vbTab & CStr(Su) & vbTab & CStr(Wall) & vbTab & CStr(LoadT) & vbTab
                    Linredb = Linredb & CStr(LoadP) & vbTab & CStr(AnchT) & vbTab & CStr(AnchP) & vbTab & CStr(Eq) & vbTab & CStr(DSTAB) & vbTab & CStr(STAB) & vbTab & CStr(Res) & vbTab & "'END LINE'" & vbNewLine
                Next
                ' The file is opened only after every row has been converted, so a bad cell shows
                ' an error and leaves the old file as it was.
                FileOpen(6, path, OpenMode.Output)
                ' PrintLine adds its own line end after the vbNewLine that Linredb already ends
                ' with, leaving an empty last line in the file.
                PrintLine(6, Linredb)
                FileClose(6)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, MyProgName & ": ERROR")
            End Try
        End If
    End Sub
#Region "localization"
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
#End Region
    ''' <summary>
    ''' VoiceOffForForm is set while the form is loaded and cleared once the form is hidden, which
    ''' happens on both OK and Cancel.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
