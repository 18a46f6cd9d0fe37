' Edits an infill zone in a modal dialog. The object constructor copies the zone's depths, fill
' type, soil and points into the controls and blocks in ShowDialog. Only if OK set getVals does it
' write the control values back into the same zone. The other constructor just localizes the form
' and records its controls into the given XML node.
Namespace DEEPEX2014
Public Class FRM_InfillZone
    Public getVals As Boolean


    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' The argument must be an InfillZone at runtime, because it is passed on to UpdateFRM and
    ''' GetFRM.
    ''' </summary>
    Public Sub New(ByRef o As Object)
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        UpdateFRM(o)
        Me.ShowDialog()
        If getVals Then
            GetFRM(o)
        End If

    End Sub
    Private Sub UpdateFRM(ByRef o As InfillZone)

        TXT_EndFromTop.Text = o.EndToFromTop
        TXT_StartDepthFromBottom.Text = o.StartFromBottom

        CBX_FillType.SelectedIndex = o.FillType
        TXT_FILLDEPTH.Text = o.FillDepthUser

        Dim i As Integer
        ' Soil item 0 is skipped, so the combo index is MATindex minus 1. For example, MATindex 3
        ' selects entry 2, and MATindex 0 gives -1, which leaves nothing selected.
        For i = 1 To Project3D.Soils.Count - 1
            CBX_SOIL_TYPE.Items.Add(Project3D.Soils.Item(i).Name)
        Next
        CBX_SOIL_TYPE.SelectedIndex = o.MATindex - 1


        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL


        Dim ind As Integer = -1
        COL_X.HeaderText += " (" + Project3D.GeneralInfo.UnitL + ")"
        COL_Y.HeaderText += " (" + Project3D.GeneralInfo.UnitL + ")"
        For Each pt As Dpoint In o.pts
            DGV.Rows.Add()
            ind += 1
            DGV.Item(0, ind).Value = pt.X
            DGV.Item(1, ind).Value = pt.Y
        Next

    End Sub
    Private Sub GetFRM(ByRef o As InfillZone)

        o.EndToFromTop = TXT_EndFromTop.Text
        o.StartFromBottom = TXT_StartDepthFromBottom.Text
        o.FillType = CBX_FillType.SelectedIndex
        o.FillDepthUser = TXT_FILLDEPTH.Text

        ' This reverses the offset from UpdateFRM. An empty selection (-1) stores 0.
        o.MATindex = CBX_SOIL_TYPE.SelectedIndex + 1

        ' The list is cleared first, so the grid rows replace the old points instead of being
        ' added to them.
        o.pts.Clear()
        Dim ind As Integer = -1
        For Each r As DataGridViewRow In DGV.Rows
            ' The placeholder row is last, so ind still matches each data row's index.
            If r.IsNewRow Then Continue For
            ind += 1
            Dim pt As Dpoint
            pt.X = DGV.Item(0, ind).Value
            pt.Y = DGV.Item(1, ind).Value
            o.pts.Add(pt)
        Next

    End Sub

    Private Sub CBX_FillType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_FillType.SelectedIndexChanged
        ' Panel1 is shown for every fill type except the first. It is also hidden when nothing is
        ' selected.
        If CBX_FillType.SelectedIndex > 0 Then
            Panel1.Visible = True
        Else
            Panel1.Visible = False
        End If
    End Sub
    Public MatchAllMat As Boolean

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        getVals = True


        ' Hiding ends ShowDialog, so the constructor can go on to read the values.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' getVals stays False, so the zone is left unchanged.
        Me.Hide()
    End Sub
End Class
End Namespace
