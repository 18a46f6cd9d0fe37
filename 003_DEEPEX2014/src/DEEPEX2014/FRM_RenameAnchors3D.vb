' Lets the user pick a wall perimeter and a base designation in a modal dialog, then renames the
' given 3D anchors attached to that perimeter's items, but only when OK has set getVals.
Imports System.Xml
Imports System.Windows.Forms

Namespace DEEPEX2014
Friend Class FRM_RenameAnchors3D
    Public getVals As Boolean
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Returns without showing the dialog when no wall perimeter exists.
    ''' </summary>
    Public Sub New(ByRef A3 As List(Of Anchor3D), iWP1 As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale(Me)
        If Project3D.WallPerimeters.Count = 0 Then
            MsgBox("You need to define a wall perimeter first", MsgBoxStyle.OkOnly, MyProgName + ":  Warning")
            Exit Sub
        End If
        For i = 0 To Project3D.WallPerimeters.Count - 1
            CBX_WP.Items.Add(Project3D.WallPerimeters(i).Name)
        Next
        ' A negative iWP1 selects the first perimeter, so -1 gives index 0.
        CBX_WP.SelectedIndex = Math.Max(iWP1, 0)
        Me.ShowDialog()

        If getVals Then
            Dim j = CBX_WP.SelectedIndex
            Dim Wi_Des$ = ""
            ' If checked, Wi_Des stays empty and the designation panel is hidden.
            If CHK_UseWallItemName.Checked Then

            Else
                Wi_Des = TXT_BASEDES.Text
            End If
            Project3D_Utilities.GroundAnchor.RenameAnchorsAttachedToWallPerimeterItems(A3, Project3D.WallPerimeters(j), Wi_Des, Project3D)
        End If

    End Sub


    Private Sub CHK_UseWallItemName_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseWallItemName.CheckedChanged
        PAN_DEVCHAR.Visible = Not CHK_UseWallItemName.Checked
    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getVals = True
        ' Hiding makes ShowDialog return to the constructor, which then reads getVals.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
