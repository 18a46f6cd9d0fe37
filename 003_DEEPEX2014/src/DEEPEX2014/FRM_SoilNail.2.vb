' Copies the soil-nail dialog's controls into a SoilNail and keeps dependent controls enabled in
' step with their check boxes and radio buttons. GetSupport reads flags, combo indices, lengths
' and head coordinates, derives two points along the nail, then writes the corrosion settings into
' a range of stages chosen by radio buttons. The edit buttons construct the tieback or
' bearing-plate form, then rebuild their combo box from the project's lists and clamp the
' selection. The load and visibility handlers set and clear the shared VoiceOffForForm flag.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SlopeStabl

Namespace DEEPEX2014
Partial Public Class FRM_SoilNail
    Inherits System.Windows.Forms.Form

    Private Sub GetSupport(ByRef MySPT As SoilNail, ByVal MyN As Integer, ByRef P3 As Project3D_Deep)
        MySPT.IsActive(MyN) = CHK_Active.Checked
        If CHK_External.Checked = True Then
            ' ExamineInternal is always the inverse of the external check box.
            MySPT.ExamineInternal = False
        Else
            MySPT.ExamineInternal = True
        End If
        MySPT.TiebackIndex = CBX_Index.SelectedIndex
        MySPT.PlateIndex = CBX_Plate.SelectedIndex
        MySPT.UsePercentageLoss = CHK_UsePercentageLoss.Checked
        Dim ii, J1, J2 As Integer
        ' Text is converted implicitly, so a non-numeric entry raises an exception here before
        ' anything after it is assigned.
        Dim MyLfree As Double = TXT_Lfree.Text
        Dim MyLfix As Double = TXT_Lfix.Text
        Dim MyAngle As Double = TXT_Angle.Text
        Dim MySpacing As Double = TXT_S.Text
        MySPT.Lfree = MyLfree
        MySPT.Lfix = MyLfix
        MySPT.Angle = MyAngle
        MySPT.S = MySpacing
        MySPT.X = TXT_X.Text
        MySPT.Z = TXT_Z.Text
        ' Points step back from the head (X, Z) along the angle in degrees: X1, Z1 end the free
        ' length and X2, Z2 end the fixed length. For X=10, Z=5, Angle=0, Lfree=3, Lfix=4 this
        ' gives X1=7, Z1=5, X2=3, Z2=5.
        MySPT.X1 = MySPT.X - MySPT.Lfree * Math.Cos(MySPT.Angle * Math.PI / 180)
        MySPT.Z1 = MySPT.Z - MySPT.Lfree * Math.Sin(MySPT.Angle * Math.PI / 180)
        MySPT.X2 = MySPT.X - (MySPT.Lfree + MySPT.Lfix) * Math.Cos(MySPT.Angle * Math.PI / 180)
        MySPT.Z2 = MySPT.Z - (MySPT.Lfree + MySPT.Lfix) * Math.Sin(MySPT.Angle * Math.PI / 180)
        MySPT.IncludeShear = CHK_IncludeShear.Checked
        MySPT.IsPermanent = CHK_Permanent.Checked
        ' If no radio button is checked, J1 and J2 stay 0, so only stage 0 is written.
        If RB_PrestThisStage.Checked = True Then
            J1 = MyN
            J2 = MyN
        End If
        If RB_PrestFromTo.Checked = True Then
            J1 = Int(TXT_Pr1.Text)
            J2 = Int(TXT_Pr2.Text)
        End If
        If RB_PrestALL.Checked = True Then
            J1 = 0
            J2 = P3.DesignSections(nSectionCur).GetNumberOfStages
        End If
        ' Only the upper bound is clamped. With From 2 To 9 and 5 stages the loop covers stages 2
        ' to 5. With All it covers 0 to the stage count inclusive.
        J2 = Math.Min(J2, P3.DesignSections(nSectionCur).GetNumberOfStages)
        For ii = J1 To J2
            MySPT.UseCapacityLoss(ii) = CHK_UseCapLoss.Checked
            MySPT.CapLoss(ii) = CDbl(TXT_capLoss.Text)
            MySPT.Tcorroded(ii) = CDbl(TXT_tLoss.Text)
        Next
        MySPT.AnglePlate = CDbl(TXT_AngleB.Text)

        MySPT.ConnectToFacing = False
        If CBX_Facings.SelectedIndex > 0 Then
            MySPT.ConnectToFacing = True
        End If
        ' Combo item 0 means no facing, so the facing index is one less than the selection.
        ' Selection 3 gives facing 2, and selection 0 gives -1 with ConnectToFacing False.
        MySPT.FacingIndex = CBX_Facings.SelectedIndex - 1
    End Sub

    Private Sub CHK_UsePercentageLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UsePercentageLoss.CheckedChanged
        TXT_capLoss.Enabled = CHK_UsePercentageLoss.Checked
    End Sub

    Private Sub CHK_UseCapLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCapLoss.CheckedChanged
        GroupBox3.Enabled = CHK_UseCapLoss.Checked
    End Sub

    Private Sub BTN_CalcPercentageLoss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CalcPercentageLoss.Click
        Try
            Dim TiebackIndex As Integer = CBX_Index.SelectedIndex
            Dim tcorr As Double = TXT_tLoss.Text
            Dim capLoss As Double = TXT_capLoss.Text
            ' The computed loss replaces the typed value, then is clamped to 0–100 and rounded.
            ' For example, 104.567 becomes 100 and 12.3456 becomes 12.35. Any exception, such as
            ' non-numeric text, leaves the box unchanged.
            capLoss = Project3D.DesignSections(nSectionCur).SoilNails(MySPindexNew).CalculatePercentageLoss(Project3D.Tiebacks(TiebackIndex), tcorr)
            capLoss = Math.Max(0.0, capLoss)
            capLoss = Math.Min(100.0, capLoss)
            capLoss = Math.Round(capLoss, 2)
            TXT_capLoss.Text = capLoss
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RBTN_EditSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_EditSection.Click
        Dim k, i1, J As Integer
        i1 = CBX_Index.SelectedIndex
        ' After FRM_Tiebacks is constructed, the combo is rebuilt from Project3D.Tiebacks. The
        ' selection is clamped to the new upper bound so a shortened list cannot leave it out of
        ' range.
        i1 = Math.Min(i1, Project3D.Tiebacks.GetUpperBound(0))
        Dim fXG As New FRM_Tiebacks(MyStage1, nSectionCur, i1)
        CBX_Index.Items.Clear()
        k = Project3D.Tiebacks.GetUpperBound(0)
        For J = 0 To k
            CBX_Index.Items.Add(Project3D.Tiebacks(J).Name)
        Next J
        CBX_Index.SelectedIndex = Math.Min(i1, k)
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub BTN_EditPlateSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EditPlateSection.Click
        Dim k, i1, J As Integer
        i1 = CBX_Plate.SelectedIndex
        ' This mirrors the tieback handler, but sizes the list with BearingPlates.Count.
        i1 = Math.Min(i1, Project3D.BearingPlates.Count - 1)
        Dim fXG As New FRM_BearingPlates(MyStage1, nSectionCur, i1, False)
        CBX_Plate.Items.Clear()
        k = Project3D.BearingPlates.Count - 1
        For J = 0 To k
            CBX_Plate.Items.Add(Project3D.BearingPlates(J).Name)
        Next J
        CBX_Plate.SelectedIndex = Math.Min(i1, k)
    End Sub

    Private Sub RB_PrestFromTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_PrestFromTo.CheckedChanged
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True ' no voice need for a Form
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If (Me.Visible = False) Then
            ' The flag is cleared only when the form is hidden.
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
