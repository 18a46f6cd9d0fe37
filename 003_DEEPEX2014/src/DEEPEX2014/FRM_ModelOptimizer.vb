' A modal dialog for editing the model optimisation settings: depth range and step, the
' displacement limit, threading, wall mode and size type, four lists of preferred wall sizes, and
' a grid of per-support variations. The parameterless constructor fills the controls from the
' global ModelOptimizeOptions and from the current design section's options, then blocks in
' ShowDialog until a button hides the form. MyOpt is the working list that the grid handlers edit
' row by row. After the dialog closes with GetVals set, the form values are written to both option
' objects, and only the section's copy receives clones of MyOpt's variations.
Namespace DEEPEX2014
Public Class FRM_ModelOptimizer
    Public DepthStep As Double
    Public DepthStart As Double
    Public DepthEnd As Double
    Public OptControlDX As Boolean
    Public LimitDX As Double
    Public GetVals As Boolean
    Public GetValsAndOptModel As Boolean
    Public BatchSize As Integer
    Public MultiThread As Boolean

    Private MyOpt As New ModelOptimizer

    ''' <summary>
    ''' Builds the form only to register its controls in the given XML node for localisation; it
    ''' fills no values and shows no dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)


    End Sub

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        updateform(ModelOptimizeOptions)


        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_DX1.Text = Project3D.GeneralInfo.UnitD

        UpdateColSuppItems(Project3D.DesignSections(nDesignSection))

        UpdateDGV(Project3D.DesignSections(nDesignSection).ModelOptOptions, DGV)
        UpdatePreferredWallSizes(Project3D.DesignSections(nDesignSection).ModelOptOptions)

        ' Every grid handler below indexes MyOpt.SupportVariations by grid row, so MyOpt must hold
        ' the section's variations in grid order before the dialog opens.
        Project3D.DesignSections(nDesignSection).ModelOptOptions.Copy(MyOpt)
        ' Blocks until a button calls Hide; the code after this line runs only once the form is
        ' hidden.
        Me.ShowDialog()
        ' Button1 leaves GetVals False, so cancelling saves nothing, while both OK buttons end
        ' with GetVals True.
        If GetVals = True Then
            GetFRM()
            Getform(ModelOptimizeOptions, False)
            Getform(Project3D.DesignSections(nDesignSection).ModelOptOptions, True)
        End If
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        GetVals = True
        GetValsAndOptModel = True
        Me.Hide()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Text boxes are converted to Double implicitly, so text that is not a number throws here.
    ''' </summary>
    Private Sub GetFRM()
        DepthStep = TXT_DepthStep.Text
        DepthStart = TXT_StartDepth.Text
        DepthEnd = TXT_EndDepth.Text
        OptControlDX = CHK_LimitDX.Checked
        LimitDX = TXT_WallDX.Text
        MultiThread = CheckBoxMultiThreading.Checked
    End Sub

    'update form with M
    Private Sub updateform(ByRef M As ModelOptimizer)
        TXT_DepthStep.Text = M.DepthStep
        TXT_StartDepth.Text = M.DepthMinOneSP
        TXT_EndDepth.Text = M.DepthMaxOneSP
        CHK_LimitDX.Checked = M.OptionControlDisplacements
        TXT_WallDX.Text = M.LimitDxMax
        MultiThread = M.MultiThread
        TXT_MaxThreads.Text = M.MaxThreads
        CheckBoxMultiThreading.Checked = M.MultiThread
        CBX_OptWallMode.SelectedIndex = M.OptimizeWallMode
        CBX_WallSize.SelectedIndex = M.WallDiameterSizeType
    End Sub

    ''' <summary>
    ''' Writes the controls back into M; OptGetSupportVariations chooses whether M's variation list
    ''' is replaced by clones of MyOpt's, so later grid edits cannot reach M.
    ''' </summary>
    Private Sub Getform(ByRef M As ModelOptimizer, OptGetSupportVariations As Boolean)
        GetVals = True
        M.DepthStep = TXT_DepthStep.Text
        M.DepthMinOneSP = TXT_StartDepth.Text
        M.DepthMaxOneSP = TXT_EndDepth.Text
        M.OptionControlDisplacements = CHK_LimitDX.Checked
        M.LimitDxMax = TXT_WallDX.Text
        M.MultiThread = CheckBoxMultiThreading.Checked
        M.MaxThreads = TXT_MaxThreads.Text
        M.OptimizeWallMode = CBX_OptWallMode.SelectedIndex
        M.WallDiameterSizeType = CBX_WallSize.SelectedIndex
        GetPreferredWallSizes(M)

        If OptGetSupportVariations = True Then
            M.SupportVariations.Clear()
            For Each C As SupportOptimizeVariation In MyOpt.SupportVariations
                M.SupportVariations.Add(C.Clone)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Saves into the global options at once; because Getform sets GetVals, the constructor writes
    ''' those values again after the dialog returns.
    ''' </summary>
    Private Sub BTN_OK1_Click(sender As Object, e As EventArgs) Handles BTN_OK1.Click
        Getform(ModelOptimizeOptions, False)
        Me.Hide()
    End Sub


