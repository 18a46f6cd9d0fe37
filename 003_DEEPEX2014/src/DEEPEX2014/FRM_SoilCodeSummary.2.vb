' Builds a modal summary of soil codes for every design section, with a grid of the codes in use
' and a detail grid for the selected code case. The second constructor runs the whole session
' itself: it fills the combo boxes and grids, shows the dialog, and then writes values back and
' disposes the form. User codes are edited as the items returned by each entry's Clone, held in
' UserSoilCodes1. Clicking a summary row maps it through RowSoilCodeIndex and RowSoilCaseIndex,
' which UpdateDSgrid fills, to the case shown below.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays False unless set while the dialog is open; only then are the form's values applied to
    ''' the design sections after ShowDialog returns.
    ''' </summary>
    Dim GetValsB As Boolean = False
    Private UserSoilCodes1 As New List(Of General_SoilCode)
    Private MyComb As New List(Of MultCodeUse)
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' This constructor only builds the controls and passes the form to AddControlFormToXml
        ' with the given document and node; it does not show the dialog.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal DSindex As Integer, ByVal FocusOnUserCodesB As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        Dim count2 As Integer
        Dim UpperBound As Integer

        ' First update available soils
        For count2 = 0 To SoilCodes.GetUpperBound(0)
            CBX_SoilCode.Items.Add(SoilCodes(count2).Name)
            CBX_SoilCode2.Items.Add(SoilCodes(count2).Name)
        Next
        ' Case names come from the first soil code only, so SoilCodes must hold at least one
        ' entry.
        For count2 = 0 To SoilCodes(0).S.Count - 1
            CBX_SoilCodeCase.Items.Add(SoilCodes(0).S.Item(count2).Name)
            CBX_SoilCodeCase2.Items.Add(SoilCodes(0).S.Item(count2).Name)
        Next
        UpdateDSgrid(Project3D.DesignSections)

        Try
            For Each item In UserSoilCodes
                UserSoilCodes1.Add(item.Clone)
            Next
        Catch ex As Exception
        End Try


        Try
            UpdateUserCodeUsageFromDS(DSuseMulti, Project3D.DesignSections, UserSoilCodes1)
        Catch ex As Exception

        End Try

        Try
            UpdateDGRuserCodes(UserSoilCodes1, DGR)
        Catch ex As Exception

        End Try

        Try
            UpperBound = Project3D.DesignSections.GetUpperBound(0)
            ' One flag per design section, so the array is resized to match the current section
            ' count.
            ReDim DSuseMulti(UpperBound)
            For i = 0 To UpperBound

                DSuseMulti(i) = Project3D.DesignSections(i).Staging(0).S(0).UseMultipleCodes

            Next
        Catch ex As Exception

        End Try
        Try
            Update_DGR_UserDSnew(DGV_DSuserNew, Project3D.DesignSections, UserSoilCodes1, True)
            Dim DGVindex As Double = UserSoilCodes1.Count - 1
            For NS = 0 To UpperBound
                If Project3D.DesignSections(NS).Staging(0).S(0).UseMultipleCodes = True Then

                    ' Column 0 marks sections that use several codes; otherwise column 1 names the
                    ' single user code in use.
                    DGV_DSuserNew(0, NS).Value = 1

                Else
                    If Project3D.DesignSections(NS).Staging(0).S(0).MultCode.Count > 0 Then
                        Dim UseIndex As Integer = Project3D.DesignSections(NS).Staging(0).S(0).MultCode.Item(0).UserCodeIndex
                        ' Clamps the stored index into the user code range, e.g. with 3 user codes
                        ' an index of 5 becomes 2 and -1 becomes 0.
                        UseIndex = CInt(Math.Min(Math.Max(UseIndex, 0), DGVindex))
                        DGV_DSuserNew(1, NS).Value = COL_UseList.Items(UseIndex).ToString
                    Else
                        DGV_DSuserNew(1, NS).Value = COL_UseList.Items(0).ToString
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
        If FocusOnUserCodesB = True Then
            TabControl1.SelectTab(1)
        End If

        ' Blocks until the dialog is hidden or closed.
        ShowDialog()
        If GetValsB = True Then
            Try
                GetValuesForm(Project3D.DesignSections)
            Catch ex As Exception
            End Try
        End If
        Try
            MyBase.Dispose()
        Catch ex As Exception

        End Try
    End Sub



    Private Sub UpdateDSgrid(ByRef DS() As DesignSection)
        Dim myarray(,) As String
        Try
            ' Fills myarray and, for each output row, the soil code, case, section and stage
            ' indices used later by row clicks.
            GenerateSoilCodeTableAllDesignSections(DS, myarray, True, RowSoilCodeIndex, RowSoilCaseIndex, RowDSindex, RowStageIndex)
            Try
                ' The first dimension is the column and the second the row, e.g. a (3,10) array
                ' gives 11 grid rows of 4 cells.
                Dim UBy As Integer = myarray.GetUpperBound(1)
                Dim UBx As Integer = myarray.GetUpperBound(0)
                Dim myarray2(UBx) As String
                Dim iy As Integer
                Dim ix As Integer
                For iy = 0 To UBy
                    For ix = 0 To UBx
                        myarray2(ix) = myarray(ix, iy)
                    Next
                    DGV1.Rows.Add(myarray2)

                Next

            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Exit_Click(sender As Object, e As EventArgs) Handles BTN_Exit.Click
        ' Hiding a modal form ends ShowDialog and returns control to the constructor.
        Hide()
    End Sub

    Private Sub DGV1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellContentClick, DGV1.CellEnter
        Try
            Dim rowImdex As Integer = e.RowIndex
            ' A non-negative index selects that code and case, -2 hides the details, and any other
            ' negative value shows the first case of the first code.
            If RowSoilCodeIndex(rowImdex) >= 0 Then
                UpdateCaseGrid(SoilCodes(RowSoilCodeIndex(rowImdex)).S(RowSoilCaseIndex(rowImdex)))
                GroupBox2.Visible = True
            ElseIf RowSoilCodeIndex(rowImdex) = -2 Then
                GroupBox2.Visible = False
            Else
                UpdateCaseGrid(SoilCodes(0).S(0))
                GroupBox2.Visible = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateCaseGrid(ByRef SC As SoilCodeCase)
        Dim SCtable(,) As String
        Try
            DGV_Case.Rows.Clear()
        Catch ex As Exception

        End Try
        Dim strings(0) As String
        Try
            GenerateSoilCodeCaseTableVertical(SCtable, SC, False, "No Code", True, True, True, True, False, True, True, Nothing)
            LAB_DECRIBE.Text = "Case description: " & SC.Description

            ' Row 0 of the table holds labels, which become row headers; row 1 holds the values.
            Dim ubound As Integer = SCtable.GetUpperBound(1)

            For i As Integer = 0 To ubound
                strings(0) = SCtable(1, i)
                DGV_Case.Rows.Add(strings)
                DGV_Case.Rows(i).HeaderCell.Value = SCtable(0, i)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_SoilCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SoilCode.SelectedIndexChanged
        Dim LoopSoilCode As Integer = CBX_SoilCode.SelectedIndex
        Dim count2 As Integer
        Try
            ' The case list is rebuilt for the chosen code and its first case selected; a code
            ' with no cases throws here and the error is swallowed.
            CBX_SoilCodeCase.Items.Clear()
            For count2 = 0 To SoilCodes(LoopSoilCode).S.Count - 1
                CBX_SoilCodeCase.Items.Add(SoilCodes(LoopSoilCode).S.Item(count2).Name)
            Next
            CBX_SoilCodeCase.SelectedIndex = 0

        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
