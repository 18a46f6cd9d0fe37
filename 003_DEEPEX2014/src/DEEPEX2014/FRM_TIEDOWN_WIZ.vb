' A modal dialog collects placement values for generating a group of supports on a slab of a 3D
' project, then adds them. The constructor fills in defaults for the unit system and loads the
' lists for the generation kind. It then shows the form and waits until the form is hidden or
' closed. Only when OK has set getVALS does it read the boxes and call the project method matching
' TypeGen.
Namespace DEEPEX2014
Public Class FRM_TIEDOWN_WIZ
    ''' <summary>
    ''' Set only by the OK handler and read after ShowDialog returns; it stays False on Cancel, so
    ''' nothing is added.
    ''' </summary>
    Public getVALS As Boolean

    Friend Sub New(ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef MyN As Integer, ByVal TypeGen As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' The default lengths, offsets and prestress differ by unit system; the numbers reach the
        ' text boxes through implicit conversion to String.
        If MyI.UnitSystem = UnitsSystem.IMPERIAL Then
            TXT_Lfix.Text = 30
            TXT_Lfree.Text = 15
            TXT_xSTART.Text = 10
            TXT_ySTART.Text = 10
            TXT_Prestress.Text = 10
        Else
            TXT_Lfix.Text = 10
            TXT_Lfree.Text = 5
            TXT_xSTART.Text = 3
            TXT_ySTART.Text = 3
            TXT_Prestress.Text = 5
        End If

        ' Add any initialization after the InitializeComponent() call.
        Select Case TypeGen
            ' TypeGen 0 lists tiebacks, 1 lists non-helical sections and shows the pile method
            ' panel, and 2 lists struts and hides both the prestress and length inputs.
            Case 0
                For Each ATieback As Tieback In Project3D.Tiebacks
                    CBX_SEC.Items.Add(ATieback.Name)
                Next
            Case 1
                For Each Asection In Project3D.NonHelicalSections
                    CBX_SEC.Items.Add(Asection.Name)
                Next
                GRB_PrestressOptions.Visible = False
                PAN_PILEMETHODS.Visible = True
                CBX_PileTypeMethod.SelectedIndex = 0
            Case 2
                For Each Strt As Object In Project3D.Struts
                    CBX_SEC.Items.Add(Strt.Name)
                Next
                GRB_PrestressOptions.Visible = False
                PAN_PILEMETHODS.Visible = False
                PAN_L.Visible = False
        End Select
        If CBX_SEC.Items.Count > 0 Then CBX_SEC.SelectedIndex = 0
        ' The "Not selected" entry at index 0 shifts every slab down by one, so the third entry
        ' (index 2) is slab 1 after the later subtraction.
        CBX_SLAB_START.Items.Add("Not selected")
        CBX_SLAB_BOTTOM.Items.Add("Not selected")
        For Each Sl In Project3D.Slabs3D
            CBX_SLAB_START.Items.Add(Sl.Name)
            CBX_SLAB_BOTTOM.Items.Add(Sl.Name)
        Next
        CBX_SLAB_START.SelectedIndex = 0
        CBX_SLAB_BOTTOM.SelectedIndex = 0

        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL

        LAB_F8.Text = MyI.UnitF

        Me.ShowDialog()

        If getVALS Then
            Dim SlSt As Integer = CBX_SLAB_START.SelectedIndex - 1
            If SlSt < 0 Then Exit Sub
            ' An empty section list leaves no section to give the new supports.
            If CBX_SEC.SelectedIndex < 0 Then Exit Sub
            ' The implicit Text-to-Double conversions throw InvalidCastException on non-numeric
            ' input.
            Dim xs As Double = TXT_xSTART.Text
            Dim ys As Double = TXT_ySTART.Text
            Dim Lfree As Double = TXT_Lfree.Text
            Dim Lfix As Double = TXT_Lfix.Text
            Dim Prestress As Double = 0.0
            ' The prestress stays zero unless the adjust option is checked.
            If CHK_AdjustPrestress.Checked Then Prestress = TXT_Prestress.Text
            Select Case TypeGen
                Case 0
                    ' The backup is taken before anything is added, so undo returns to the prior
                    ' state. Elevations, draw nodes, supports and the FEM are then refreshed in
                    ' this order.
                    MyBackUp.BackUpProject(P3, UndoRedoProcesses.ADD3DTIEBACKANCHORS)
                    P3.AddAnchors3DtoSlab(SlSt, xs, ys, Lfree, Lfix, CBX_SEC.SelectedIndex, MyN, Prestress)
                    Anchor3D.setallanchorElevations(P3.Anchors3D, P3)
                    P3.ResetStrutAnchorWalerDrawNodes()
                    P3.UpdateSupportsInModel(False)
                    P3.update3DFEM(UpdateTypeFEM.ONLYUPDATE)
                Case 1
                    P3.AddPileGroup3DtoSlab(SlSt, xs, ys, Lfree, Lfix, CBX_SEC.SelectedIndex, MyN, Prestress)
                Case 2
                    SlSt = CBX_SLAB_START.SelectedIndex - 1
                    If SlSt < 0 Then Exit Sub
                    Dim SlEnd = CBX_SLAB_BOTTOM.SelectedIndex - 1
                    ' The start and bottom slab must differ.
                    If SlEnd = SlSt Then Exit Sub
                    P3.AddColumnGroup3DtoSlabs(SlEnd, SlSt, xs, ys, Lfree, CBX_SEC.SelectedIndex, MyN)
            End Select
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' The flag must be set before Hide, because hiding lets ShowDialog return into the
        ' constructor.
        getVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_AdjustPrestress_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AdjustPrestress.CheckedChanged
        PAN_PRESTRESS.Visible = CHK_AdjustPrestress.Checked
    End Sub
End Class
End Namespace
