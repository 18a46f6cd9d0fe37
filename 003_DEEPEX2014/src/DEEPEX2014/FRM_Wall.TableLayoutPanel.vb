' Event handlers of the wall form that copy what the user types or checks into the selected wall
' record MyW1(nLST) and its sub-records: the user plate FEM properties, the diaphragm concrete
' sections and the pile options. After each change they repaint the form or refresh the controls
' that depend on it. Most handlers write to the entry at nLST. The section-modulus and filler-pile
' handlers read LST.SelectedIndex instead and exit when no item is selected. The plate button
' rebuilds USERPLATE from the wall section, which switches FEM3DMODE, and then reloads the plate
' fields.
Imports System.Windows.Forms.PictureBox

Imports DEEPEX2014.ModMain

Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Materials
Imports ClipperLib


Namespace DEEPEX2014

Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written to WallTypeClassIndex of every wall by SetMSEwallVersionOptions.
    ''' </summary>
    Public Const WALL_TYPE_Diaphragm_Wall As Integer = 20

    ''' <summary>
    ''' sender is typed Object, so .Text is late-bound and the string is converted to the field's
    ''' type when it is assigned. The error indicator is cleared first so a stale message does not
    ''' stay after valid input.
    ''' </summary>
    Private Sub TXT_FEM_gamma_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_gamma.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.gamma = sender.Text
        ' Requests a repaint so the drawing reflects the new plate value.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The same clear, assign and repaint pattern repeats below for each remaining USERPLATE field.
    ''' </summary>
    Private Sub TXT_FEM_E1_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_E1.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.E1 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_FEM_E2_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_E2.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.E2 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_G12_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_G12.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.G12 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_FEM_G13_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_G13.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.G13 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_G23_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_G23.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.G23 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_FEM_v_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_v.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.v = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_v12_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_v12.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.v12 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_I1_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_I1.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.I1 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_I12_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_I12.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.I12 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_FEM_I2_Validated(sender As Object, e As System.EventArgs) Handles TXT_FEM_I2.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        MyW1(nLST).USERPLATE.I2 = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Mode 0 is set before generating and mode 2 after a successful generation. If generation
    ''' throws, the error is shown and USERPLATE and the previous mode are kept.
    ''' </summary>
    Private Sub BTN_FEM_PROP_CAL_Click(sender As Object, e As System.EventArgs) Handles BTN_FEM_PROP_CAL.Click

        Dim strErr As String = Nothing
        ' Saved so the Catch block can put back the mode that was active before this attempt.
        Dim oldMode = MyW1(nLST).FEM3DMODE
        Try
            MyW1(nLST).FEM3DMODE = 0
            ' The generated object replaces the whole USERPLATE, so any values typed into the FEM
            ' fields before this click are overwritten.
            MyW1(nLST).USERPLATE = Plate3DpropertyGenerator.GeneratePlate3DfromWallSection(MyW1(nLST), Project3D.GeneralInfo, Project3D, strErr)
        Catch ex As Exception
            MyW1(nLST).FEM3DMODE = oldMode
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName & ": Error")
            Exit Sub
        End Try
        MyW1(nLST).FEM3DMODE = 2 'el usuario modificó los parámetros
        ' Refreshes the plate fields from the stored plate.
        UpdateUserPlateProp(MyW1(nLST).USERPLATE)

    End Sub

    ''' <summary>
    ''' The checkbox state is stored immediately whatever the answer; choosing No leaves the
    ''' stiffness as previously computed.
    ''' </summary>
    Private Sub CHK_AddReinforcementEI_Click(sender As Object, e As System.EventArgs) Handles CHK_AddReinforcementEI.Click
        'Can be changed ONLY for Diaphragm Wall mode:
        MyW1(nLST).IncludeReinforcementEI = CHK_AddReinforcementEI.Checked
        Dim strMSG As String
        strMSG = "Would you like to recalculate the wall stiffness?"
        If MsgBox(strMSG, MsgBoxStyle.YesNo, MyProgName & ": Option") = MsgBoxResult.Yes Then
            ' Runs only when the user answers Yes.
            RecalcConcIxx(P3)
        End If
    End Sub

    ''' <summary>
    ''' The flag must be stored before the resize, which works from the wall record.
    ''' </summary>
    Private Sub CHK_SoldierPileIsDrilled_Click(sender As Object, e As System.EventArgs) Handles CHK_SoldierPileIsDrilled.Click
        MyW1(nLST).SoldierPileIsDrilled = CHK_SoldierPileIsDrilled.Checked
        'Resize pile section
        ResizeDrilledSoldierPileWithBeams(MyW1(nLST))
        ' The text boxes are refilled after the resize so they show W, Sact, Spass and Swater as
        ' the resize left them.
        TXT_D.Text = MyW1(nLST).W
        TXT_Sact.Text = MyW1(nLST).Sact
        TXT_Spas.Text = MyW1(nLST).Spass
        TXT_Swater.Text = MyW1(nLST).Swater
        ' Called last so it sees the updated wall record.
        EnablePassiveStools(MyW1(nLST))
    End Sub

    Private Sub CHK_SingleLayer_Click(sender As Object, e As System.EventArgs) Handles CHK_SingleLayer.Click
        ' Applies the flag to every diaphragm section, index 0 through the upper bound, so all
        ' sections share one layer setting.
        For i As Integer = 0 To MyW1(nLST).Diaphragm.GetUpperBound(0)
            MyW1(nLST).Diaphragm(i).UseSingleLayer = CHK_SingleLayer.Checked
        Next
        Panel_RightReinforcement.Visible = Not (CHK_SingleLayer.Checked)
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when Checked is set from code, so the panel follows the value
    ''' loaded into the form. The Click handler below writes to the data only when the user clicks.
    ''' </summary>
    Private Sub CHK_UseFiber_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_UseFiber.CheckedChanged
        PAN_FIBER.Visible = CHK_UseFiber.Checked
    End Sub

    ''' <summary>
    ''' Every diaphragm section gets the same fiber flag.
    ''' </summary>
    Private Sub CHK_UseFiber_Click(sender As Object, e As System.EventArgs) Handles CHK_UseFiber.Click
        For Each ConcreteSection In MyW1(nLST).Diaphragm
            ConcreteSection.UseFiberReinforcement = CHK_UseFiber.Checked
        Next
    End Sub

    Private Sub TXT_FE3_Validated(sender As Object, e As System.EventArgs) Handles TXT_Fe3.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        For Each ConcreteSection In MyW1(nLST).Diaphragm
            ' CDbl parses with the current culture, and text that cannot be parsed throws an
            ' InvalidCastException. Every section receives the same Fe3 value.
            ConcreteSection.Fe3 = CDbl(sVal)
        Next
        Me.Invalidate()
    End Sub

    Private Sub TXT_FiberPercent_Validated(sender As Object, e As System.EventArgs) Handles TXT_FiberPercent.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim sVal As String = sender.Text
        For Each ConcreteSection In MyW1(nLST).Diaphragm
            ' Every section receives the same fiber percentage.
            ConcreteSection.fiberReinfPercent = CDbl(sVal)
        Next
        Me.Invalidate()
    End Sub

    Private Sub CHK_SingleLayer_CheckedChanged(sender As Object, e As System.EventArgs) Handles CHK_SingleLayer.CheckedChanged
        Panel_RightReinforcement.Visible = Not (CHK_SingleLayer.Checked)
    End Sub

    Private Sub SetMSEwallVersionOptions()
        '=========================================
        ' Set MSE project options:
        '==========================================

        EfgGroupBox2.Visible = False
        ' Applies to every wall in MyW1, not only the selected one, and forces each section to the
        ' rectangular type.
        For Each curWall In MyW1
            curWall.WallType = 4
            curWall.WallTypeClassIndex = WALL_TYPE_Diaphragm_Wall
            For Each csect In curWall.Diaphragm
                csect.Type = ctConcreteType.Rectangular
            Next
        Next
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user commits a choice, not when SelectedIndex
    ''' is set from code. The raw index is stored, so the stored mode depends on the order of the
    ''' combo items.
    ''' </summary>
    Private Sub CBX_PlainConcreteCodeMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_PlainConcreteCodeMode.SelectionChangeCommitted
        'See  MySTOOLS.ACI_318_Encode_PlainConcreteCodeMode
        MyW1(nLST).PlainConcreteCodeMode = CBX_PlainConcreteCodeMode.SelectedIndex
    End Sub

    Private Sub BTN_ZxxCalc_Click(sender As Object, e As EventArgs) Handles BTN_ZxxCalc.Click
        Dim nLS As Integer
        nLS = LST.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, which would otherwise be an invalid index
        ' into MyW1.
        If nLS < 0 Then Exit Sub
        ' Math.Round uses RoundSX as the number of decimals and rounds midpoints to even by
        ' default. For example, 123.4567 with RoundSX = 2 gives 123.46.
        MyW1(nLS).Sheet.Zxx = Math.Round(SheetPilePlasticSectionModulus(MyW1(nLS).Sheet, Project3D.GeneralInfo), Project3D.GeneralInfo.RoundSX)
        TXT_ZxxSheet.Text = MyW1(nLS).Sheet.Zxx
    End Sub

    Private Sub CHK_HasFillerPile_Click(sender As Object, e As EventArgs) Handles CHK_HasFillerPile.Click
        'Update design window and section generation
        Dim nLS = LST.SelectedIndex
        ' Exits when no wall is selected, as in the Zxx handler.
        If nLS < 0 Then Exit Sub
        MyW1(nLS).HasFillerPile = CHK_HasFillerPile.Checked
        GRB_Secant_Advanced.Visible = MyW1(nLS).HasFillerPile
        'When using secants there is no pile offset (drilled H-Piles still uses sact option).
        If MyW1(nLS).HasFillerPile = True Then
            MyW1(nLS).UsePileOffset = False
            GRB_PileOffset.Visible = False
        Else
            GRB_PileOffset.Visible = True
        End If
    End Sub
End Class
End Namespace
