Namespace DEEPEX2014
Public Class FRM_WallElement3D
    ''' <summary>
    ''' Stays False when the dialog is closed by Cancel or by the window's close box.
    ''' </summary>
    Public GetVals As Boolean = False
    Friend Sub New(ByRef o As WallElement3D, ByRef wseg As WallSegment)
        InitializeComponent()

        ' These lists must be filled before UpdateFRM sets SelectedIndex on them.
        UpdateWallElementList(CBX_WALLEMENT_BOT, wseg)
        UpdateWallElementList(CBX_WALLEMENT_TOP, wseg)
        UpdateWallSecs
        UpdateFRM(o, wseg)
        ' The dialog runs inside the constructor, and values are written back only after OK sets
        ' GetVals.
        Me.ShowDialog()
        If GetVals = True Then
            GetFRM(o, wseg)
        End If
    End Sub
    Private Sub UpdateFRM(ByRef o As WallElement3D, ByRef w As WallSegment)
        TXT_Name.Text = o.Name

        ' Setting these indexes raises SelectedIndexChanged, which decides which linked combo
        ' boxes are visible.
        CBX_CONNECT_TYPE_BOT.SelectedIndex = o.BOT_CONNECTION_TYPE
        CBX_CONNECT_TYPE_TOP.SelectedIndex = o.TOP_CONNECTION_TYPE

        Select Case o.BOT_CONNECTION_TYPE
            Case 0
                'Not connected (whether main or element) - free element, no scale ability required
                CBX_WALLEMENT_BOT.SelectedIndex = 0

            Case 1
                'Connected to main wall segment
                CBX_WALLEMENT_BOT.SelectedIndex = 0 'is connected either to main or element

            Case 2
                'Connected to a wallelement
                Dim g As Integer = WallElement3D.ReturnIndexFromTag(w.SEGS, o.BOT_CONNECTED_ITEM_TAG)
                ' Item 0 of the element list is "Not selected", so the element at SEGS index g
                ' sits at item g + 1.
                CBX_WALLEMENT_BOT.SelectedIndex = g + 1
        End Select


        Select Case o.TOP_CONNECTION_TYPE
            Case 0
                'Not connected (whether main or element) - free element, no scale ability required
                CBX_WALLEMENT_TOP.SelectedIndex = 0

            Case 1
                'Connected to main wall segment
                CBX_WALLEMENT_TOP.SelectedIndex = 0 'is connected either to main or element

            Case 2
                'Connected to a wallelement
                Dim g As Integer = WallElement3D.ReturnIndexFromTag(w.SEGS, o.TOP_CONNECTED_ITEM_TAG)
                CBX_WALLEMENT_TOP.SelectedIndex = g + 1
        End Select

        If o.UseMainWallSection = True Then
            CBX_WALL.SelectedIndex = 0
        Else
            Dim g As Integer = Wall.ReturnIndexFromTag(Project3D.WallSections, o.WallSectionTag)
            CBX_WALL.SelectedIndex = g + 1
        End If

        CHK_IsActive.Checked = o.StageManager.IsActive(Project3D.StageNumber)


        TXT_BOT.Text = o.Bottom
        TXT_TOP.Text = o.Top
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text


        CBX_CON_BOT.SelectedIndex = o.ConnectionBotFixityType
        CBX_CON_TOP.SelectedIndex = o.ConnectionTopFixityType

    End Sub
    Private Sub GetFRM(ByRef o As WallElement3D, ByRef w As WallSegment)
        o.Name = TXT_Name.Text
        o.BOT_CONNECTION_TYPE = CBX_CONNECT_TYPE_BOT.SelectedIndex
        o.TOP_CONNECTION_TYPE = CBX_CONNECT_TYPE_TOP.SelectedIndex

        'Active State
        Dim statchk As Boolean = o.StageManager.IsActive(Project3D.StageNumber)
        ' The stage is written only when the checkbox differs from the stored state.
        If statchk <> CHK_IsActive.Checked Then
            o.StageManager.SetActiveOnStage(Project3D.StageNumber, CHK_IsActive.Checked)
        End If

        Select Case CBX_CONNECT_TYPE_BOT.SelectedIndex
            Case 0
                o.BOT_CONNECTED_ITEM_TAG = ""
            Case 1
                'Connected to main wall segment
                o.BOT_CONNECTED_ITEM_TAG = w.Tag 'is connected either to main or element

            Case 2
                'Connected to a wallelement
                If CBX_WALLEMENT_BOT.SelectedIndex = 0 Then
                    o.BOT_CONNECTED_ITEM_TAG = w.Tag
                Else

                    ' Item k of the list maps to SEGS(k - 1); item 0 falls back to the main
                    ' segment's tag.
                    o.BOT_CONNECTED_ITEM_TAG = w.SEGS(CBX_WALLEMENT_BOT.SelectedIndex - 1).Tag
                End If

        End Select


        Select Case CBX_CONNECT_TYPE_TOP.SelectedIndex
            Case 0
                o.TOP_CONNECTED_ITEM_TAG = ""
            Case 1
                'Connected to main wall segment
                o.TOP_CONNECTED_ITEM_TAG = w.Tag 'is connected either to main or element

            Case 2
                'Connected to a wallelement
                If CBX_WALLEMENT_TOP.SelectedIndex = 0 Then
                    o.TOP_CONNECTED_ITEM_TAG = w.Tag
                Else
                    o.TOP_CONNECTED_ITEM_TAG = w.SEGS(CBX_WALLEMENT_TOP.SelectedIndex - 1).Tag
                End If

        End Select


        Select Case CBX_WALL.SelectedIndex
            Case 0
                'Use main wall
                o.UseMainWallSection = True
                o.WallSectionTag = ""
            Case Else
                o.UseMainWallSection = False
                ' Item 0 is the main wall option, so item i maps to WallSections(i - 1).
                o.WallSectionTag = Project3D.WallSections(CBX_WALL.SelectedIndex - 1).Tag
        End Select

        ' Both elevations are checked as numbers in BTNOk_Click before GetFRM runs, so CDbl
        ' does not throw after the fields above have been written.
        o.Bottom = CDbl(TXT_BOT.Text)
        o.Top = CDbl(TXT_TOP.Text)
        o.ConnectionBotFixityType = CBX_CON_BOT.SelectedIndex
        o.ConnectionTopFixityType = CBX_CON_TOP.SelectedIndex
    End Sub
    Private Sub UpdateWallElementList(ByRef C As ComboBox, ByRef wseg As WallSegment)
        ' Clearing the list drops the designer's "Not defined" entry.
        C.Items.Clear()
        C.Items.Add("Not selected")

        Dim ctr As Integer = 0
        For Each ww As WallElement3D In wseg.SEGS
            ctr += 1
            ' Unnamed elements are renamed here as a side effect, by their 1-based position, so
            ' the third element becomes "WEL3".
            If ww.Name = "" Then ww.Name = "WEL" & ctr
            C.Items.Add(ww.Name)
        Next
    End Sub
    Private Sub UpdateWallSecs()
        ' Items are appended without clearing, so this must run only once per form.
        CBX_WALL.Items.Add("Use main wall segment")

        For Each w As Wall In Project3D.WallSections
            CBX_WALL.Items.Add(w.Name)
        Next
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        If Not IsNumeric(TXT_BOT.Text) OrElse Not IsNumeric(TXT_TOP.Text) Then
            MessageBox.Show("Bottom and top elevations must be numbers.")
            Return
        End If
        GetVals = True
        ' Hide ends ShowDialog but keeps the controls readable for GetFRM.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_CONNECT_TYPE_TOP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CONNECT_TYPE_TOP.SelectedIndexChanged
        Select Case CBX_CONNECT_TYPE_TOP.SelectedIndex

            Case 0
                'Not connected (whether main or element) - free element, no scale ability required
                CBX_WALLEMENT_TOP.Visible = False
                CBX_CON_TOP.Visible = False


            Case 1
                'Connected to main wall segment
                CBX_WALLEMENT_TOP.Visible = False
                CBX_CON_TOP.Visible = True

            Case 2
                'Connected to a wallelement
                CBX_WALLEMENT_TOP.Visible = True
                CBX_CON_TOP.Visible = True


        End Select
    End Sub

    Private Sub CBX_CONNECT_TYPE_BOT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CONNECT_TYPE_BOT.SelectedIndexChanged
        Select Case CBX_CONNECT_TYPE_BOT.SelectedIndex

            Case 0
                'Not connected (whether main or element) - free element, no scale ability required
                CBX_WALLEMENT_BOT.Visible = False

                CBX_CON_BOT.Visible = False

            Case 1
                'Connected to main wall segment
                CBX_WALLEMENT_BOT.Visible = False

                CBX_CON_BOT.Visible = True

            Case 2
                'Connected to a wallelement
                CBX_WALLEMENT_BOT.Visible = True

                CBX_CON_BOT.Visible = True


        End Select
    End Sub
End Class
End Namespace
