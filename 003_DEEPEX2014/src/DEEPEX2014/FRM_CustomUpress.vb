' Edits two pressure-versus-elevation point lists for one stage of a design section and copies
' them into a chosen range of stages. The data constructor resolves the section, fills one grid
' from the UPRESSL arrays and one from the UPRESSR arrays, and shows itself modally. The OK
' handler sets GetValues, and after ShowDialog returns GetCalcData writes the sorted grid contents
' back. IsRightWall selects Staging(1) instead of Staging(0) for every read and write. The From/To
' text boxes are validated against each other and against the section's Nstages, and they feed
' GetCalcData when the From-To option is checked.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_CustomUpress
    ''' <summary>
    ''' Backs DGR and holds the UPRESSL points; SRDATA below backs DGR2 and holds the UPRESSR
    ''' points. Each has two Double columns: elevation first, pressure second.
    ''' </summary>
    Dim SLDATA As New DataTable
    Dim SRDATA As New DataTable
    ''' <summary>
    ''' Set by BTNOk_Click and read after ShowDialog returns; it stays False on Cancel or when the
    ''' user declines to reset results, so nothing is written back.
    ''' </summary>
    Dim GetValues As Boolean = False
    Dim MyCellX, MyCellY As Integer
    ''' <summary>
    ''' Index of the stage whose arrays are loaded into the grids, and the only stage written when
    ''' the this-stage option is checked.
    ''' </summary>
    Dim MyN1 As Integer
    ''' <summary>
    ''' Stage count from GetNumberOfStages; used as the upper end of the loop when the all-stages
    ''' option is checked.
    ''' </summary>
    Dim nST As Integer
    ''' <summary>
    ''' Index into Project3D.DesignSections, after it has been mapped through GetMyDSparent.
    ''' </summary>
    Dim nSectionCur As Integer

    ''' <summary>
    ''' Builds the form and registers its controls under the given XML node; it loads no stage data
    ''' and does not show the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Runs the whole edit session synchronously: load, show modally, then write back. The
    ''' constructor returns only after the dialog has been hidden.
    ''' </summary>
    Sub New(ByRef n1 As Integer, ByVal IsRightWall1 As Boolean, ByVal nSectionCur1 As Integer)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        nSectionCur = nSectionCur1
        ' From here on, every read and write goes to the section returned by GetMyDSparent, not to
        ' the index passed in.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        If IsRightWall1 Then Me.Text = Me.Text + ": Right wall"
        Try
            MyN1 = n1
            nST = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
            TXT_Pr2.Text = nST
            ' Default range: From is 1 when there are several stages, otherwise 0, and To is the
            ' stage count. For example, nST = 4 gives From 1 and To 4.
            If nST > 1 Then
                TXT_Pr1.Text = 1
            Else
                TXT_Pr1.Text = 0
            End If

            Call InitializeSLDATA(IsRightWall1)
        Catch ex As Exception
            ' A loading error is reported, but the dialog is still shown, possibly with partly
            ' filled grids.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR")
        End Try
        Me.ShowDialog()
        If GetValues Then
            Try
                ' Write-back happens only after OK. ExamineAllLinks is outside this Try, so it
                ' runs even when GetCalcData throws.
                Call GetCalcData(MyN1, IsRightWall1)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName + ": ERROR")
            End Try
            Call ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If

    End Sub

    ''' <summary>
    ''' Builds both grid tables and fills them from the stored arrays of stage MyN1. Header units
    ''' depend on the unit system: English gives ft and ksf, SI or above gives m and the UnitS
    ''' label. Any other value leaves the column names unset.
    ''' </summary>
    Private Sub InitializeSLDATA(ByVal IsRightWall As Boolean)
        SLDATA.BeginLoadData()
        Dim s As Integer
        Dim n As Integer
        Dim DCx As New DataColumn   ' define table columns
        Dim DCy As New DataColumn
        If Project3D.GeneralInfo.UnitSystem = UnitSys.English Then
            DCx.ColumnName = "Z (ft)"
            DCy.ColumnName = "U Press. (ksf)"
        End If
        If Project3D.GeneralInfo.UnitSystem >= UnitSys.SI Then
            DCx.ColumnName = "Z (m)"
            DCy.ColumnName = "U Press. (" + Project3D.GeneralInfo.UnitS + ")"
        End If
        DCx.DataType = System.Type.GetType("System.Double", True)
        DCy.DataType = System.Type.GetType("System.Double", True)

        ' A default of 0 makes a row typed into the grid start at 0 instead of DBNull.
        DCx.DefaultValue = 0
        DCy.DefaultValue = 0
        SLDATA.Columns.Add(DCx)
        SLDATA.Columns.Add(DCy)
        DGR.DataSource = SLDATA     'DATA TABLE

        ' The left grid reads Staging(0) for the left wall and Staging(1) for the right wall.
        If Not IsRightWall Then
            Try
                ' An upper bound of -1 means the array is empty. It is then replaced by a
                ' two-point default at the wall top and at top minus L, with pressures left at 0.
                ' For example, Top 10 and L 25 give Y = {10, -15} and P = {0, 0}. If Y is Nothing,
                ' the exception is swallowed and the grid stays empty.
                n = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y.GetUpperBound(0)
                If n < 0 Then
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.P = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                ' Pairs Y(s) with P(s). If P is shorter than Y, the exception stops the loop and
                ' keeps only the rows already added.
                For s = 0 To Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y.GetUpperBound(0)
                    Call AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.Y(s), Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSL.P(s))
                Next
            Catch ex As Exception

            End Try

        Else
            Try
                n = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y.GetUpperBound(0)
                If n < 0 Then
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.P = New Double(1) {}
                    ' The default elevations come from Staging(0)'s wall even though the arrays
                    ' belong to Staging(1).
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For s = 0 To Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y.GetUpperBound(0)
                    Call AddSLtableRow(Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.Y(s), Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSL.P(s))
                Next
            Catch ex As Exception


            End Try

        End If
        SLDATA.EndLoadData()
        ' Selects the first row of the left grid.
        DGR.Select(0)
        MyCellX = 0
        MyCellY = 0

        'DATA FOR RIGHT SIDE
        Dim DCx2 As New DataColumn
        Dim DCy2 As New DataColumn
        If Project3D.GeneralInfo.UnitSystem = UnitSys.English Then
            DCx2.ColumnName = "Elev. (ft)"
            DCy2.ColumnName = "U Press. (ksf)"
        End If
        If Project3D.GeneralInfo.UnitSystem >= UnitSys.SI Then
            DCx2.ColumnName = "Elev. (m)"
            DCy2.ColumnName = "U Press. (" + Project3D.GeneralInfo.UnitS + ")"
        End If
        DCx2.DataType = System.Type.GetType("System.Double", True)
        DCy2.DataType = System.Type.GetType("System.Double", True)

        DCx2.DefaultValue = 0
        DCy2.DefaultValue = 0
        SRDATA.Columns.Add(DCx2)
        SRDATA.Columns.Add(DCy2)
        DGR2.DataSource = SRDATA    'DATA TABLE
        ' The right grid follows the same rules, reading UPRESSR from the same staging record as
        ' the left grid.
        If Not IsRightWall Then


            'the Right wall
            Try
                n = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y.GetUpperBound(0)
                If n < 0 Then
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.P = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For s = 0 To Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y.GetUpperBound(0)
                    Call AddSRtableRow(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.Y(s), Project3D.DesignSections(nSectionCur).Staging(0).S(MyN1).UPRESSR.P(s))
                Next
            Catch ex As Exception

            End Try

        Else
            Try
                n = Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y.GetUpperBound(0)
                If n < 0 Then
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.P = New Double(1) {}
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y(0) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
                    Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y(1) = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L
                End If
            Catch ex As Exception

            End Try

            Try
                For s = 0 To Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y.GetUpperBound(0)
                    Call AddSRtableRow(Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.Y(s), Project3D.DesignSections(nSectionCur).Staging(1).S(MyN1).UPRESSR.P(s))
                Next
            Catch ex As Exception

            End Try

        End If
        SLDATA.EndLoadData()
        DGR.Select(0)
    End Sub
    ''' <summary>
    ''' Appends one elevation/pressure row. AcceptChanges marks it as an unchanged original row
    ''' rather than an added one.
    ''' </summary>
    Private Sub AddSLtableRow(ByVal Y As Double, ByVal P As Double)
        Dim NewRow As DataRow = SLDATA.NewRow()
        Try

        Catch ex As Exception

        End Try
        NewRow(0) = Y
        NewRow(1) = P
        SLDATA.Rows.Add(NewRow)
        SLDATA.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Same as AddSLtableRow, but for the right grid's table.
    ''' </summary>
    Private Sub AddSRtableRow(ByVal Y As Double, ByVal P As Double)
        Dim NewRow As DataRow = SRDATA.NewRow()
        Try

        Catch ex As Exception

        End Try

        NewRow(0) = Y
        NewRow(1) = P
        SRDATA.Rows.Add(NewRow)
        SRDATA.AcceptChanges()
    End Sub
    ''' <summary>
    ''' When results exist, OK first asks for confirmation. MsgBox returns 1 for the OK button. On
    ''' OK the calculated flag is cleared and the edit proceeds; on Cancel GetValues stays False and
    ''' nothing is written back.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        If IsCalculated Then
            Dim Msga1 As String = "This action will reset calculated results." & vbCrLf
            Msga1 += "Do you want to proceed?"
            Beep()
            Dim msga4 As Integer = MsgBox(Msga1, MsgBoxStyle.OkCancel, "DEEP WARNING")
            If msga4 = 1 Then
                IsCalculated = False
                Dim N As Integer = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
                ' The bound is inclusive, so S(0) through S(N) are touched. Only Staging(0) stages
                ' are cleared.
                For i As Integer = 0 To N
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).IsCalculated = False
                Next
                GetValues = True
            Else
                GetValues = False
            End If
        Else
            GetValues = True
        End If

        ' Bitmaps are refreshed here for either answer. The grid values have not yet been copied
        ' into the stages, because that happens after ShowDialog returns.
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        ' Hiding rather than closing ends ShowDialog and lets the constructor read GetValues.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Throws with a user message for empty, non-numeric or negative text, and zero passes. Text is
    ''' read late-bound, so sender must expose a Text property.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim T2 As String = sender.Text
        Dim ok As Boolean = IsNumeric(T2)
        If Not ok Then
            Throw New Exception("Enter a numeric value")
        End If
        If ok Then
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty text is replaced by "0" instead of failing; non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim T2 As String = sender.Text
            Dim ok As Boolean = IsNumeric(T2)
            If Not ok Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the error icon once the box has passed validation.
    ''' </summary>
    Private Sub TXT_Pr1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The From box must hold a whole number from 0 up to the smaller of the To box and Nstages.
    ''' For example, To 5 with Nstages 3 allows 0 to 3.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Pr1.Validating

        Try
            Call ValidatePositiveNumber(sender)
            ' Converting to Integer rounds fractional input, and the rounded value is written
            ' back. For example, "2.6" becomes 3.
            Dim tmpTextTMIN As Integer = CType(sender.Text, Integer)
            sender.Text = tmpTextTMIN
            Dim msg As String
            ' Non-numeric text in the To box makes CInt throw, and that message is shown on the
            ' From box.
            Dim nMaxStageNumber As Integer = CInt(TXT_Pr2.Text)
            ' The upper limit is the smaller of the To box and Nstages.
            nMaxStageNumber = Math.Min(nMaxStageNumber, Project3D.DesignSections(nSectionCur).Nstages)
            Dim nMinStageNumber As Integer = 0
            If tmpTextTMIN < nMinStageNumber Or tmpTextTMIN > nMaxStageNumber Then
                msg = "Enter a stage between " & CStr(nMinStageNumber) & " and " & CStr(nMaxStageNumber)
                Throw New Exception(msg)

            End If

        Catch ex As Exception

            ' Cancelling keeps focus in the box until a valid stage is entered.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_Pr2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' The To box must hold a whole number from max(0, From) up to Nstages. For example, From 2
    ''' with Nstages 4 allows 2 to 4.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        TXT_Pr2.Validating

        Try
            Call ValidatePositiveNumber(sender)
            Dim tmpTextTMIN As Integer = CType(sender.Text, Integer)
            sender.Text = tmpTextTMIN
            Dim msg As String
            Dim nMaxStageNumber As Integer = Project3D.DesignSections(nSectionCur).Nstages
            Dim nMinStageNumber As Integer = CInt(TXT_Pr1.Text)
            nMinStageNumber = Math.Max(0, nMinStageNumber)
            If tmpTextTMIN < nMinStageNumber Or tmpTextTMIN > nMaxStageNumber Then
                msg = "Enter a stage between " & CStr(nMinStageNumber) & " and " & CStr(nMaxStageNumber)
                Throw New Exception(msg)

            End If

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' Reads both grids, sorts each by elevation from highest to lowest, and copies the same two
    ''' profiles into every stage from n1 to n2. Both UPRESSL and UPRESSR of each stage are written
    ''' whichever wall is being edited; isRightWall only chooses the Staging index.
    ''' </summary>
    Private Sub GetCalcData(ByVal MyN As Integer, ByVal isRightWall As Boolean)

        Dim i, j As Integer
        Dim n1, n2 As Integer
        Dim nR, nR2 As Integer
        Dim ii1 As Integer
        ' ii1 is 0 for the left wall and 1 for the right wall, and it picks whose wall top and
        ' length feed an empty-grid default.
        If isRightWall Then ii1 = 1

        ' If no option is checked, n1 and n2 both stay 0, and only stage 0 is written.
        If RB_PrestALL.Checked Then
            n1 = 0
            ' The range is inclusive, so stages 0 through nST are written.
            n2 = nST
        End If
        If RB_PrestThisStage.Checked Then
            n1 = MyN
            n2 = MyN
        End If
        If RB_PrestFromTo.Checked Then
            n1 = CInt(TXT_Pr1.Text)
            n2 = CInt(TXT_Pr2.Text)
        End If


        nR = SLDATA.Rows.Count - 1
        Dim ItemCount As Integer = -1
        Dim mysTg As String
        Dim MyY(), MyP() As Double
        Dim Ty, TP As Double
        Dim MyY2(), MyP2() As Double

        ' A row is counted only if its first cell can be read into a String. An empty cell fails
        ' that read and is not counted, so ItemCount ends as the last usable index, or -1 if there
        ' are none.
        For i = 0 To nR
            Try
                mysTg = DGR.Item(i, 0)
                ItemCount += 1
            Catch F1 As Exception

            End Try

        Next
        nR = ItemCount


        ' With no usable rows, a two-point default from wall top down to top minus L is used, with
        ' both pressures 0.
        If nR = -1 Then
            ReDim MyY(1), MyP(1)
            nR = 1
            MyY(0) = Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.Top
            MyY(1) = Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.L
        Else
            ReDim MyY(nR), MyP(nR)
            For i = 0 To nR
                MyY(i) = CDbl(DGR.Item(i, 0))
                MyP(i) = CDbl(DGR.Item(i, 1))
            Next
            ' Exchange sort into descending elevation, with each pressure moving along with its
            ' elevation. For example, Y {-5, 10, 0} becomes {10, 0, -5}.
            For i = 0 To nR - 1
                For j = i + 1 To nR
                    If MyY(i) < MyY(j) Then
                        Ty = MyY(i)
                        TP = MyP(i)
                        MyY(i) = MyY(j)
                        MyP(i) = MyP(j)
                        MyY(j) = Ty
                        MyP(j) = TP
                    End If
                Next
            Next
        End If

        ' The right grid is counted, defaulted and sorted by the same rules as the left grid.
        nR2 = SRDATA.Rows.Count - 1
        ItemCount = -1
        For i = 0 To nR2
            Try
                mysTg = DGR2.Item(i, 0)
                ItemCount += 1
            Catch F2 As Exception

            End Try
        Next
        nR2 = ItemCount
        If nR2 = -1 Then
            ReDim MyY2(1), MyP2(1)
            nR2 = 1
            MyY2(0) = Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.Top
            MyY2(1) = Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(ii1).MyWall.L
        Else
            ReDim MyY2(nR2), MyP2(nR2)
            For i = 0 To nR2
                MyY2(i) = CDbl(DGR2.Item(i, 0))
                MyP2(i) = CDbl(DGR2.Item(i, 1))
            Next
            For i = 0 To nR2 - 1
                For j = i + 1 To nR2
                    If MyY2(i) < MyY2(j) Then
                        Ty = MyY2(i)
                        TP = MyP2(i)
                        MyY2(i) = MyY2(j)
                        MyP2(i) = MyP2(j)
                        MyY2(j) = Ty
                        MyP2(j) = TP
                    End If
                Next
            Next
        End If

        If Not isRightWall Then
            ' Each array is resized to exactly the grid length and every element is overwritten,
            ' so leftover old points cannot survive. ReDim Preserve also creates an array that was
            ' Nothing.
            For i = n1 To n2
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSL.Y(nR)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSL.P(nR)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSR.Y(nR2)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSR.P(nR2)
                For j = 0 To nR
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSL.Y(j) = MyY(j)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSL.P(j) = MyP(j)
                Next
                For j = 0 To nR2
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSR.Y(j) = MyY2(j)
                    Project3D.DesignSections(nSectionCur).Staging(0).S(i).UPRESSR.P(j) = MyP2(j)
                Next
            Next

        Else
            ' Same copy as above, but into Staging(1).
            For i = n1 To n2
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSL.Y(nR)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSL.P(nR)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSR.Y(nR2)
                ReDim Preserve Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSR.P(nR2)
                For j = 0 To nR
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSL.Y(j) = MyY(j)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSL.P(j) = MyP(j)
                Next
                For j = 0 To nR2
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSR.Y(j) = MyY2(j)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).UPRESSR.P(j) = MyP2(j)

                Next
            Next
        End If


    End Sub

    ''' <summary>
    ''' Applies the localized text for this form through MOD_Localization.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is True while the form is loaded and visible; it is set back to False when
    ''' the form is hidden.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If

    End Sub

End Class
End Namespace
