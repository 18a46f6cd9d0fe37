' Event handlers for the slab editing form keep the slab selected in LST_Slabs,
' MySL1(LST_Slabs.SelectedIndex), in step with its text boxes, combo boxes and check boxes. Each
' Validating handler rejects bad input by cancelling and showing an ErrorProvider message, so the
' matching Validated handler can convert the text and write it into the slab. Material and
' reinforcement changes recompute derived values such as self weight W and bar area per slab
' width, then call Calc_SlabCapacities, whose failures are swallowed. Mesh buttons set the shared
' TopMeshSelected flag before opening one context menu, and the menu handler reads that flag to
' choose the top or bottom layer.
Namespace DEEPEX2014
Partial Public Class FRM_Slabs
    Inherits System.Windows.Forms.Form


    Private Sub TXT_RVsH_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RV_sH.Validated
        ' Validated runs only when Validating was not cancelled, so the text has already passed
        ' the check and CDbl can convert it; clearing the error removes any message left from an
        ' earlier failed attempt.
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim i As Integer = Me.LST_Slabs.SelectedIndex
        Dim slbtxt = CStr(sender.text)
        MySL1(i).Sh = CDbl(sender.Text)
        Me.Invalidate()
    End Sub

    Private Sub TXT_RVsV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RV_sV.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim i As Integer = Me.LST_Slabs.SelectedIndex
        Dim slbtxt = CStr(sender.text)
        MySL1(i).Sv = CDbl(sender.Text)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' One handler serves both spacing boxes. Any exception from ValidatePositiveNumber cancels the
    ''' change, which keeps focus in the box, and its message is shown beside it.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RV_sH.Validating, TXT_RV_sV.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_RV_As_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RV_As.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim i As Integer = Me.LST_Slabs.SelectedIndex

        Dim slbtxt = CStr(sender.text)
        MySL1(i).Rv.Ast = CDbl(sender.Text)

        ' Finds the diameter of a round bar with area Ast from A = πD²/4; for example Ast = 0.785
        ' gives D ≈ 1.0.
        Dim D = Math.Sqrt(4 * MySL1(i).Rv.Ast / Math.PI)
        MySL1(i).Rv.D = D

        Me.Invalidate()
    End Sub

    Private Sub TXT_RV_As_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RV_As.Validating
        Try
            ' ValidateNumber runs first, so the CDbl below only sees text it accepted. Zero is
            ' allowed, and only a negative value raises the warning box and the exception that
            ' cancels the edit.
            ValidateNumber(sender)
            Dim TXTVAS = CDbl(sender.Text)
            Dim TXTVAS_min = 0.0
            If TXTVAS < 0 Then
                Dim myMsg = "Shear reinforcement area must be 0 or greater."
                MsgBox(myMsg, MsgBoxStyle.OkOnly, "DEEP Warning:")
                Throw New Exception(myMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(DirectCast(sender, Control), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The recalculated area, inertia and weight are written back to the boxes only after
    ''' RecalculateSlabProperties has updated the slab.
    ''' </summary>
    Private Sub BTN_Recalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Recalculate.Click
        Dim MyIndex = LST_Slabs.SelectedIndex
        RecalculateSlabProperties(MyIndex)
        TXT_Afix.Text = MySL1(MyIndex).A
        TXT_Ixx.Text = MySL1(MyIndex).Ixx
        TXT_Wload.Text = MySL1(MyIndex).W
    End Sub

    Private Sub RecalculateSlabProperties(ByVal MyN As Integer)
        With MySL1(MyN)
            ' Type 0 is computed as a rectangle Bf × H and Type 1 with the T-beam helpers. Any
            ' other type keeps its current A and Ixx, but W is still recomputed from them.
            If .Type = 0 Then
                .A = Math.Round(.Bf * .H, Project3D.GeneralInfo.RoundA)
                .Ixx = Math.Round(MOD_Concrete.I_rect(.Bf, .H), Project3D.GeneralInfo.RoundIX)
            End If

            If .Type = 1 Then
                .A = Math.Round(MOD_Concrete.A_Tbeam(.Bf, .Tw, .Tf, .H), Project3D.GeneralInfo.RoundA)
                .Ixx = Math.Round(MOD_Concrete.I_Tbeam(.Bf, .Tw, .Tf, .H), Project3D.GeneralInfo.RoundIX)
            End If
            ' Weight per length is area times the square of ConvDX times g of the slab's concrete
            ' material, rounded to 3 places; e.g. A = 2, ConvDX = 1, g = 0.15 gives W = 0.3.
            .W = .A * (Project3D.GeneralInfo.ConvDX ^ 2) * Project3D.Concrete(.ConcMatIndex).g
            .W = Math.Round(.W, 3)
        End With

    End Sub

    Private Sub CHK_RED_IncreaseSlab_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_RED_IncreaseSlab.CheckedChanged
        If CHK_RED_IncreaseSlab.Checked Then
            TXT_RED_Dmax.Enabled = True
            TXT_RED_DSslab.Enabled = True
        Else
            TXT_RED_Dmax.Enabled = False
            TXT_RED_DSslab.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Setting the check box here raises CHK_RED_IncreaseSlab_CheckedChanged, so the Dmax and
    ''' DSslab boxes are enabled or disabled to match R.SLB_Increase.
    ''' </summary>
    Private Sub Update_RedesignItems(ByVal R As MOD_Redesign.DEEP_Redesign)
        Me.TXT_RED_DSslab.Text = R.SLB_DSslab
        Me.TXT_RED_DS.Text = R.SLB_DS
        Me.TXT_RED_Smax.Text = R.SLB_Smax
        Me.TXT_RED_Smin.Text = R.SLB_Smin
        Me.TXT_RED_Dmax.Text = R.SLB_Dmax

        If R.SLB_Increase = True Then
            CHK_RED_IncreaseSlab.Checked = True
        Else
            Me.CHK_RED_IncreaseSlab.Checked = False
        End If

    End Sub

    Private Sub UpdateMaterials1()
        Try
            ' Each combo box is passed as Object and the result is assigned back. Each list has
            ' its own Try, so a failure on the concrete list still lets the rebar list update.
            Dim MAT = CObj(CBX_ConcMat)
            UpdateMaterialList(MAT, Project3D.Concrete)
            CBX_ConcMat = MAT
        Catch ex As Exception
        End Try

        Try
            Dim MAT = CObj(CBX_RebarMat)
            UpdateMaterialList(MAT, Project3D.RebarSteel)
            CBX_RebarMat = MAT
        Catch ex As Exception
        End Try

    End Sub


    Private Sub CBX_ConcMat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_ConcMat.Validated, CBX_ConcMat.SelectedValueChanged
        Dim MaterialIndex = CBX_ConcMat.SelectedIndex
        ' A negative index means nothing is selected, and the slab is left unchanged.
        If MaterialIndex < 0 Then Exit Sub
        Try
            ' Fc and E are first shown in their boxes from the chosen material and then read back
            ' from those boxes into the slab, so slab and form hold the same rounded E.
            CBX_Fc.Text = Project3D.Concrete(MaterialIndex).Fc
            TXT_E.Text = Math.Round(Project3D.Concrete(MaterialIndex).E, 2)

            Dim siz = CStr(sender.text)
            Dim iSLB = LST_Slabs.SelectedIndex
            MySL1(iSLB).ConcMatIndex = MaterialIndex
            ' Fy comes from the rebar box text; if it does not convert, Fy keeps its old value and
            ' the rest of the slab is still refreshed.
            Try
                MySL1(iSLB).Fy = CDbl(CBX_fy.Text)
            Catch ex As Exception
            End Try
            MySL1(iSLB).Fc = CDbl(CBX_Fc.Text)
            MySL1(iSLB).E = CDbl(TXT_E.Text)
            ' Same weight formula as RecalculateSlabProperties, needed here because changing the
            ' concrete changes g.
            MySL1(iSLB).W = MySL1(iSLB).A * (Project3D.GeneralInfo.ConvDX ^ 2) * Project3D.Concrete(MySL1(iSLB).ConcMatIndex).g
            MySL1(iSLB).W = Math.Round(MySL1(iSLB).W, 3)
            TXT_Wload.Text = MySL1(iSLB).W
            Try
                Calc_SlabCapacities(MySL1(iSLB), iSLB)
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_RebarMat.Validated, CBX_RebarMat.SelectedValueChanged
        Dim MaterialIndex = CBX_RebarMat.SelectedIndex
        If MaterialIndex < 0 Then Exit Sub

        Try
            ' The first entry of the material's Ft array becomes the yield strength shown in
            ' CBX_fy and stored as Fy.
            CBX_fy.Text = Project3D.RebarSteel(MaterialIndex).Ft(0)
            Dim siz = CStr(sender.text)
            Dim iSLB = LST_Slabs.SelectedIndex
            MySL1(iSLB).RebarMatIndex = MaterialIndex
            MySL1(iSLB).Fy = CDbl(CBX_fy.Text)
            MySL1(iSLB).Fc = CDbl(CBX_Fc.Text)
            MySL1(iSLB).E = CDbl(TXT_E.Text)
            Try

                Calc_SlabCapacities(MySL1(iSLB), iSLB)
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on SelectedIndexChanged and only refreshes the displayed Fc and E; the slab itself is
    ''' updated by the Validated and SelectedValueChanged handler.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Try
            Dim i = CBX_ConcMat.SelectedIndex
            If i < 0 Then Exit Sub
            CBX_Fc.Text = Project3D.Concrete(i).Fc
            TXT_E.Text = Math.Round(Project3D.Concrete(i).E, 2)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        Try
            Dim i = CBX_RebarMat.SelectedIndex
            If i < 0 Then Exit Sub
            CBX_fy.Text = Project3D.RebarSteel(i).Ft(0)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub UpdateMomentEnv(ByRef SLB As MOD_ConcreteSections.ConcreteSection, ByVal iSLB As Integer)
        Try
            ' The chart is cleared first, so a slab without a usable envelope leaves it empty
            ' rather than showing the previous slab's curve.
            Me.CorrelationValuePicker1.clearCurves()
        Catch ex As Exception
        End Try

        Dim i As Integer
        Dim CurveName As String
        Dim hasValidEnvelope As Boolean = False
        Dim LastStation As Integer
        Try
            ' A curve is added only when Menv has an upper bound above 0, that is at least two
            ' stations. If Menv is not allocated the call throws and no curve is drawn.
            LastStation = SLB.Menv.GetUpperBound(0)
            If LastStation > 0 Then
                hasValidEnvelope = True
                CurveName = "Slab: " & iSLB & ": " & SLB.Name
                Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(CurveName, Color.Red, SLB.Menv, SLB.Nenv))
            End If
        Catch ex As Exception
        End Try


    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub CHK_UseSpacing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseSpacing.CheckedChanged


        ' The spacing panel and the bar panel are shown in turn, so only one of the two ways of
        ' entering reinforcement is visible.
        PAN_SPACING.Visible = CHK_UseSpacing.Checked
        If CHK_UseSpacing.Checked = False Then
            PAN_BARS.Visible = True
        Else
            PAN_BARS.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Click is raised by the user's click but not when Checked is set in code, so loading a slab
    ''' into the form does not write back into it. Top and bottom layer 0 always share the same
    ''' UseSpacing setting.
    ''' </summary>
    Private Sub CHK_UseSpacing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseSpacing.Click
        Dim i = LST_Slabs.SelectedIndex
        MySL1(i).RSbot(0).UseSpacing = CHK_UseSpacing.Checked
        MySL1(i).RStop(0).UseSpacing = CHK_UseSpacing.Checked
    End Sub

    Private Sub TXT_Sbot_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Sbot.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim iChar = CStr(sender.text)
        Dim i = LST_Slabs.SelectedIndex
        MySL1(i).RSbot(0).Space = CDbl(iChar)
        Try
            ' Bar area times the number of bars across the width Bf gives the steel area; e.g. bar
            ' Ast 0.2, Bf 12, spacing 6 gives 0.4. Any error leaves the previous Ast and box text
            ' in place.
            MySL1(i).RSbot(0).Ast = Math.Round(MySL1(i).RSbot(0).R.Ast * MySL1(i).Bf / MySL1(i).RSbot(0).Space, 5)
            TXT_AsBot.Text = MySL1(i).RSbot(0).Ast
        Catch ex As Exception

        End Try
        Try
            Calc_SlabCapacities(MySL1(i), i)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub TXT_Stop_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Stop.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim iChar = CStr(sender.text)
        Dim i = LST_Slabs.SelectedIndex
        MySL1(i).RStop(0).Space = CDbl(iChar)
        Try
            ' Same area per width calculation as the bottom layer, applied to top layer 0.
            MySL1(i).RStop(0).Ast = Math.Round(MySL1(i).RStop(0).R.Ast * MySL1(i).Bf / MySL1(i).RStop(0).Space, 5)
            TXT_AsTop.Text = MySL1(i).RStop(0).Ast
        Catch ex As Exception
        End Try
        Try
            Calc_SlabCapacities(MySL1(i), i)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub BTN_MESH_TOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_MESH_TOP.Click
        ' The flag is read later by the shared mesh menu handler to decide which layer the chosen
        ' mesh fills.
        TopMeshSelected = True
        ' Places the menu just right of the button, in form coordinates, by adding the offsets of
        ' the containers that hold it.
        Dim i As Integer = Me.TabControl1.Location.X + sender.location.x + 5 + sender.width + PAN_SPACING.Location.X
        Dim j As Integer = Me.TabControl1.Location.Y + GroupBox7.Location.Y + sender.location.y + 23
        Try
            CNTM_MeshTop.Show(Me, i, j)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_MESH_BOT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_MESH_BOT.Click
        TopMeshSelected = False
        ' The bottom button opens the same CNTM_MeshTop menu; only TopMeshSelected = False makes
        ' its choice apply to the bottom layer.
        Dim i As Integer = Me.TabControl1.Location.X + sender.location.x + 5 + sender.width + PAN_SPACING.Location.X
        Dim j As Integer = Me.TabControl1.Location.Y + GroupBox7.Location.Y + sender.location.y + 23
        Try
            CNTM_MeshTop.Show(Me, i, j)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub X6W14ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles X6W14ToolStripMenuItem.Click, X6W20xW20ToolStripMenuItem.Click, X6W29xW29ToolStripMenuItem.Click, X6W40xW40ToolStripMenuItem.Click, X6W50xW50ToolStripMenuItem.Click, X6W60xW60ToolStripMenuItem.Click, X4W14xW14ToolStripMenuItem.Click, X4W20xW20ToolStripMenuItem.Click, X4W29xW29ToolStripMenuItem.Click, X4W40xW40ToolStripMenuItem.Click, X4W50xW50ToolStripMenuItem.Click, X4W60xW60ToolStripMenuItem.Click
        ' Any error while parsing the item text or applying the mesh jumps to the end, so a bad
        ' item changes nothing that comes after the failing step.
        On Error GoTo qroom
        Dim res = CStr(sender.text)
        ' The item text is split on a space: the first part's "x" halves give h and w, and the
        ' first "x" half of the second part is the bar name looked up in Rebars.
        Dim sp = res.Split(" ")
        Dim szs = sp(0).Split("x")
        Dim f = sp(1).Split("x")
        Dim h = CDbl(szs(0))
        Dim w = CDbl(szs(1))
        Dim MR = RebarFrom(Rebars, f(0))
        Dim i = LST_Slabs.SelectedIndex
        ' A bar that is not found, with Ast not above 0, leaves the slab untouched.
        If 0 < MR.Ast Then
            If Project3D.GeneralInfo.UnitSystem <> eUnitSystem.SI Then
                ' Outside SI the spacing is scaled by the ratio of the first UnitConvert Dx to the
                ' Dx of the active unit system, then rounded to RoundDX places.
                h = h * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                h = Math.Round(h, Project3D.GeneralInfo.RoundDX)
                w = w * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                w = Math.Round(h, Project3D.GeneralInfo.RoundDX)
            End If
            If TopMeshSelected = True Then
                MySL1(i).RStop(0).R = MR
                ' Only h is used as the bar spacing, and steel area per width is Bf / spacing ×
                ' bar area, as in the spacing boxes.
                MySL1(i).RStop(0).Space = h
                MySL1(i).RStop(0).Ast = MySL1(i).Bf / MySL1(i).RStop(0).Space * MR.Ast
            Else
                MySL1(i).RSbot(0).R = MR
                MySL1(i).RSbot(0).Space = h
                MySL1(i).RSbot(0).Ast = MySL1(i).Bf / MySL1(i).RSbot(0).Space * MR.Ast
            End If
            UpdateSlabForm(MySL1(i))
        End If

qroom:
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is set while the form loads and cleared in Form_VisibleChanged once the form is
        ' hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

    Private Sub CHK_SINGLE_LAYER_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_SINGLE_LAYER.CheckedChanged
        ' When single layer is checked, all three bottom reinforcement panels are hidden; when
        ' unchecked they are shown again.
        Dim i = Not CHK_SINGLE_LAYER.Checked
        PAN_RBOT.Visible = i
        PAN_RBOT2.Visible = i
        PAN_RBOT3.Visible = i
    End Sub

    Private Sub CHK_SINGLE_LAYER_Clickd(ByVal sender As Object, ByVal e As EventArgs) Handles CHK_SINGLE_LAYER.Click
        ' As with CHK_UseSpacing, the flag is stored only on a user click, so setting Checked in
        ' code does not change the slab.
        Dim iSLB = Me.LST_Slabs.SelectedIndex
        MySL1(iSLB).UseSingleLayer = Me.CHK_SINGLE_LAYER.Checked
    End Sub

End Class
End Namespace
