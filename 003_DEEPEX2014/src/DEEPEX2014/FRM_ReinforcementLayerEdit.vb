' Edits one reinforcement layer in a modal dialog opened from inside its own constructor. A
' constructor copies the layer into myRL, fills the controls with UpdateFrm and calls ShowDialog.
' Only when OK set GetVals does it write the controls back with GetFrm or GetFrmPrestress and
' store myRL into the caller's ByRef variable. The placement toggles change myRL.Placement
' straight away, and the write-back methods read it from there.
Namespace DEEPEX2014
Public Class FRM_ReinforcementLayerEdit
    Public GetVals As Boolean

    Dim myRL As ReinforcementLayer

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    Public Sub New(ByRef RL As Object)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        myRL = RL


        ' The rebar list is filtered by the size standard of the first design section, so
        ' DesignSections must hold at least one entry here.
        UploadARebarCBX(Me.CBX_Rtop, Rebars, Project3D.DesignSections(0).SizeStandard, 0)
        UpdateFrm(myRL)

        Me.ShowDialog()
        If GetVals = True Then
            GetFrm(myRL)
            RL = myRL
        End If
    End Sub
    Public Sub New(ByRef RL As Object, ByVal PrestressedReb As Object)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        myRL = RL
        ' The combo offers only the prestressed bar's name, so the user can't pick any other bar.
        Me.CBX_Rtop.Items.Add(PrestressedReb.R.Name)

        UpdateFrm(myRL)

        Me.ShowDialog()
        If GetVals = True Then
            GetFrmPrestress(myRL)
            RL = myRL
            ' The bar is set from PrestressedReb rather than looked up from the combo text, as
            ' GetFrm does.
            RL.R = PrestressedReb.R
        End If
    End Sub
    Private Sub UpdateFrm(ByRef R As ReinforcementLayer)
        Try
            ' If R.R is Nothing, the exception is swallowed and the combo keeps its text; an empty
            ' name shows a single space.
            If R.R.Name <> "" Then
                Me.CBX_Rtop.Text = R.R.Name
            Else
                Me.CBX_Rtop.Text = " "
            End If
        Catch ex As Exception

        End Try
        Me.TXT_NRtop.Text = R.nBars

        Me.TXT_X1.Text = R.X1
        Me.TXT_X2.Text = R.X2
        Me.TXT_Y1.Text = R.Y1
        Me.TXT_Y2.Text = R.Y2

        Me.TXT_Ang1.Text = R.ang1
        Me.TXT_Ang2.Text = R.ang2
        Me.TXT_Rad.Text = R.RA

        ' A placement code other than 0, 1 or 2 leaves the split button's text unchanged.
        Select Case R.Placement
            Case 0 'Always
                Me.SPLT_Placement.Text = "Placement: " & vbNewLine & Me.TOG_R_Always.Text
            Case 1 'Middle
                Me.SPLT_Placement.Text = "Placement: " & vbNewLine & Me.TOG_PLACE_MIDDLE.Text
            Case 2 'Ends
                Me.SPLT_Placement.Text = "Placement: " & vbNewLine & Me.TOG_PLACE_ENDS.Text
        End Select

        ' A circular layer swaps the second-point group for the arc group and uses a taller form
        ' (300 against 250).
        If R.IsCircular = True Then
            Me.GRB_PT2.Visible = False
            Me.GRB_CIRC.Visible = True
            Me.Height = 300
        Else
            Me.GRB_CIRC.Visible = False
            Me.Height = 250
        End If


    End Sub
    Private Sub GetFrm(ByRef R As ReinforcementLayer)
        Try
            ' If the lookup throws, R.R keeps its old bar.
            R.R = RebarFrom(Rebars, Me.CBX_Rtop.Text)
        Catch ex As Exception

        End Try
        ' The text boxes are converted to the fields' types by implicit conversion.
        R.nBars = Me.TXT_NRtop.Text
        R.X1 = Me.TXT_X1.Text
        R.X2 = Me.TXT_X2.Text
        R.Y1 = Me.TXT_Y1.Text
        R.Y2 = Me.TXT_Y2.Text

        R.ang1 = Me.TXT_Ang1.Text
        R.ang2 = Me.TXT_Ang2.Text
        R.RA = Me.TXT_Rad.Text

        ' Placement comes from myRL, which the toggle handler has already updated.
        R.Placement = myRL.Placement
    End Sub
    Private Sub GetFrmPrestress(ByRef R As ReinforcementLayer)
        R.nBars = Me.TXT_NRtop.Text
        R.X1 = Me.TXT_X1.Text
        R.X2 = Me.TXT_X2.Text
        R.Y1 = Me.TXT_Y1.Text
        R.Y2 = Me.TXT_Y2.Text

        R.ang1 = Me.TXT_Ang1.Text
        R.ang2 = Me.TXT_Ang2.Text
        R.RA = Me.TXT_Rad.Text

        R.Placement = myRL.Placement
    End Sub
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding the form ends ShowDialog and hands control back to the constructor.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor skips the write-back and the caller's layer is
        ' left as it was.
        Me.Hide()
    End Sub

    Private Sub TOG_R_Always_Click(sender As Object, e As EventArgs) Handles TOG_R_Always.Click, TOG_PLACE_ENDS.Click, TOG_PLACE_MIDDLE.Click
        On Error Resume Next
        Me.SPLT_Placement.Text = "Placement: " & vbNewLine & sender.text
        ' The clicked toggle's Tag supplies the placement code, and On Error Resume Next ignores
        ' any failure here.
        myRL.Placement = sender.tag
    End Sub
End Class
End Namespace
