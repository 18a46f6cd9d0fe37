' A modal dialog edits a working copy of a bracing line object: the second constructor copies the
' caller's object into WLS, loads the controls from it, and blocks in ShowDialog until OK or
' Cancel hides the form. On OK it reads the name and point grid back, sets drawing coordinates
' from the wall segment's start and end vertices, and copies WLS back to the caller. The
' loading-pattern list LST matches WLS.LoadingPatterns index for index. Control events write into
' the pattern that is selected in LST.
Imports System.ComponentModel
Imports System.Xml

Namespace DEEPEX2014
''' <summary>
''' This form is to add to every wall segment in order to issue the loads on object, supports, beams walese
''' </summary>
''' <remarks></remarks>
Public Class FRM_BracingLine3D
    ''' <summary>
    ''' Unlike the other constructor, this one registers the form's controls against the XML node
    ''' through AddControlFormToXml and neither shows the dialog nor loads any bracing line.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Only the OK button sets this, so cancelling or closing the window leaves BC untouched.
    ''' </summary>
    Public GetVals As Boolean
    Public WallSegIndx As Integer
    Public WallPerimIndx As Integer
    ''' <summary>
    ''' BC is late bound: it must expose CopyTo both ways. The dialog is shown from inside the
    ''' constructor, so all editing is finished when New returns.
    ''' </summary>
    Public Sub New(ByRef BC As Object, ByRef MyWallSegIndx As Integer, ByRef MyWallPerimIndx As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        Dim myP3D As Project3D_Deep = Project3D
        ' Add any initialization after the InitializeComponent() call.
        WallSegIndx = MyWallSegIndx
        WallPerimIndx = MyWallPerimIndx
        ' The design section combo must be filled before UpdateMyForm runs, because selecting a
        ' pattern sets CBX_DS2.SelectedIndex from the pattern's DSindex.
        Update_DesignSectionList(CBX_DS2, myP3D.DesignSections)
        GRB_LoadPattern.Enabled = False
        BC.CopyTo(WLS)
        UpdateMyForm(WLS)
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L2.Text = Project3D.GeneralInfo.UnitL
        Me.ShowDialog()
        If GetVals Then
            WLS.Name = Me.TXT_Name.Text
            Me.GetPTgrid(Me.DGV, WLS)
            ' The drawing coordinates are derived from the segment's end vertices after PT has
            ' been rebuilt from the grid.
            Dim X1 = Project3D.WallPerimeters(MyWallPerimIndx).SEGS(MyWallSegIndx).GetStartVertexDX(Project3D.NODES, Project3D.NODES_VAR)
            Dim X2 = Project3D.WallPerimeters(MyWallPerimIndx).SEGS(MyWallSegIndx).GetEndVertexDX(Project3D.NODES, Project3D.NODES_VAR)
            WLS.SetPTdrawCoordinatesFromPoints(X1, X2)
            WLS.CopyTo(BC, False)
        End If
    End Sub

    ''' <summary>
    ''' Edits go to this copy only; the caller's object changes solely on OK.
    ''' </summary>
    Private WLS As New BracingLine3D
    ''' <summary>
    ''' New patterns take this as their design section index.
    ''' </summary>
    Private DSindx As Integer
    Private Sub UpdateMyForm(ByRef W As BracingLine3D)
        Me.TXT_Name.Text = W.Name
        Dim i As Integer
        ' Items are labelled "Set 1" to "Set n+1", so each list index equals a pattern index;
        ' selecting index 0 fires LST_SelectedIndexChanged and fills the pattern controls.
        Dim n = W.LoadingPatterns.Count - 1
        If n >= 0 Then
            For i = 0 To n
                Me.LST.Items.Add("Set " & i + 1)
            Next
            Me.LST.SelectedIndex = 0
        End If
        Me.UpdatePTgrid(Me.DGV, W)

    End Sub
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hide rather than Close lets ShowDialog return while the form's values stay readable.
        Me.Hide()
        Exit Sub

    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
        Exit Sub
    End Sub
    Private Sub UpdateLoadingPattern(ByRef L As WaleLoadingPatternClass)

        Try
            ' Changing the design section rebuilds CBX_SP2 and resets it to 0, so the support
            ' index must be set after it.
            Me.CBX_DS2.SelectedIndex = L.DSindex
            ' Item 0 of CBX_SP2 is the "No support selected" placeholder, so SPindex −1 maps to
            ' index 0.
            Me.CBX_SP2.SelectedIndex = L.SPindex + 1
            Me.CBX_SP2.Text = Me.CBX_SP2.Items(Me.CBX_SP2.SelectedIndex)
            Me.TXT_L1.Text = L.L1
            Me.TXT_L2.Text = L.L2
            Me.CHK_applyToFullLength.Checked = L.ApplyToFullLength

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    Private Sub BTN_ADD_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ADD.Click
        Dim n = Me.LST.Items.Count - 1
        ' With two sets listed, n is 1, the new label is "Set 3" and n becomes 2, the new
        ' pattern's index.
        Dim sn = "Set " & n + 2

        n = n + 1

        Me.LST.Items.Add(sn)
        Me.LST.SelectedIndex = n

        Dim L As New WaleLoadingPatternClass
        L.DSindex = DSindx
        ' From the third pattern on, the new range starts where the previous one ends: a previous
        ' L2 of 25 gives L1 25 and L2 35.
        If n > 1 Then
            L.L1 = WLS.LoadingPatterns(n - 1).L2
            L.L2 = WLS.LoadingPatterns(n - 1).L2 + 10
        End If
        WLS.LoadingPatterns.Add(L)
        UpdateLoadingPattern(WLS.LoadingPatterns(n))
        Me.GRB_LoadPattern.Enabled = True
        Me.BTN_DEL.Enabled = True
    End Sub

    Private Sub BTN_DEL_Click(sender As System.Object, e As System.EventArgs) Handles BTN_DEL.Click
        Dim n = WLS.LoadingPatterns.Count - 1
        ' With one pattern or none, everything is cleared; otherwise the selection stays at the
        ' same position, or moves to the new last item (deleting index 2 of 3 selects index 1).
        If n <= 0 Then
            WLS.LoadingPatterns.Clear()
            Me.LST.Items.Clear()
            Me.BTN_DEL.Enabled = False
        Else
            Dim j = Me.LST.SelectedIndex
            WLS.LoadingPatterns.RemoveAt(j)
            Me.LST.Items.RemoveAt(j)
            Me.LST.SelectedIndex = Math.Min(j, Me.LST.Items.Count - 1)
        End If

    End Sub

    Private Sub CBX_DS2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_DS2.SelectedIndexChanged
        Dim i = Me.CBX_DS2.SelectedIndex
        Me.CBX_SP2.Items.Clear()
        Me.CBX_SP2.Items.Add("No support selected")
        Dim n = -1
        With Project3D
            ' A non-zero count is treated as True; each support item reads as "k@ El. z", with z
            ' rounded to 3 decimals.
            If .DesignSections(i).Supports.Count Then
                n = .DesignSections(i).Supports.Count - 1
                For k = 0 To n
                    Dim str = k & "@ El. " & Math.Round(.DesignSections(i).Supports(k).Z, 3)
                    Me.CBX_SP2.Items.Add(str)
                Next
            End If
        End With
        Me.CBX_SP2.SelectedIndex = 0
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST.SelectedIndexChanged
        Dim li = Me.LST.SelectedIndex
        ' LST reports −1 after it has been cleared by deletion.
        If li < 0 Then
            Me.GRB_LoadPattern.Enabled = False
            Exit Sub
        End If

        Try
            Me.GRB_LoadPattern.Enabled = True
            Me.BTN_DEL.Enabled = True
            UpdateLoadingPattern(WLS.LoadingPatterns(li))
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' This runs only when Validating did not cancel; the text is converted implicitly into L1 of
    ''' the selected pattern.
    ''' </summary>
    Private Sub TXT_L1_Validated(sender As Object, e As EventArgs) Handles TXT_L1.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim m As String = sender.text
        Dim j = Me.LST.SelectedIndex
        WLS.LoadingPatterns(j).L1 = sender.Text
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until ValidatePositiveNumber accepts the text.
    ''' </summary>
    Private Sub TXT_L1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_L1.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_L2_Validated(sender As Object, e As EventArgs) Handles TXT_L2.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim m As String = sender.text
        Dim j = Me.LST.SelectedIndex
        WLS.LoadingPatterns(j).L2 = sender.Text
    End Sub

    Private Sub TXT_L2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_L2.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This stores the flag; the CheckedChanged handler only toggles the panel.
    ''' </summary>
    Private Sub CHK_applyTOAll_clicked(sender As Object, e As EventArgs) Handles CHK_applyToFullLength.Click
        Dim j = Me.LST.SelectedIndex
        WLS.LoadingPatterns(j).ApplyToFullLength = Me.CHK_applyToFullLength.Checked
    End Sub

    Private Sub CBX_DS2_Validated(sender As Object, e As EventArgs) Handles CBX_DS2.Validated
        Try
            Dim j = Me.LST.SelectedIndex
            ' Fails when no pattern is selected, and the empty Catch ignores it.
            WLS.LoadingPatterns(j).DSindex = CBX_DS2.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_SP2_Validated(sender As Object, e As EventArgs) Handles CBX_SP2.Validated
        Try
            Dim j = Me.LST.SelectedIndex
            ' Subtracting one undoes the placeholder offset, so index 0 is stored as −1.
            WLS.LoadingPatterns(j).SPindex = CBX_SP2.SelectedIndex - 1
        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdatePTgrid(ByRef D As DataGridView, ByRef W As BracingLine3D)
        D.Rows().Clear()
        If W.PT.Count = 0 Then Exit Sub
        Dim n = W.PT.Count - 1
        Dim j As Integer
        ' Column 0 holds X and column 1 holds Z, one row per point.
        For j = 0 To n
            D.Rows.Add()
            D(0, j).Value = W.PT(j).X
            D(1, j).Value = W.PT(j).Z
        Next
    End Sub
    Private Sub GetPTgrid(ByRef D As DataGridView, ByRef W As BracingLine3D)
        W.PT.Clear()
        Dim n = D.Rows().Count - 1
        For i = 0 To n
            ' The grid's blank entry row is skipped, so PT holds only the rows the user filled.
            If D.Rows(i).IsNewRow Then Continue For
            Dim N0 As New NODE(False)
            N0.X = D(0, i).Value
            N0.Z = D(1, i).Value
            W.PT.Add(N0)
        Next
    End Sub

    Private Sub BTN_Insert_Click(sender As Object, e As EventArgs) Handles BTN_Insert.Click
        Dim k = Me.DGV.CurrentRow.Index
        If k < 0 Then Exit Sub
        If Me.DGV.Rows(k).IsNewRow Then Exit Sub
        Dim N0 As New NODE(False)
        N0.X = Me.DGV(0, k).Value
        N0.Z = Me.DGV(1, k).Value
        Dim S() As String = {N0.X, N0.Z}
        ' Inserting at k places a copy above the current row and pushes the original down.
        Me.DGV.Rows.Insert(k, S)

    End Sub

    Private Sub CHK_applyToFullLength_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_applyToFullLength.CheckedChanged
        ' When the load covers the full length, the L1/L2 panel is hidden.
        If Me.CHK_applyToFullLength.Checked Then
            Me.PAN_L.Visible = False
        Else
            Me.PAN_L.Visible = True
        End If
    End Sub
End Class
End Namespace
