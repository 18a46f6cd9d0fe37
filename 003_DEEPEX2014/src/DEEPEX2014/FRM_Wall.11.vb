' Draws a scaled section preview of the selected wall into PIC_DRAW and redraws it when the form
' is painted, invalidated, moved, resized, loaded, focused or entered. It also handles check boxes
' and the lagging panel, copying control values into the selected wall in MyW1 or into the shared
' lagging section arrays on P3. Most handlers find the wall through LST.SelectedIndex, while the
' pipe check boxes use nLST. UpdateLaggingLists fills the lagging combos, UpdateLaggingPanel loads
' one wall's settings into them, and the change and Validated handlers write edits back. The
' Validating handlers cancel on bad text, which keeps focus in the box so the matching Validated
' handler does not store it.
Imports System.ComponentModel
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits Form

    ''' <summary>
    ''' Builds a drawing window around the wall and fits it to the picture box with one uniform
    ''' scale. The window runs from -1.5·W to 2.5·W horizontally and ±1.25·S vertically. For
    ''' example, with W=1 and S=2 the window is 4 wide and 5 high. A 400×300 box then gives
    ''' XScale=100 and YScale=60, and 60 is used so the whole window fits.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As Wall, ByRef MyWi As WallInstance)
        Dim g0 As Graphics = PIC_DRAW.CreateGraphics
        Dim GS As GraphSetting
        Dim MyP As ProjectInformation
        Dim LabelFont As New Font("Verdana", 9)

        Try
            MyP.UnitSystem = P3.GeneralInfo.UnitSystem
            MyP.Left = -MyW.W * 1.5
            MyP.Right = MyW.W * 2.5
            MyP.Top = MyW.S * 1.25
            MyP.Bottom = -MyW.S * 1.25

            ' For wall type 1 the window is widened vertically if 1.25 times the sheet width
            ' (converted by ConvDX) exceeds the spacing-based extent.
            If MyW.WallType = 1 Then
                MyP.Top = Math.Max(MyP.Top, MyW.Sheet.b * 1.25 * P3.GeneralInfo.ConvDX)
                MyP.Bottom = Math.Min(MyP.Bottom, -MyW.Sheet.b * 1.25 * P3.GeneralInfo.ConvDX)
            End If
            ' Wall type 9 applies the same widening, using the equivalent sheet of the box sheet.
            If MyW.WallType = 9 Then
                MyP.Top = Math.Max(MyP.Top, MyW.MyBoxSheet.SheetEquivalent.b * 1.25 * P3.GeneralInfo.ConvDX)
                MyP.Bottom = Math.Min(MyP.Bottom, -MyW.MyBoxSheet.SheetEquivalent.b * 1.25 * P3.GeneralInfo.ConvDX)
            End If
            g0.Clear(PIC_DRAW.BackColor)

            Dim XScale, YScale, DX As Double
            XScale = PIC_DRAW.Width / (MyP.Right - MyP.Left)
            YScale = PIC_DRAW.Height / (MyP.Top - MyP.Bottom)

            ' Takes the smaller of the two scales so both axes share one scale and neither
            ' overflows the box.
            If (YScale < XScale) Then XScale = YScale
            MOD_Draw2DPlan.Plan_Scales(GS, 0, 0, XScale, PIC_DRAW.Width, PIC_DRAW.Height)
            ' DX is the drawing scale multiplied by the unit conversion factor, as passed on to
            ' the plan drawing routine.
            DX = XScale * P3.GeneralInfo.ConvDX

            ' MyWi is ByRef, so placing the instance at X=0, Y=-10·S changes the caller's instance
            ' (Winst), not a copy.
            MyWi.X = 0
            MyWi.Y = -10 * MyW.S

            ' The cut height passed to the plan drawing is half of W, or all of W for wall type 4.
            Dim CutHeight As Double = -MyW.W / 2
            If MyW.WallType = 4 Then CutHeight = -MyW.W
            MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_WallALL(
                    g0, MyWi, MyW, GS, XScale, DX, 0, 0,
                    PIC_DRAW.BackColor, MyP, 0, CutHeight, 0, 0,
                    False, 0, 0, LabelFont, False, Nothing, False,
                    P3)
        Catch ex As Exception

        Finally
            ' The graphics and font are disposed even when drawing throws. The exception itself is
            ' swallowed, so a failed draw can leave the box just cleared.
            g0.Dispose()
            LabelFont.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Redraws on invalidation of either the picture box or the form. With no list selection (index
    ''' -1) nothing is drawn.
    ''' </summary>
    Private Sub MyForm_Invalidate(sender As Object, e As EventArgs) Handles PIC_DRAW.Invalidated, Me.Invalidated
        Try
            Dim nx As Integer = LST.SelectedIndex
            If nx < 0 Then Exit Sub
            DrawWallSectionTemp(MyW1(nx), Winst)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same redraw as the invalidation handler. The paint arguments are never read, which lets
    ''' GetMyFocus call this with Nothing.
    ''' </summary>
    Private Sub MyForm_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            Dim nx As Integer = LST.SelectedIndex
            If nx < 0 Then Exit Sub
            DrawWallSectionTemp(MyW1(nx), Winst)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Also handles Load, so a selection made before the form shows is drawn at once.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As System.EventArgs) Handles Me.Move, Me.Resize, MyBase.Load
        Try
            Dim nx As Integer = LST.SelectedIndex
            If nx < 0 Then Exit Sub
            DrawWallSectionTemp(MyW1(nx), Winst)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Invalidates, then paints directly through InvokePaint, which reaches MyForm_Paint. Refresh
    ''' sits outside the Try, so an error it raises is not caught here.
    ''' </summary>
    Private Sub GetMyFocus(ByVal Sender As Object, ByVal e As EventArgs) Handles Me.GotFocus, Me.Shown
        Try
            Me.Invalidate()
            Me.InvokePaint(Me, Nothing)
        Catch ex As Exception

        End Try
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Entering the form only invalidates, and that in turn triggers MyForm_Invalidate.
    ''' </summary>
    Public Sub Me_Focused(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        Try
            Me.Invalidate()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Enables the soldier-pile group only for types 0, 2, 3 and 5 without reinforcement, or for
    ''' type 8, and then only while the box is checked. For example, type 2 with UseReinforcement
    ''' True stays disabled whatever the box shows, and every other type is disabled. With no
    ''' selection, MyW1(-1) throws and the group keeps its previous state.
    ''' </summary>
    Private Sub CHK_ManualEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ManualEdit.Click, CHK_ManualEdit.CheckedChanged
        Dim ManualPiles As Boolean = False
        Dim nx As Integer
        Try
            nx = LST.SelectedIndex
            Select Case MyW1(nx).WallType
                Case 0, 2, 3, 5
                    If MyW1(nx).UseReinforcement = False Then
                        ManualPiles = CHK_ManualEdit.Checked
                    End If
                Case 8
                    ManualPiles = CHK_ManualEdit.Checked
            End Select

            GRB_SoldierPiles.Enabled = ManualPiles

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MyType is True only when the wall's type class both uses a steel beam and is a steel pipe.
    ''' For any other wall the cover box is hidden and the fill flag is left alone.
    ''' </summary>
    Private Sub CHK_FillConc_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FillConc.Click, CHK_FillConc.CheckedChanged
        Dim MyType As Boolean
        If WallTypeClasses(MyW1(nLST).WallTypeClassIndex).UsesSteelBeam And WallTypeClasses(MyW1(nLST).WallTypeClassIndex).IsSteelPipe() Then MyType = True
        CHK_UseCover.Visible = MyType
        If MyType Then
            ' Pipe properties are recomputed only when the fill flag actually changes. If any of
            ' the three text boxes fails CDbl, the recalculation is skipped, but the flag and the
            ' visibility changes still apply.
            If Not MyW1(nLST).FillWConcrete = CHK_FillConc.Checked Then
                MyW1(nLST).FillWConcrete = CHK_FillConc.Checked
                Try
                    UpdateMyPipeProp(CDbl(TXT_Dsp.Text), CDbl(TXT_TwSP.Text), CHK_FillConc.Checked,
                                          CDbl(TXT_ConcIeffect.Text))
                Catch ex As Exception
                End Try
                GRB_PipeConcreteEffective.Visible = CHK_FillConc.Checked
                CHK_PipesIncludeConcreteCap.Visible = CHK_FillConc.Checked
            End If
        End If
        ' Runs for every wall type, so material controls are re-enabled even when no pipe setting
        ' changed.
        Enable_Materials(MyW1(nLST))
    End Sub

    ''' <summary>
    ''' Stores the check state in the selected wall. With no selection the indexing throws and the
    ''' click is ignored.
    ''' </summary>
    Private Sub CHK_CutFace_Clicked(sender As Object, e As EventArgs) Handles CHK_CutWallFace.Click
        Dim n As Integer = LST.SelectedIndex

        Try
            MyW1(n).CutWallFace = CHK_CutWallFace.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steel-pipe test and change check as the fill handler, but stores UseCover.
    ''' Pipe properties are recomputed with the current fill state.
    ''' </summary>
    Private Sub CHK_UseCover_Clicked(sender As Object, e As EventArgs) Handles CHK_UseCover.Click
        Dim MyType As Boolean
        If WallTypeClasses(MyW1(nLST).WallTypeClassIndex).UsesSteelBeam And WallTypeClasses(MyW1(nLST).WallTypeClassIndex).IsSteelPipe() Then MyType = True

        If MyType Then
            If Not MyW1(nLST).UseCover = CHK_UseCover.Checked Then
                MyW1(nLST).UseCover = CHK_UseCover.Checked
                Try
                    UpdateMyPipeProp(CDbl(TXT_Dsp.Text), CDbl(TXT_TwSP.Text), CHK_FillConc.Checked,
                                     CDbl(TXT_ConcIeffect.Text))
                Catch ex As Exception
                End Try
            End If
        End If
        Enable_Materials(MyW1(nLST))

    End Sub

    ''' <summary>
    ''' Replaces the section-property label captions with Eurocode-style symbols. When ShowEUdim is
    ''' False the captions are left as they are, not reset.
    ''' </summary>
    Private Sub UpdateEUdesignations(ByRef ShowEUdim As Boolean)
        If Not ShowEUdim Then Exit Sub
        D_D.Text = "h"
        D_bf.Text = "b"
        D_Cw.Text = "Iw"
        D_Ixx.Text = "Iy"
        D_Iyy.Text = "Iz"
        D_J.Text = "It"
        D_rx.Text = "iy"
        D_ry.Text = "iz"
        D_rt.Text = "it"
        D_Sxx.Text = "Wel.y"
        D_Syy.Text = "Wel.z"
        D_Zxx.Text = "Wpl.y"
        D_Zyy.Text = "Wpl.z"

    End Sub

#Region "Lagging and Anchoring-Systems"
    'LAGGING SYSTEM
    Public Sub UpdateLaggingLists()
        'update timber lagging and conc lagging lists
        Dim j As Integer
        ' Each step has its own Try, so a failure in one list does not stop the other. An empty
        ' array has upper bound -1, so its loop adds nothing. Combo positions equal array indices,
        ' which the selection handlers rely on.
        Try
            CBX_TimberLag.Items.Clear()
        Catch ex As Exception
        End Try
        Try
            For j = 0 To P3.TimberLaggingSections.GetUpperBound(0)
                CBX_TimberLag.Items.Add(P3.TimberLaggingSections(j).Name)
            Next
        Catch ex As Exception
        End Try
        Try
            CBX_ConcLag.Items.Clear()
        Catch ex As Exception
        End Try
        Try
            For j = 0 To P3.ConcreteLaggingSections.GetUpperBound(0)
                CBX_ConcLag.Items.Add(P3.ConcreteLaggingSections(j).MySlab.Name)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads one wall's lagging settings into the panel. A LagType outside 0–2 leaves the radio
    ''' buttons unchanged.
    ''' </summary>
    Private Sub UpdateLaggingPanel(ByRef W As Wall)
        Select Case W.LagType
            Case 0 'TIMBER
                RB_Lag_Timber.Checked = True
            Case 1 'CONC
                RB_Lag_Concrete.Checked = True
            Case 2 'STEEL
                RB_Lag_Steel.Checked = True
        End Select
        TXT_LAG_SteelFy.Text = W.Lag_SteelFy ' Update with existing Wall settings
        TXT_LAG_SteelT.Text = W.Lag_SteelT

        Try
            ' Setting SelectedIndex raises SelectedValueChanged, whose handler writes the same
            ' index back to the selected wall. An invalid LagIndex_Timber throws and skips the
            ' rest of this timber block only.
            CBX_TimberLag.Text = P3.TimberLaggingSections(W.LagIndex_Timber).Name
            CBX_TimberLag.SelectedIndex = W.LagIndex_Timber
            RTXT_TimberLag_T.Text = P3.TimberLaggingSections(W.LagIndex_Timber).Thick
            ' Assumes CBX_Timber lists the materials in the same order as P3.Timber.
            CBX_Timber.SelectedIndex = P3.TimberLaggingSections(W.LagIndex_Timber).TimberMat_Index
            CBX_Timber.Text = P3.Timber(P3.TimberLaggingSections(W.LagIndex_Timber).TimberMat_Index).Name
        Catch ex As Exception
        End Try

        Try
            CBX_ConcLag.Text = P3.ConcreteLaggingSections(W.LagIndex_Conc).MySlab.Name
            CBX_ConcLag.SelectedIndex = W.LagIndex_Conc
            RTXT_ConcLag_T.Text = P3.ConcreteLaggingSections(W.LagIndex_Conc).MySlab.H
            RTXT_LagArch.Text = P3.ConcreteLaggingSections(W.LagIndex_Conc).ArchAngle
        Catch ex As Exception
        End Try

        Dim j As Integer
        Try
            ' Positions are stored offset by -2 from list items, so LagPosition 0 selects item 2
            ' and -2 selects item 0.
            j = W.LagPosition + 2
            LST_LagPosition.Text = LST_LagPosition.Items(j).ToString
            LST_LagPosition.SelectedIndex = j

        Catch ex As Exception
        End Try
        Try
            ' Value 2 shows the user pressure group (and, below, the bending group). A failure
            ' here also skips the four factor text boxes that follow.
            j = W.Lag_Settings.PressureType
            CBX_LAG_PressureType.Text = CBX_LAG_PressureType.Items(j).ToString
            CBX_LAG_PressureType.SelectedIndex = j
            If j = 2 Then GRB_LAG_UserPress.Visible = True Else GRB_LAG_UserPress.Visible = False

            j = W.Lag_Settings.BendingType
            CBX_Lag_BendingType.Text = CBX_Lag_BendingType.Items(j).ToString
            CBX_Lag_BendingType.SelectedIndex = j
            If j = 2 Then GRB_LAG_Bending.Visible = True Else GRB_LAG_Bending.Visible = False

            TXT_LAG_BendingFactor.Text = W.Lag_Settings.BendingFactor
            TXT_LAG_MaxPressure.Text = W.Lag_Settings.MaxPressure
            TXT_LAG_PressureFactor.Text = W.Lag_Settings.PressureFactor
            TXT_LAG_ShearFactor.Text = W.Lag_Settings.ShearFactor
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Points the selected wall at the chosen timber section and shows that section's thickness.
    ''' Negative indexes, raised when the list has no selection, are ignored.
    ''' </summary>
    Private Sub CBX_TImberLag_ChangedIndex(sender As Object, e As EventArgs) Handles CBX_TimberLag.SelectedValueChanged
        Dim j As Integer
        Try
            If CBX_TimberLag.SelectedIndex < 0 Then Exit Sub
            j = CBX_TimberLag.SelectedIndex
            MyW1(LST.SelectedIndex).LagIndex_Timber = j
            RTXT_TimberLag_T.Text = P3.TimberLaggingSections(j).Thick
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renames the section the wall points to using the typed combo text. The list is then rebuilt
    ''' so the new name appears, and the stored index is reselected because clearing the items drops
    ''' the selection.
    ''' </summary>
    Private Sub CBX_TImberLag_SelectedValueCommitted(sender As Object, e As EventArgs) Handles CBX_TimberLag.Validated
        Dim j As Integer
        Try
            j = MyW1(LST.SelectedIndex).LagIndex_Timber
            P3.TimberLaggingSections(j).Name = CBX_TimberLag.Text

            CBX_TimberLag.Items.Clear()
            For i1 As Integer = 0 To P3.TimberLaggingSections.GetUpperBound(0)
                CBX_TimberLag.Items.Add(P3.TimberLaggingSections(i1).Name)
            Next

            RTXT_TimberLag_T.Text = P3.TimberLaggingSections(j).Thick
            CBX_TimberLag.SelectedIndex = j
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Concrete counterpart of the timber selection handler. It also refreshes the arch angle.
    ''' </summary>
    Private Sub CBX_ConcLag_ChangedIndex(sender As Object, e As EventArgs) Handles CBX_ConcLag.SelectedValueChanged
        Dim j As Integer
        Try
            j = CBX_ConcLag.SelectedIndex
            If j < 0 Then Exit Sub
            MyW1(LST.SelectedIndex).LagIndex_Conc = j
            RTXT_ConcLag_T.Text = P3.ConcreteLaggingSections(j).MySlab.H
            RTXT_LagArch.Text = P3.ConcreteLaggingSections(j).ArchAngle
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' This handler and the two that follow show only the group for one lagging type and set
    ''' LagType 0, 1 or 2, matching UpdateLaggingPanel. They handle both Click and CheckedChanged
    ''' and may run twice, which is harmless because they set the same values. The button being
    ''' unchecked does nothing.
    ''' </summary>
    Private Sub RB_TimberCheckChanged(sender As Object, e As EventArgs) Handles RB_Lag_Timber.CheckedChanged, RB_Lag_Timber.Click
        If RB_Lag_Timber.Checked Then
            EFG_Lag_2.Visible = True
            EFG_Lag_3.Visible = False
            EFG_Lag_3C.Visible = False
            EFG_Lag_2.Enabled = True
            Try
                Dim j As Integer = LST.SelectedIndex
                MyW1(j).LagType = 0
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub RB_ConcCheckChanged(sender As Object, e As EventArgs) Handles RB_Lag_Concrete.CheckedChanged, RB_Lag_Concrete.Click
        If RB_Lag_Concrete.Checked Then
            EFG_Lag_2.Visible = False
            EFG_Lag_3.Visible = True
            EFG_Lag_3.Enabled = True
            EFG_Lag_3C.Visible = False
            Try
                Dim j As Integer = LST.SelectedIndex
                MyW1(j).LagType = 1
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub RB_LAG_STEELChanged(sender As Object, e As EventArgs) Handles RB_Lag_Steel.CheckedChanged, RB_Lag_Steel.Click
        If RB_Lag_Steel.Checked Then
            EFG_Lag_2.Visible = False
            EFG_Lag_3.Visible = False
            EFG_Lag_3C.Visible = True
            EFG_Lag_3C.Enabled = True
            Try
                Dim j As Integer = LST.SelectedIndex
                MyW1(j).LagType = 2
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clears any error mark, then stores the text in the wall, relying on implicit conversion. A
    ''' failed conversion or a missing selection is ignored.
    ''' </summary>
    Private Sub TXT_LAG_STEELT_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_SteelT.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txt As String = sender.text
        Dim i As Integer
        Try
            i = LST.SelectedIndex
            MyW1(i).Lag_SteelT = txt
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_LAG_STEELTFY_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_SteelFy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txt As String = sender.text
        Dim i As Integer
        Try
            i = LST.SelectedIndex
            MyW1(i).Lag_SteelFy = txt
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the section selected in CBX_TimberLag, and that section is shared by every wall
    ''' that points to it. Validating has already rejected non-positive text.
    ''' </summary>
    Private Sub TXT_LAG_T_Validated(sender As Object, e As EventArgs) Handles RTXT_TimberLag_T.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txt As String = sender.text
        Dim i As Integer
        Try
            i = CBX_TimberLag.SelectedIndex
            P3.TimberLaggingSections(i).Thick = txt
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Cancelling keeps focus in the box and shows the validation message, so the Validated handler
    ''' does not store the value.
    ''' </summary>
    Private Sub TXT_LAG_T_Validating(sender As Object, e As CancelEventArgs) Handles RTXT_TimberLag_T.Validating
        Dim iErr As Integer = 0
        Dim Val As Double
        Try
            ValidatePositiveNumber(sender.text)
            Val = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses explicit CDbl because slab height is stored as a number. As with timber, the change
    ''' applies to the shared section.
    ''' </summary>
    Private Sub TXT_concLAG_T_Validated(sender As Object, e As EventArgs) Handles RTXT_ConcLag_T.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txt As String = sender.text
        Dim i As Integer
        Try
            i = CBX_ConcLag.SelectedIndex
            P3.ConcreteLaggingSections(i).MySlab.H = CDbl(txt)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_concLAG_T_Validating(sender As Object, e As CancelEventArgs) Handles RTXT_ConcLag_T.Validating
        Dim iErr As Integer = 0
        Dim Val As Double
        Try
            ValidatePositiveNumber(sender.text)
            Val = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the arch angle on the concrete section selected in the combo, not on the wall.
    ''' </summary>
    Private Sub TXT_concLAG_Arch_Validated(sender As Object, e As EventArgs) Handles RTXT_LagArch.Validated
        ErrorProvider1.SetError(sender, "")
        Dim txt As String = sender.text
        Dim i As Integer
        Try
            i = CBX_ConcLag.SelectedIndex
            P3.ConcreteLaggingSections(i).ArchAngle = CDbl(txt)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ValidateNumber receives the control itself rather than its text. The range check accepts -70
    ''' to 70 inclusive, so 75 is rejected and -30 is accepted.
    ''' </summary>
    Private Sub TXT_concLAG_Arch_Validating(sender As Object, e As CancelEventArgs) Handles RTXT_LagArch.Validating
        Dim iErr As Integer = 0
        Dim Val As Double
        Try
            ValidateNumber(sender)
            Val = CDbl(sender.text)
            If Val > 70 Or Val < -70 Then
                Throw New Exception("Angle between 0 and 70 degrees")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#End Region
End Class
End Namespace
