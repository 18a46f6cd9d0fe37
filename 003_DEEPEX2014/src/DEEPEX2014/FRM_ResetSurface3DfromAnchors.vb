' Regenerates a chosen 3D surface from anchor levels inside a chosen wall perimeter. The
' parameterless constructor fills both lists from Project3D, seeds the step and final elevation
' fields, then shows the form modally. OK checks both numbers, runs the regeneration with the
' reset checkbox state and sets GetVals.
Namespace DEEPEX2014
Public Class FRM_ResetSurface3DfromAnchors


    ''' <summary>
    ''' True only after OK has run the regeneration; Cancel, or OK without a wall perimeter
    ''' selected, leaves it False.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)
        ' This constructor neither fills the lists nor shows the dialog.
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale(Me)

        Dim DefDel As Double = 0.5
        ' The default step is 0.5, or 2.0 in imperial units.
        If Project3D.GeneralInfo.UnitSystem = UnitSystemType.Imperial Then DefDel = 2.0

        If Project3D.Surfaces3D.Count = 0 Then
            MsgBox("You need to define a 3D surface first", vbOKOnly, MyProgName & ":  Warning")
            ' Exiting here skips ShowDialog, so the form never appears without surfaces or wall
            ' perimeters.
            Exit Sub
        End If
        For ss = 0 To Project3D.Surfaces3D.Count - 1
            Me.CBX_SUR3D.Items.Add(Project3D.Surfaces3D(ss).Name)
        Next
        ' Selecting the last surface raises SelectedIndexChanged, which already fills
        ' TXT_FINAL_EL.
        Me.CBX_SUR3D.SelectedIndex = Project3D.Surfaces3D.Count - 1

        If Project3D.WallPerimeters.Count = 0 Then
            MsgBox("You need to define a wall perimeter first", vbOKOnly, MyProgName & ":  Warning")
            Exit Sub
        End If
        ' No wall perimeter is preselected, so the user must choose one.
        For wp = 0 To Project3D.WallPerimeters.Count - 1
            Me.CBX_WP.Items.Add(Project3D.WallPerimeters(wp).Name)
        Next

        TXT_DELTA.Text = DefDel
        ' An empty Zuser has upper bound -1, leaving the field blank.
        If Project3D.Surfaces3D(CBX_SUR3D.SelectedIndex).Zuser.GetUpperBound(0) >= 0 Then TXT_FINAL_EL.Text = Project3D.Surfaces3D(CBX_SUR3D.SelectedIndex).Zuser(Project3D.Surfaces3D(CBX_SUR3D.SelectedIndex).Zuser.GetUpperBound(0))

        Me.ShowDialog()

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim s As Integer = Me.CBX_SUR3D.SelectedIndex
        Dim wp As Integer = Me.CBX_WP.SelectedIndex
        If s >= 0 And wp >= 0 Then
            Dim Del As Double
            Dim FinRef As Double
            ' If either value fails to parse, the dialog stays open for correction.
            If Not Double.TryParse(TXT_DELTA.Text, Del) OrElse Not Double.TryParse(TXT_FINAL_EL.Text, FinRef) Then
                MsgBox("Please enter valid numeric values", vbOKOnly, MyProgName & ":  Warning")
                Exit Sub
            End If
            With Project3D
                Call Project3D_Utilities.Surface3Dtool.RegenFromAnchorLevelsInWallPerimeter(.WallPerimeters(wp), wp, .Anchors3D, .Surfaces3D(s), Del, FinRef, Project3D, Me.CHK_ResetAct.Checked)
            End With
            GetVals = True
        End If
        ' Hiding ends ShowDialog while keeping GetVals readable.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_SUR3D_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SUR3D.SelectedIndexChanged
        Dim sur3D As Integer = Me.CBX_SUR3D.SelectedIndex
        If sur3D < 0 Then Exit Sub
        Dim LastInd As Integer = Project3D.Surfaces3D(sur3D).Zuser.GetUpperBound(0)
        If LastInd < 0 Then Exit Sub
        Dim LastH As Double = Project3D.Surfaces3D(sur3D).Zuser(LastInd)
        TXT_FINAL_EL.Text = LastH
    End Sub

End Class
End Namespace
