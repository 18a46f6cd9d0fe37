' Edits the project's CPT logs in a modal dialog that works on a separate list, MyCPT, whose
' entries line up index for index with the names in LST_CPT. The integer constructor fills MyCPT
' from Project3D.CPTlogs, selects a log and shows the dialog. After the dialog closes, it copies
' MyCPT back and re-examines design-section links only when GetvaluesB is True. While the dialog
' is open, a Validating handler can cancel a bad entry and mark it with ErrorProvider1, and the
' matching Validated handler clears that mark and writes the text into the selected log.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_Drawing
Imports DEEPEX2014.MOD_General
Imports DEEPEX2014.MOD_GeneralInfo
Imports DEEPEX2014.MOD_ImportCPT
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.modReaders
Imports DEEPEX2014.MOD_Soils
Namespace DEEPEX2014
Partial Class FRM_CPT
    Inherits System.Windows.Forms.Form

    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Export_ToSoils_Average As System.Windows.Forms.Button
    Friend WithEvents BTN_Export_To_SoilsMinusSTD As System.Windows.Forms.Button
    Friend WithEvents CHB2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ElRef As System.Windows.Forms.TextBox
    Friend WithEvents CHB1 As System.Windows.Forms.CheckBox
  Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DGV_Gen As System.Windows.Forms.DataGridView
  Friend WithEvents COL_qc As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents COL_fs As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents col_u2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents COL_qt As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents COL_Rf As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents TBC_CPT As System.Windows.Forms.TabControl
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
  Friend WithEvents BTN_DeleteCPT As System.Windows.Forms.Button
  Friend WithEvents CHK_ResetSoils As System.Windows.Forms.CheckBox
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents TXT_RANGE_PERCENT As System.Windows.Forms.TextBox
  Friend WithEvents BTN_ImportACS As System.Windows.Forms.Button
  Friend WithEvents BTN_ImportGEF As System.Windows.Forms.Button
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents LAB_L5 As Label
  Friend WithEvents TXT_Y As TextBox
  Friend WithEvents Label9 As Label
  Friend WithEvents LAB_L4 As Label
  Friend WithEvents TXT_X As TextBox
  Friend WithEvents Label8 As Label
  Friend WithEvents LAB_L3 As Label
  Friend WithEvents TXT_Z As TextBox
  Friend WithEvents CHK_Export_ALL As CheckBox
  Friend WithEvents CHK_MergeAll As CheckBox

    ''' <summary>
    ''' Working list that the form edits; it reaches Project3D.CPTlogs only through the copyCPTlogs
    ''' call that runs after ShowDialog.
    ''' </summary>
    Public MyCPT As New List(Of CPTlog)
  ''' <summary>
  ''' Read after the dialog closes; it stays False unless set to True, and in that case the edits in
  ''' MyCPT are not copied back.
  ''' </summary>
  Public GetvaluesB As Boolean = False

  ''' <summary>
  ''' Builds and localises the form, then hands it with xDoc and node to AddControlFormToXml,
  ''' without loading any logs or showing the dialog.
  ''' </summary>
  Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' n is the index of the log to select when the dialog opens.
    ''' </summary>
    Public Sub New(ByVal n As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

    With Project3D
      ' Index of the parent design section; it supplies the elevation reference shown in TXT_ElRef
      ' and is passed to ExamineAllLinks after saving.
      Dim myparent = GetMyDSparent(.DesignSections, nDesignSection)
      ChangeGRDcptHeadersUnits(Project3D.Generalinfo)
      UpdateMyUnits(Project3D.Generalinfo)
      Dim myCPTlog As New CPTlog(1)
      ' A missing log list and an empty one are treated alike: the log controls are disabled and
      ' MyCPT stays empty.
      If IsNothing(.CPTlogs) = False Then
        If .CPTlogs.Count > 0 Then


          myCPTlog.copyCPTlogs(.CPTlogs, MyCPT)
          UpdateCPTList(MyCPT)
          Try
            ' A negative n becomes 0; an index past the end of the list raises an exception that
            ' is ignored here.
            LST_CPT.SelectedIndex = Math.Max(n, 0)
          Catch ex As Exception

          End Try
        Else
          EnableCPTforms(False)


        End If
      Else
        EnableCPTforms(False)
      End If

      'create the EL REF.

      Me.TXT_ElRef.Text = .DesignSections(myparent).Staging(0).S(0).SurfaceL(0).Y

      'update CPTs

      Me.ShowDialog()

      Try
        ' The copy back and the link check happen only after ShowDialog returns, so nothing in the
        ' project changes while the dialog is open.
        If GetvaluesB = True Then
          myCPTlog.copyCPTlogs(MyCPT, .CPTlogs)
          ' Runs after the logs have been replaced, so links are checked against the new CPT data.
          ExamineAllLinks(myparent, .DesignSections)
        End If


      Catch ex As Exception

      End Try
    End With
    End Sub


    ''' <summary>
    ''' Turns all log-editing controls on or off together; the constructor passes False when there
    ''' are no logs to edit.
    ''' </summary>
    Public Sub EnableCPTforms(ByRef B As Boolean)

        GroupBox1.Enabled = B
        GroupBox3.Enabled = B
        BTN_DeleteCPT.Enabled = B
        LST_CPT.Enabled = B

    End Sub


    Private Sub InitFormLocale()
        Dim frm As Form = Me
        MOD_Localization.InitFormLocale(frm)
    End Sub

    Private Sub TXTname_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim TXTNEW As String = sender.text
        Dim nmax As Integer
        ' With nothing selected nmax is -1, Items.Item(-1) throws, and the message is shown on the
        ' text box instead.
        nmax = LST_CPT.SelectedIndex
        Try
            ' TXTname_Validating has already rejected a name held by another log.
            LST_CPT.Items.Item(nmax) = TXTNEW
            ' Reselects the renamed entry so that the list and MyCPT still point at the same log.
            LST_CPT.SelectedIndex = nmax
            TXT_Name.Text = TXTNEW
            MyCPT.Item(nmax).Name = TXTNEW
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)

        End Try


    End Sub


    ''' <summary>
    ''' Cancels focus change when the typed name matches another log's name, ignoring case.
    ''' </summary>
    Private Sub TXTname_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim n As Integer
        Dim nn As Integer
        Dim Mynam As String
        Dim MyText As String
        Dim nItemR As Integer
        nn = LST_CPT.Items.Count
        nItemR = LST_CPT.SelectedIndex

        Try
            MyText = sender.Text
            ' Items are checked by zero-based index n - 1; with an empty list the loop does not
            ' run and any name passes.
            For n = 1 To nn
                Mynam = LST_CPT.Items.Item(n - 1)
                ' The selected item itself is skipped, so keeping a log's own name is allowed. For
                ' example, with items CPT1 and cpt2 and CPT1 selected, typing CPT2 matches item 1
                ' and is rejected.
                If StrComp(MyText.ToUpper, Mynam.ToUpper, CompareMethod.Text) = 0 And nItemR <> n - 1 Then
                    Throw New Exception("cpt Log name must be unique.")
                End If
            Next n

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' MyCPT and LST_CPT share indices. With no log selected (SelectedIndex -1) nothing is stored.
    ''' </summary>
    Private Sub TXT_Z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
       Dim n As Integer
        Dim NEWTEXT As String = sender.TEXT
        n = LST_CPT.SelectedIndex

    If n < 0 Then Exit Sub
    MyCPT.Item(n).z = sender.Text

    Try

    Catch ex As Exception

    End Try

End Sub

  ''' <summary>
  ''' Stores the text as the selected log's x value; as with z, nothing is stored without a
  ''' selection.
  ''' </summary>
  Private Sub TXT_x_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
    ErrorProvider1.SetError(CType(sender, Control), "")
    Dim n As Integer
    Dim NEWTEXT As String = sender.TEXT
    n = LST_CPT.SelectedIndex

    If n < 0 Then Exit Sub
    MyCPT.Item(n).x = sender.Text

    Try

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Stores the text as the selected log's y value under the same selection rule.
  ''' </summary>
  Private Sub TXT_y_Validated(sender As Object, e As EventArgs) Handles TXT_Y.Validated
    ErrorProvider1.SetError(CType(sender, Control), "")
    Dim n As Integer
    Dim NEWTEXT As String = sender.TEXT
    n = LST_CPT.SelectedIndex

    If n < 0 Then Exit Sub
    MyCPT.Item(n).y = sender.Text

    Try

    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Runs only when TXTWaterDepth_Validating did not cancel, so the text has passed the numeric and
  ''' non-negative checks.
  ''' </summary>
  Private Sub TXTWaterDepth_Validated(sender As Object, e As EventArgs) Handles TXT_WaterDepth.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim n As Integer
        Dim NEWTEXT As String = sender.text
        n = LST_CPT.SelectedIndex
        If n < 0 Then Exit Sub
        MyCPT.Item(n).WaterDepth = sender.Text

        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rejects text that ValidateNumber or CDbl refuses, and any number below zero.
    ''' </summary>
    Private Sub TXTWaterDepth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_WaterDepth.Validating
        Dim htest As Double
        Try
            ValidateNumber(sender)
            Try
                htest = CDbl(sender.text)
            Catch ex As Exception
                e.Cancel = True
                ErrorProvider1.SetError(CType(sender, Control), ex.Message)
            End Try
            ' If CDbl failed, htest keeps 0 and passes this test, but Cancel is already set. For
            ' -1.5, CDbl succeeds and this check rejects it.
            If htest < 0.0 Then
                Throw New Exception("Value must be 0 or greater")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the text as the selected log's Test_Depth; with no selection it returns without
    ''' storing.
    ''' </summary>
    Private Sub TXTtestDepth_Validated(sender As Object, e As EventArgs) Handles TXT_TestDepth.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim n As Integer
        Dim NEWTEXT As String = sender.text
        n = LST_CPT.SelectedIndex
        If n < 0 Then Exit Sub
        MyCPT.Item(n).Test_Depth = sender.Text

        Try

        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