#Region "Methods for table"

    ''' <summary>
    ''' Item 0 is "Not selected", so item k+1 stands for support k; the grid and
    ''' GetIndexFromCellSupValue rely on this offset of one.
    ''' </summary>
    Private Sub UpdateColSuppItems(ByRef DS As DesignSection)
        COL_SUP.Items.Clear()
        COL_SUP.Items.Add("Not selected")
        If DS.Supports.Count = 0 Then Exit Sub

        For i = 0 To DS.Supports.Count - 1
            COL_SUP.Items.Add(i & ", on wall " & DS.Supports(i).WallIndex)
        Next i
    End Sub

    Private Sub UpdateDGVcolUnit()
        COL_END_Z.HeaderText += " (" & Project3D.GeneralInfo.UnitL & ")"
        COL_START_Z.HeaderText += " (" & Project3D.GeneralInfo.UnitL & ")"
        COL_SUP_ELEVATION.HeaderText += " (" & Project3D.GeneralInfo.UnitL & ")"
    End Sub

    Private Sub UpdateDGV(ByRef M As ModelOptimizer, ByRef D As DataGridView)
        D.Rows.Clear()
        Dim nS As Integer
        Dim nV As Integer
        nS = COL_SUP.Items.Count - 1
        nV = M.SupportVariations.Count - 1

        For i = 0 To nV
            D.Rows.Add()
            UpdateDGVrow(i, D, M.SupportVariations(i))
        Next
    End Sub

    ''' <summary>
    ''' Fills row i from a variation; column 2 shows the support's elevation and is never read back
    ''' by GetDGV or DGV_CellValidated.
    ''' </summary>
    Private Sub UpdateDGVrow(ByRef i As Integer, ByRef D As DataGridView, ByRef tempV As SupportOptimizeVariation)
        Dim nS As Integer
        Dim nV As Integer
        nS = COL_SUP.Items.Count - 1
        ' The +1 offset and the clamp pick the combo text: with 3 supports nS is 3, SupportIndex
        ' -1 gives "Not selected", 1 gives item 2, and 5 is clamped to item 3.
        D.Item(0, i).Value = COL_SUP.Items(Math.Min(tempV.SupportIndex + 1, nS))
        If tempV.UseElevation = True Then
            D.Item(1, i).Value = 1
        Else
            D.Item(1, i).Value = 0
        End If
        ' The elevation cell is filled only for an index in the range 0 to nS-1; otherwise it
        ' keeps whatever it held before.
        If tempV.SupportIndex < nS And tempV.SupportIndex >= 0 Then D.Item(2, i).Value = Project3D.DesignSections(nDesignSection).Supports(tempV.SupportIndex).Z
        D.Item(3, i).Value = tempV.TOPZ
        D.Item(4, i).Value = tempV.BOTZ
        D.Item(5, i).Value = "Edit"
    End Sub

    ''' <summary>
    ''' Rebuilds M's variations from the grid rows, skipping the new-row placeholder and applying
    ''' the same offset of one for the support index.
    ''' </summary>
    Private Sub GetDGV(ByRef M As ModelOptimizer, ByRef D As DataGridView)
        M.SupportVariations.Clear()
        Dim i As Integer
        For i = 0 To D.Rows.Count - 1
            If D.Rows(i).IsNewRow = False Then
                Dim newOPT As New SupportOptimizeVariation
                newOPT.SupportIndex = GetIndexFromCellSupValue(D.Item(0, i).Value.ToString) - 1
                If D.Item(1, i).Value = 1 Then
                    newOPT.UseElevation = True
                Else : newOPT.UseElevation = False
                End If
                newOPT.TOPZ = D.Item(3, i).Value
                newOPT.BOTZ = D.Item(4, i).Value
                newOPT.ResetSpacingsIfZero(Project3D.GeneralInfo)
                M.SupportVariations.Add(newOPT)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies each edited cell into the matching MyOpt variation so that it stays in step with the
    ''' grid; a value of 1 in column 1 means use elevation.
    ''' </summary>
    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim i As Integer
        i = e.RowIndex
        If DGV.Rows(i).IsNewRow = True Then Exit Sub
        Select Case e.ColumnIndex
            Case 0
                MyOpt.SupportVariations(i).SupportIndex = GetIndexFromCellSupValue(DGV.Item(0, i).Value.ToString) - 1
            Case 1
                If DGV.Item(1, i).Value = 1 Then
                    MyOpt.SupportVariations(i).UseElevation = True
                Else : MyOpt.SupportVariations(i).UseElevation = False
                End If
            Case 3
                MyOpt.SupportVariations(i).TOPZ = DGV.Item(3, i).Value
            Case 4
                MyOpt.SupportVariations(i).BOTZ = DGV.Item(4, i).Value
        End Select
    End Sub

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Dim i As Integer
        i = e.RowIndex
        If i < 0 Then Exit Sub
        If DGV.Rows(i).IsNewRow = True Then Exit Sub
        Dim j As Integer
        j = e.ColumnIndex
        Select Case j
            Case 5
                ' Column 5 is the "Edit" cell; the variation for this row is passed to the spacing
                ' form.
                Dim frmSS_O As New FRM_SupportSpacing_Opt(MyOpt.SupportVariations(i))
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Appends a fresh variation as the user adds a row, so grid row i and
    ''' MyOpt.SupportVariations(i) keep the same index.
    ''' </summary>
    Private Sub DGV_AddRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        Dim tempV As New SupportOptimizeVariation
        MyOpt.SupportVariations.Add(tempV)
        UpdateDGVrow(MyOpt.SupportVariations.Count - 1, DGV, tempV)
    End Sub

    ''' <summary>
    ''' Runs before the row is removed, so e.Row.Index still names the variation to drop at the same
    ''' position.
    ''' </summary>
    Private Sub DGV_DeletedRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i As Integer
        i = e.Row.Index
        MyOpt.SupportVariations.RemoveAt(i)
    End Sub

    ''' <summary>
    ''' Returns the position of the matching combo item, or 0 ("Not selected") when nothing matches,
    ''' which callers turn into support index -1.
    ''' </summary>
    Private Function GetIndexFromCellSupValue(ByRef cellval As String) As Integer
        For i = 0 To COL_SUP.Items.Count - 1
            If COL_SUP.Items(i).ToString = cellval Then
                GetIndexFromCellSupValue = i
                Exit For
            End If
        Next
    End Function

    Private Sub BTN_GEN_ALL_Click(sender As Object, e As EventArgs) Handles BTN_GEN_ALL.Click
        GenerateForAllSupports(Project3D.DesignSections(nDesignSection), MyOpt)
        UpdateDGV(MyOpt, DGV)
    End Sub

    ''' <summary>
    ''' Replaces every variation with one per support, each centred on the support's elevation. For
    ''' example, a support at Z = 10 gets TOPZ 13 and BOTZ 7, or 11.5 and 8.5 when UnitSystem is
    ''' above 1.
    ''' </summary>
    Private Shared Sub GenerateForAllSupports(ByRef DS As DesignSection, ByRef M As ModelOptimizer)
        M.SupportVariations.Clear()
        If DS.Supports.Count = 0 Then Exit Sub
        Dim topDelta As Double
        Dim botDelta As Double
        topDelta = 3
        botDelta = 3
        If DS.ProjectInfo.UnitSystem > 1 Then
            topDelta = 1.5
            botDelta = 1.5
        End If

        For i = 0 To DS.Supports.Count - 1
            Dim newOPT As New SupportOptimizeVariation
            newOPT.SupportIndex = i
            newOPT.UseElevation = True
            newOPT.TOPZ = DS.Supports(newOPT.SupportIndex).Z + topDelta
            newOPT.BOTZ = DS.Supports(newOPT.SupportIndex).Z - botDelta
            newOPT.ResetSpacingsIfZero(Project3D.GeneralInfo)
            M.SupportVariations.Add(newOPT)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the public MultiThread field in step with the checkbox.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMultiThreading.CheckedChanged
        If CheckBoxMultiThreading.Checked = True Then
            MultiThread = True
        Else
            MultiThread = False
        End If
    End Sub

#Region "Methods for wall size table"
    Private Sub UpdatePreferredWallSizes(ByRef m As ModelOptimizer)
        UpdateDGV_Size(DGV_SP_H, m.WallSize_SP_HOLE)
        UpdateDGV_Size(DGV_RC_SP, m.WallSize_SP_RC_DRILLED)
        UpdateDGV_Size(DGV_SEC, m.WallSize_SECANT)
        UpdateDGV_Size(DGV_DIAPHRAGM, m.WallSize_DIAPHRAGM)
    End Sub

    Private Sub GetPreferredWallSizes(ByRef m As ModelOptimizer)
        GetDGV_size(DGV_SP_H, m.WallSize_SP_HOLE)
        GetDGV_size(DGV_RC_SP, m.WallSize_SP_RC_DRILLED)
        GetDGV_size(DGV_SEC, m.WallSize_SECANT)
        GetDGV_size(DGV_DIAPHRAGM, m.WallSize_DIAPHRAGM)
    End Sub

    ''' <summary>
    ''' Lists each size in its own row and labels the column with the length unit; users may add and
    ''' delete rows.
    ''' </summary>
    Private Sub UpdateDGV_Size(ByRef D As DataGridView, ByRef L As List(Of Double))
        D.Rows.Clear()
        D.Columns(0).HeaderText = "Size" & " (" & Project3D.GeneralInfo.UnitL & ")"
        D.AllowUserToAddRows = True
        D.AllowUserToDeleteRows = True

        Dim i As Integer
        i = -1
        For Each N As Double In L
            D.Rows.Add()
            i = i + 1
            D.Item(0, i).Value = N
        Next
    End Sub

    ''' <summary>
    ''' i follows the position of R in D.Rows; cells that cannot convert to Double, such as an empty
    ''' cell, are skipped by the empty Catch instead of stopping the read.
    ''' </summary>
    Private Sub GetDGV_size(ByRef D As DataGridView, ByRef L As List(Of Double))
        L.Clear()

        Dim i As Integer
        i = -1
        Dim newW As Double
        For Each R As DataGridViewRow In D.Rows
            i = i + 1
            If R.IsNewRow = False Then
                Try
                    newW = D.Item(0, i).Value
                    L.Add(newW)
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub
#End Region

End Class

End Namespace
