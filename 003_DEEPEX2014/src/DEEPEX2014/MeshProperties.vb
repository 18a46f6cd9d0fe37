' A modal dialog for editing mesh and solver settings. The second constructor loads the caller's
' values into the controls and shows the dialog. It writes the edited values back through its
' ByRef parameters only when OK was clicked. OK sets GetVals before hiding the form, while Cancel
' only hides it, so checking GetVals after ShowDialog decides whether anything is copied back. The
' first constructor instead registers the form's controls into the given XML node and does not
' show the form.
Namespace DEEPEX2014
Friend Class MeshProperties


    ''' <summary>
    ''' Stays False unless OK is clicked; the second constructor reads it once ShowDialog has
    ''' returned.
    ''' </summary>
    Public GetVals As Boolean

    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Sub New(ByRef MyCoarseSize As Integer, ByRef MyAlgo As Integer, ByRef userdefinedmesh As Boolean, ByRef soilDX As Double, ByRef wallN As Double, ByRef supportN As Double, ByRef HS_Model As Integer, ByRef ImposeKo As Boolean, ByRef UseMinC As Boolean, ByRef minC As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        ' Each index must lie within its combo box's item range, or the WinForms assignment
        ' throws.
        Me.CBX_Coarse.SelectedIndex = MyCoarseSize
        Me.CBX_Solver.SelectedIndex = MyAlgo
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.CBX_HS_MODEL.SelectedIndex = HS_Model
        Me.LAB_c1.Text = Project3D.GeneralInfo.UnitC
        Me.CHK_userdefinedmesh.Checked = userdefinedmesh
        WriteTextBox(soilDX, Me.TXT_soilsize, 0, False)
        WriteTextBox(wallN, Me.TXT_Nwallseg, 0, False)
        WriteTextBox(supportN, Me.TXT_Nsupportseg, 0, False)
        Me.TXT_minC.Text = minC
        Me.CHK_UseMinC.Checked = UseMinC
        Me.CHK_KoImposed.Checked = ImposeKo
        ' Blocks until OK or Cancel hides the form, which ends the modal loop.
        Me.ShowDialog()
        If Me.GetVals Then
            MyCoarseSize = Me.CBX_Coarse.SelectedIndex
            MyAlgo = Me.CBX_Solver.SelectedIndex
            userdefinedmesh = Me.CHK_userdefinedmesh.Checked
            HS_Model = Me.CBX_HS_MODEL.SelectedIndex
            ImposeKo = CHK_KoImposed.Checked
            ' Text that is not numeric, such as "Default", leaves the caller's original value
            ' untouched.
            If IsNumeric(Me.TXT_soilsize.Text) Then soilDX = CDbl(Me.TXT_soilsize.Text)
            If IsNumeric(Me.TXT_Nwallseg.Text) Then wallN = CDbl(Me.TXT_Nwallseg.Text)
            If IsNumeric(Me.TXT_Nsupportseg.Text) Then supportN = CDbl(Me.TXT_Nsupportseg.Text)
            If IsNumeric(Me.TXT_minC.Text) Then minC = CDbl(Me.TXT_minC.Text)
            UseMinC = CHK_UseMinC.Checked
        End If
    End Sub

    Private Sub BTN_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ok.Click
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only one sizing mode can be edited at a time: the refinement panel is enabled, or the
    ''' coarseness selector is.
    ''' </summary>
    Private Sub CHK_userdefinedmesh_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_userdefinedmesh.CheckedChanged
        'user defined mesh
        Me.PAN_MESH_REF.Enabled = Me.CHK_userdefinedmesh.Checked
        Me.CBX_Coarse.Enabled = Not Me.CHK_userdefinedmesh.Checked
    End Sub

    ''' <summary>
    ''' Empty text is normalised to "Default". Any other entry must be a non-negative number. On
    ''' failure, e.Cancel keeps focus in the box and the message is shown beside it.
    ''' </summary>
    Private Sub TXT_DX_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_soilsize.Validating

        Try
            ErrorProvider1.SetError(sender, "")
            Dim str As String = sender.text
            If str = "" Or str = "Default" Then
                sender.text = "Default"
            Else
                ValidateNumber(sender)
                Dim Numb As Double = TXT_soilsize.Text
                Numb = sender.text
                If Numb < 0 Then
                    Throw New Exception("Value must be greater than 0")
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CHK_UseMinC_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseMinC.CheckedChanged
        ' The minimum-value group is only shown while its checkbox is ticked.
        GRB_MIN_C.Visible = CHK_UseMinC.Checked
    End Sub

End Class
End Namespace
