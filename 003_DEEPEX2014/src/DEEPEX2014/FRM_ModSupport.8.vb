' These partial-form event handlers show or hide groups of support inputs as the user changes the
' support type and related options. Choosing a support type resets every type flag, raises only
' those for the chosen index, and then passes each flag to the matching per-type helper and panel.
' The Validating handler rejects some types when a support spans two walls, and Validated clears
' the error it leaves. Loading the form sets VoiceOffForForm, and hiding the form clears it.
Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    Private Sub CBX_SupportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SupportType.SelectedIndexChanged
        ' Every flag starts False, so each helper below gets False for any type not chosen and
        ' hides inputs left over from the previous choice.
        Dim bTie, bStrut, bRaker, bSlab, bFixed, bSpring, bPile, bWale, bAnchor, bGrid, bExcavation, bShowWidth As Boolean
        Dim ShowMSE As Boolean = False
        bGrid = False
        bExcavation = False
        bTie = False
        bStrut = False
        bRaker = False
        bSlab = False
        bFixed = False
        bSpring = False
        bPile = False
        bWale = False
        bAnchor = False
        bShowWidth = False
        ' For example, index 1 shows the section type box, the secondary P-Y group and the
        ' accidental load group; the base slab option also appears, but only when the current
        ' design section uses springs.
        Select Case CBX_SupportType.SelectedIndex
            Case 0
                bTie = True
            Case 1
                bStrut = True
                bExcavation = True
                bAnchor = True
                If Project3D.DesignSections(nDesignSection).UseSprings Then bGrid = True
            Case 2
                bRaker = True
                bExcavation = True
                bAnchor = True
                If Project3D.DesignSections(nDesignSection).UseSprings Then bGrid = True
            Case 3
                bSlab = True
                If Project3D.DesignSections(nDesignSection).UseSprings Then bGrid = True
            Case 4
                bFixed = True
            Case 5
                bSpring = True
            Case 6
                bWale = True
            Case 7
                bPile = True
            ' Indices 8 to 10 pass the index on to the grid helper and show the width panel and
            ' the MSE face group, while every RB helper below gets False.
            Case 8, 9, 10
                RB_GRIDS_CheckedChanged(True, CBX_SupportType.SelectedIndex)
                bShowWidth = True
                ShowMSE = True

        End Select
        PAN_Width.Visible = bShowWidth
        RB_Tieback_CheckedChanged(bTie)
        RB_Strut_CheckedChanged(bStrut)
        RB_Raker_CheckedChanged(bRaker)
        RB_Slab_CheckedChanged(bSlab)
        RB_Fixed_CheckedChanged(bFixed)
        RB_Spring_CheckedChanged(bSpring)
        RB_WaleSupport_CheckedChanged(bWale)

        CBX_SectionType.Visible = bExcavation
        GRB_SecondaryPY.Visible = bStrut
        GRB_Paccidental.Visible = bAnchor
        CHK_TreatAsBaseSlab.Visible = bGrid
        RB_Pile_CheckedChanged(bPile)
        GRB_MSE_FaceConnection.Visible = ShowMSE
    End Sub

    ''' <summary>
    ''' WinForms raises Validated only when Validating was not cancelled, so this clears the error
    ''' text that a rejected earlier choice set.
    ''' </summary>
    Private Sub CBX_Support_Type_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_SupportType.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Click and CheckedChanged both set the same visibility, so the panel tracks the box either
    ''' way it changes.
    ''' </summary>
    Private Sub CHK_AdjustStiffness_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AdjustStiffness.Click
        PAN_StiffnessFactor.Visible = CHK_AdjustStiffness.Checked
    End Sub

    Private Sub CBX_Support_Type_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_SupportType.Validating
        ' A support whose start and end wall indexes are equal and not negative sits on a single
        ' wall, so any type is allowed.
        If MySP.WallIndex >= 0 And MySP.WallIndexEnd >= 0 Then
            If MySP.WallIndex = MySP.WallIndexEnd Then Exit Sub
        End If
        Dim vErr As String = ""
        Try
            ' No restriction applies unless the current section uses a right wall.
            If Not Project3D.DesignSections(nSectionCur).UseRightWall Then Exit Sub
            Dim nSel As Integer = sender.SelectedIndex
            ' Indices 2, 4, 5 and 6 are raker, fixed, spring and wale in the selection handler
            ' above. The throw jumps to Catch, which cancels validation to keep focus on the box
            ' and attaches the message to the error provider. Any other exception here also
            ' cancels, with an empty message.
            If nSel = 2 Or nSel = 4 Or nSel = 5 Or nSel = 6 Then
                vErr = "Support type cannot be changed to : " & CBX_SupportType.Items(nSel) & " because support connects two walls"
                MsgBox(vErr, , MyProgName + ":  Warning")
                Throw New System.Exception(vErr)
            End If
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, vErr)
        End Try
    End Sub

    Private Sub CHK_HydraulicStrut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub CHK_AdjustStiffness_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_AdjustStiffness.CheckedChanged
        PAN_StiffnessFactor.Visible = CHK_AdjustStiffness.Checked
    End Sub

    Private Sub CHK_ShareLoad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ShareLoad.CheckedChanged
        Panel_SharedSup.Visible = CHK_ShareLoad.Checked
    End Sub
    Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub

    Private Sub CBX_BaseReaction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_BaseReaction.SelectedIndexChanged
        ' Only index 2 shows the FSUB panel.
        If Me.CBX_BaseReaction.SelectedIndex = 2 Then
            PAN_FSUB.Visible = True
        Else
            Me.PAN_FSUB.Visible = False
        End If
    End Sub

    Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

    Private Sub CBX_PileTypeMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_PileTypeMethod.SelectedIndexChanged
        Dim bDriven As Boolean = False
        Dim bBored As Boolean = False
        ' Only index 1 shows the driven pile panel.
        If Me.CBX_PileTypeMethod.SelectedIndex = 1 Then
            bDriven = True
        End If
        If Me.CBX_PileTypeMethod.SelectedIndex = 0 Or Me.CBX_PileTypeMethod.SelectedIndex = 2 Then
            bBored = True
        End If
        PAN_DrivenTypes.Visible = bDriven
    End Sub

    Private Sub CHK_SecondaryPY_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_SecondaryPY.CheckedChanged
        PAN_MIN_ECC.Visible = CHK_SecondaryPY.Checked
    End Sub

    Private Sub CBX_MSE_ConnectStrengthType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MSE_ConnectStrengthType.SelectedIndexChanged
        Dim ShowMSE_Percent As Boolean
        Dim ShowMSE_User As Boolean

        ' Index 0, or any index outside 0 to 2, leaves both flags False and hides both panels.
        Select Case Me.CBX_MSE_ConnectStrengthType.SelectedIndex
            Case 0
            Case 1
                ShowMSE_Percent = True
            Case 2
                ShowMSE_User = True
        End Select
        Me.PAN_MSE_ConnectPercent.Visible = ShowMSE_Percent
        Me.PAN_MSE_ConnectUser.Visible = ShowMSE_User

    End Sub
    ''' <summary>
    ''' Entries come from the list passed in, not from the MySP that the validating handler reads.
    ''' Item 0 is "Not connected", so support i lands at combo index i + 1. For example, Z = 12.3456
    ''' and X = 3.5 at i = 0 give "0: EL 12.346, x= 3.5".
    ''' </summary>
    Private Sub UpdateSharedSupList(ByRef MySP As List(Of MOD_Supports.Support), ByRef C As System.Windows.Forms.ComboBox)
        C.Items.Clear()

        C.Items.Add("Not connected")

        For i As Integer = 0 To MySP.Count - 1
            C.Items.Add(i & ": EL " & Math.Round(MySP(i).Z, 3) & ", x= " & Math.Round(MySP(i).X, 3))
        Next
    End Sub
    ''' <summary>
    ''' The check box itself shows only for strut, raker or slab types when the section uses
    ''' springs.
    ''' </summary>
    Private Sub CHK_TreatAsBaseSlab_Click(sender As Object, e As EventArgs) Handles CHK_TreatAsBaseSlab.Click
        GRB_BaseReaction.Visible = CHK_TreatAsBaseSlab.Checked
    End Sub
End Class
End Namespace
