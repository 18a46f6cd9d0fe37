' Modal dialog that edits one BasementWall of a Project3D_Deep. The constructor fills the slab and
' wall-perimeter lists from the project, copies the wall's values into the controls, shows the
' dialog, and writes the controls back into the same object only when OK has set GetVals. Choosing
' a wall perimeter refills the segment list and LTAGS together, so a segment's combo index and its
' tag share a position. Node mode and general connection type together decide whether the
' wall-segment group is visible.
Imports MOD_3D_Project
Imports MOD_BasementWall
Imports MOD_Slabs3D
Imports MOD_WallPerimeters
Namespace DEEPEX2014
Public Class FRM_BasementWall


    ''' <summary>
    ''' Source of the slab and perimeter lists; the Update calls read it, so the constructor assigns
    ''' it before any of them.
    ''' </summary>
    Private P3 As Project3D_Deep
    Friend Sub New(ByRef o As BasementWall, ByRef P As Project3D_Deep)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.P3 = P
        UpdateSlabList(CBX_TopSlab)
        UpdateSlabList(CBX_BottomSlab)
        UpdateWPbox()
        UpdateFRM(o)

        ' ShowDialog blocks until OK or Cancel hides the form, and the wall is written only
        ' afterwards, so Cancel leaves it untouched.
        Me.ShowDialog()
        If Me.GetVals = True Then
            GetFRM(o)
        End If
    End Sub
    ''' <summary>
    ''' Stays False unless OK passes its number check; the constructor reads it once ShowDialog
    ''' returns.
    ''' </summary>
    Public GetVals As Boolean
    Private Sub UpdateFRM(ByRef o As BasementWall)
        Me.TXT_Name.Text = o.NAME
        Me.CBX_NodeMode.SelectedIndex = o.NodeDefinitionMode
        Me.TXT_X1.Text = o.N1.X
        Me.TXT_Y1.Text = o.N1.Y
        Me.TXT_X2.Text = o.N2.X
        Me.TXT_Y2.Text = o.N2.Y
        Me.TXT_Z.Text = o.ZTOP
        Me.TXT_Zbase.Text = o.ZBASE
        Me.TXT_THICK.Text = o.THICK

        Me.LAB_L1.Text = P3.GeneralInfo.UnitL
        Me.LAB_L2.Text = Me.LAB_L1.Text
        Me.LAB_L3.Text = Me.LAB_L1.Text
        Me.LAB_l4.Text = Me.LAB_L1.Text
        Me.LAB_L5.Text = Me.LAB_L1.Text
        Me.LAB_L6.Text = Me.LAB_L1.Text
        Me.LAB_l7.Text = Me.LAB_L1.Text

        ' A negative stage is shown as text that CInt cannot read, so GetFRM turns it back into -1
        ' on save.
        If o.StageActivate < 0 Then
            Me.TXT_StageAct.Text = "Not defined"
        Else
            Me.TXT_StageAct.Text = o.StageActivate
        End If
        If o.StageRemove < 0 Then
            Me.TXT_RemoveStage.Text = "Not defined"
        Else
            Me.TXT_RemoveStage.Text = o.StageRemove
        End If



        Dim idWP As Integer = o.ConnectedWallPerimeterIndex(P3)
        ' Item 0 is "Not selected", so perimeter index 2 selects item 3. Setting this fires
        ' CBX_WallPerimeter_SelectedIndexChanged, which fills the segment box and LTAGS before the
        ' tag lookup below.
        Me.CBX_WallPerimeter.SelectedIndex = idWP + 1
        Try

            If idWP >= 0 Then
                ' LTAGS starts with an empty entry standing for "Not selected", so a tag found at
                ' position k selects combo item k; a tag not found selects item 0.
                Dim idTAG As Integer = LTAGS.IndexOf(o.WallSegmentTag)
                If idTAG >= 0 Then
                    Me.CBX_WallSegment.SelectedIndex = idTAG
                Else
                    Me.CBX_WallSegment.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
        End Try

        Me.CBX_GeneralTyoe.SelectedIndex = o.ConnectionTypeGeneral
        ' Only connection item type 35 is looked up among the project slabs by tag, with the
        ' result shifted by one; any other type selects item 0.
        Select Case o.ConnectionTop.ConnectionItemType
            Case = 35
                Dim id As Integer = Slab3D.ReturnIndexFromTag(P3.Slabs3D, o.ConnectionTop.ConnectionItemTag)
                Me.CBX_TopSlab.SelectedIndex = id + 1
            Case Else
                Me.CBX_TopSlab.SelectedIndex = 0
        End Select

        Select Case o.ConnectionBot.ConnectionItemType
            Case = 35
                Dim id As Integer = Slab3D.ReturnIndexFromTag(P3.Slabs3D, o.ConnectionBot.ConnectionItemTag)
                Me.CBX_BottomSlab.SelectedIndex = id + 1
            Case Else
                Me.CBX_BottomSlab.SelectedIndex = 0
        End Select
    End Sub

    Private Sub UpdateSlabList(ByRef c As ComboBox)

        For Each s In P3.Slabs3D
            c.Items.Add(s.Name)
        Next
    End Sub
    Private Sub UpdateWPbox()
        CBX_WallPerimeter.Items.Add("Not selected")
        For Each wp In P3.WallPerimeters
            CBX_WallPerimeter.Items.Add(wp.Name)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the segment items with "Not selected" first and appends each segment's tag to LTAGS
    ''' in the same order, the empty tag standing for item 0.
    ''' </summary>
    Private Sub UpdateWSEGbox(ByRef c As ComboBox, ByRef wp As WallPerimeter)
        c.Items.Clear()
        c.Items.Add("Not selected")
        LTAGS.Add("")
        For Each seg In wp.SEGS
            c.Items.Add(seg.Name)
            LTAGS.Add(seg.Tag)
        Next
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' A number box that CDbl cannot read keeps the dialog open, so the other edits are not lost.
        Try
            Dim d As Double
            For Each t As TextBox In {TXT_X1, TXT_Y1, TXT_X2, TXT_Y2, TXT_THICK, TXT_Z, TXT_Zbase}
                d = CDbl(t.Text)
            Next
        Catch ex As Exception
            MsgBox("Invalid numeric value.")
            Return
        End Try
        ' Set before Hide so the constructor sees it when ShowDialog returns.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Dim LTAGS As New List(Of String)
    Private Sub CBX_WallPerimeter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallPerimeter.SelectedIndexChanged
        ' Minus one undoes the "Not selected" offset; that item, or no selection at all, gives a
        ' negative value, which hides the segment box and empties LTAGS.
        Dim idxW As Integer = Me.CBX_WallPerimeter.SelectedIndex - 1
        If idxW < 0 Then


            Me.CBX_WallSegment.Items.Clear()
            Me.CBX_WallSegment.Visible = False
            LTAGS.Clear()


            Return
        Else
            Me.CBX_WallSegment.Visible = True
            UpdateWSEGbox(Me.CBX_WallSegment, P3.WallPerimeters(idxW))
        End If
    End Sub
    Private Sub GetFRM(ByRef o As BasementWall)
        o.NAME = Me.TXT_Name.Text

        o.NodeDefinitionMode = Me.CBX_NodeMode.SelectedIndex

        ' BTNOk_Click has already checked that CDbl reads every one of these boxes.
        o.N1.X = CDbl(Me.TXT_X1.Text)
        o.N1.Y = CDbl(Me.TXT_Y1.Text)
        o.N2.X = CDbl(Me.TXT_X2.Text)
        o.N2.Y = CDbl(Me.TXT_Y2.Text)
        ' The tag is cleared first and set again only in node mode 1 with both a perimeter and a
        ' segment chosen; otherwise the wall keeps the typed coordinates and no segment link.
        o.WallSegmentTag = ""
        o.THICK = CDbl(TXT_THICK.Text)
        o.ZTOP = CDbl(TXT_Z.Text)
        o.ZBASE = CDbl(TXT_Zbase.Text)
        Select Case Me.CBX_NodeMode.SelectedIndex
            Case = 1
                Dim idxW As Integer = Me.CBX_WallPerimeter.SelectedIndex - 1
                If idxW >= 0 Then
                    ' Segment item 0 is "Not selected", so item 1 maps to SEGS(0).
                    Dim idxSeg As Integer = Me.CBX_WallSegment.SelectedIndex - 1
                    If idxSeg >= 0 Then
                        o.WallSegmentTag = P3.WallPerimeters(idxW).SEGS(idxSeg).Tag
                        ' Called only after the segment tag and the typed coordinates are stored.
                        o.SetDrawingNodes(P3)
                    End If
                End If
        End Select
        Try
            ' Text such as "Not defined" fails CInt and is saved as -1.
            o.StageActivate = CInt(TXT_StageAct.Text)
        Catch ex As Exception
            o.StageActivate = -1
        End Try
        Try
            o.StageRemove = CInt(TXT_RemoveStage.Text)
        Catch ex As Exception
            o.StageRemove = -1
        End Try

        o.ConnectionTypeGeneral = Me.CBX_GeneralTyoe.SelectedIndex
    End Sub

    Private Sub CBX_NodeMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_NodeMode.SelectedIndexChanged
        ' Mode 0 lets the user type coordinates; mode 1 disables them and shows the wall-segment
        ' group instead.
        Select Case CBX_NodeMode.SelectedIndex
            Case = 0
                Me.GRB_UserCoord.Enabled = True
                Me.GRB_WallSeg.Visible = False

            Case = 1
                Me.GRB_UserCoord.Enabled = False
                Me.GRB_WallSeg.Visible = True
        End Select

    End Sub

    Private Sub CBX_GeneralTyoe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_GeneralTyoe.SelectedIndexChanged

        ' Type 1 always hides the wall-segment group; type 0 shows it only in node mode 1. The
        ' node-mode handler also sets this visibility, so whichever handler runs last decides it.
        Select Case CBX_GeneralTyoe.SelectedIndex
            Case = 0 'attached to a wall seg
                Me.GRB_WallSeg.Visible = (CBX_NodeMode.SelectedIndex = 1)

            Case = 1
                Me.GRB_WallSeg.Visible = False
        End Select
    End Sub


End Class
End Namespace
