' Event handlers that let the user edit a concrete section's reinforcement and shape, and see it
' drawn. Each combo box or text box is checked in its Validating handler and then written into the
' shared section MyC1 in its Validated handler. Most edits then call ResetDetailedSection, which
' rebuilds DetailSec from MyC1 so that PIC_Draw1 repaints the current state. The mouse handlers
' share COMM_Current, ClickIs, Spos1, Spos2 and tempBars to place new user rebar lines or single
' bars in two steps: a preview on mouse move, then a commit on click.
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteSections
Imports Networker.MOD_ReinforcingBars
Namespace DEEPEX2014
Partial Public Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form


#Region "Rebar Designations Events"

    ''' <summary>
    ''' Runs only after CBX_RTop_Validating has accepted the text. It clears the error icon, looks
    ''' up the rebar by name and sets the top steel area to count × single-bar area, rounded to 3
    ''' places; for example, N = 4 and R.Ast = 0.31 give 1.24. When nWgeneral is 1, the bottom layer
    ''' takes the top layer's values as well. A failed lookup is swallowed, but the section is still
    ''' rebuilt and redrawn.
    ''' </summary>
    Private Sub CBX_RTop_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rtop.Validated

        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Try
            MyC1.RStop(0).R = RebarFrom(Rebars, S)
            MyC1.RStop(0).Ast = Math.Round(MyC1.RStop(0).N * MyC1.RStop(0).R.Ast, 3)
            If nWgeneral = 1 Then
                MyC1.RSbot(0) = MyC1.RStop(0)
            End If
        Catch ex As Exception
        End Try

        ResetDetailedSection()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Accepts the text only if it matches one of the combo's items, ignoring case, and returns as
    ''' soon as it finds a match. Otherwise it throws, so the shared Catch cancels the focus change
    ''' and shows the message on the error icon. This keeps CBX_RTop_Validated from getting a name
    ''' that is not in the list.
    ''' </summary>
    Private Sub CBX_RTop_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_Rtop.Validating

        Try
            Dim i As Integer
            Dim Cx As Integer
            Dim S As String
            Dim SS As String = sender.Text
            Cx = Me.CBX_Rtop.Items.Count - 1

            For i = 0 To Cx

                S = Me.CBX_Rtop.Items(i)
                If StrComp(SS, S, CompareMethod.Text) = 0 Then Exit Sub

            Next

            SS = "Rebar Designation is not available." & vbCrLf
            SS = SS & "Enter Appropriate Rebar Designation."
            Throw New Exception(SS)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the rebar chosen for Rv and rounds its area to 3 places. It does not rebuild
    ''' DetailSec, so only the form is repainted.
    ''' </summary>
    Private Sub CBX_Rv_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rv.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Try
            MyC1.Rv = RebarFrom(Rebars, s)
            MyC1.Rv.Ast = Math.Round(MyC1.Rv.Ast, 3)
        Catch
        End Try

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Uses the same case-insensitive item match as CBX_RTop_Validating: an entry that is not in
    ''' the list cancels validation and sets the error message.
    ''' </summary>
    Private Sub CBX_Rv_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_Rv.Validating

        Try
            Dim i As Integer
            Dim Cx As Integer
            Dim S As String
            Dim SS As String = sender.Text
            Cx = Me.CBX_Rv.Items.Count - 1

            For i = 0 To Cx

                S = Me.CBX_Rv.Items(i)
                If StrComp(SS, S, CompareMethod.Text) = 0 Then Exit Sub

            Next
            SS = "Rebar Designation is not available." & vbCrLf
            SS = SS & "Enter Appropriate Rebar Designation."

            Throw New Exception(SS)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the horizontal spacing text straight into MyC1.Sh, relying on implicit conversion.
    ''' TXT_RVsH_Validating has already checked that it is a positive number.
    ''' </summary>
    Private Sub TXT_RVsH_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RV_sH.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        MyC1.Sh = sender.Text

        Me.Invalidate()

    End Sub

    Private Sub TXT_RVsV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RV_sV.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        MyC1.Sv = sender.Text

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' One handler serves both spacing boxes. ValidatePositiveNumber signals rejection by throwing,
    ''' which becomes a cancelled validation with the exception text shown.
    ''' </summary>
    Private Sub TXT_RVsH_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RV_sH.Validating, TXT_RV_sV.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Updates the top bar count and then recomputes the area from the new count and the current
    ''' bar type, so the two stay consistent.
    ''' </summary>
    Private Sub TXT_Nrtop_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_NRtop.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        MyC1.RStop(0).N = sender.Text
        MyC1.RStop(0).Ast = Math.Round(MyC1.RStop(0).N * MyC1.RStop(0).R.Ast, 3)
        ResetDetailedSection()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Bottom-layer counterpart of TXT_Nrtop_Validated: it recomputes RSbot(0).Ast as N × R.Ast,
    ''' rounded to 3 places.
    ''' </summary>
    Private Sub TXT_Nrbot_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_NRbot.Validated

        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        MyC1.RSbot(0).N = sender.Text
        MyC1.RSbot(0).Ast = Math.Round(MyC1.RSbot(0).N * MyC1.RSbot(0).R.Ast, 3)
        ResetDetailedSection()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Shared by the top and bottom count boxes. A positive number below 2 is raised to 2 and
    ''' written back into the box before the Validated handler reads it; for example, an entry of 1
    ''' is stored as 2.
    ''' </summary>
    Private Sub TXT_nRtop_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_NRbot.Validating, TXT_NRtop.Validating

        Dim tempN As Integer
        Try
            ValidatePositiveNumber(sender)
            tempN = sender.text
            If tempN < 2 Then tempN = 2 : sender.text = tempN
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
#End Region


#Region "Section Geometry"

    ''' <summary>
    ''' Rebuilds the drawable detailed section from MyC1 and creates DetailSec the first time it is
    ''' needed. Only longitudinal bars are requested unless user-defined rebars are on. Every
    ''' handler that changes the geometry or the bars calls this so that the picture matches the
    ''' model.
    ''' </summary>
    Private Sub ResetDetailedSection()

        Dim onlyLongutidinal As Boolean = True
        If MyC1.UseUserRebars = True Then onlyLongutidinal = False
        If DetailSec Is Nothing Then DetailSec = New ConcreteDetailedSection
        DetailSec.SetFromConcreteSection(MyC1, 0, onlyLongutidinal, False, False, 0, isBeam, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
        PIC_Draw1.Invalidate()

    End Sub


    ''' <summary>
    ''' On a committed selection, it sets the top bar type, rereads the count from TXT_NRtop and
    ''' recomputes the area. With nWgeneral = 1 only the bar type is copied to the bottom layer, not
    ''' its count or area. On Error Resume Next lets a bad count text skip single lines without
    ''' stopping the rest.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rtop.SelectionChangeCommitted

        On Error Resume Next
        Dim index As Integer
        Dim value As String

        index = Me.CBX_Rtop.SelectedIndex
        value = Me.CBX_Rtop.SelectedItem
        If index >= 0 Then

            MyC1.RStop(0).R = RebarFrom(Rebars, value)
            MyC1.RStop(0).N = TXT_NRtop.Text
            MyC1.RStop(0).Ast = Math.Round(MyC1.RStop(0).R.Ast * MyC1.RStop(0).N, 3)

            If nWgeneral = 1 Then
                MyC1.RSbot(0).R = MyC1.RStop(0).R
            End If

        End If
        ResetDetailedSection()

    End Sub

    ''' <summary>
    ''' Bottom-layer version of the selection handler: the bar type comes from the combo and the
    ''' count from TXT_NRbot, and the area is their product rounded to 3 places.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rbot.SelectionChangeCommitted

        On Error Resume Next
        Dim index As Integer
        Dim value As String

        index = Me.CBX_Rbot.SelectedIndex
        value = Me.CBX_Rbot.SelectedItem
        If index >= 0 Then

            MyC1.RSbot(0).R = RebarFrom(Rebars, value)
            MyC1.RSbot(0).N = TXT_NRbot.Text
            MyC1.RSbot(0).Ast = Math.Round(MyC1.RSbot(0).R.Ast * MyC1.RSbot(0).N, 3)

        End If
        ResetDetailedSection()

    End Sub

    ''' <summary>
    ''' Changes Rv without rebuilding DetailSec or repainting.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Rv.SelectionChangeCommitted


        Dim index As Integer
        Dim value As String

        index = Me.CBX_Rv.SelectedIndex
        value = Me.CBX_Rv.SelectedItem
        If index >= 0 Then

            MyC1.Rv = RebarFrom(Rebars, value)
            MyC1.Rv.Ast = Math.Round(MyC1.Rv.Ast, 3)

        End If

    End Sub


    ''' <summary>
    ''' An empty or single-space box is treated as 0. The value is then written back to the text box
    ''' and to MyC1.Bf, and the drawing is rebuilt.
    ''' </summary>
    Private Sub BTN_EST_Beff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_Beff.Click

        Dim tempBf As Double

        If TXT_Bf.Text = "" Or TXT_Bf.Text = " " Then
            tempBf = 0
        Else
            tempBf = TXT_Bf.Text
        End If
        Dim f As New FRM_Estimate_Beff(0, 0, tempBf)
        TXT_Bf.Text = tempBf
        MyC1.Bf = tempBf
        ResetDetailedSection()

    End Sub
    ''' <summary>
    ''' Passes the selected indexes of CBX_Rtop and CBX_Rv and the current cover to
    ''' FRM_ClearenceCalculations. It then copies that cover to the general, top and bottom cover
    ''' boxes and restores the two selections.
    ''' </summary>
    Private Sub BTN_EST_Clearance_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim tempCbar As Integer
        Dim tempbartop, tempbarbot As Integer
        tempbartop = CBX_Rtop.SelectedIndex
        tempbarbot = CBX_Rv.SelectedIndex

        Dim tempC As Double
        If TXT_C.Text = "" Or TXT_C.Text = " " Then
            tempC = 0
        Else
            tempC = TXT_C.Text
        End If
        Dim F As New FRM_ClearenceCalculations(tempbartop, tempbarbot, tempC, tempCbar)
        TXT_C.Text = tempC
        TXT_Ctop.Text = tempC
        TXT_Cbot.Text = tempC
        CBX_Rtop.SelectedIndex = tempbartop
        CBX_Rv.SelectedIndex = tempbarbot

    End Sub

    Private Sub BTN_Type_Rect_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        MyC1.Type = sender.tag

        Select Case MyC1.Type
            Case SecType.Rectangular

            Case SecType.Channel

                If MyC1.Tf = 0 Then MyC1.Tf = Math.Round(MyC1.H / 4, 3)
                If MyC1.Bf = 0 Then MyC1.Bf = Math.Round(MyC1.Tw * 3, 3)
                If MyC1.Tw = 0 Then MyC1.Tw = Math.Round(MyC1.Bf / 3, 3)

            Case SecType.IBeam

                If MyC1.Tf = 0 Then MyC1.Tf = Math.Round(MyC1.H / 4, 3)
                If MyC1.Bf = 0 Then MyC1.Bf = Math.Round(MyC1.Tw * 3, 3)
                If MyC1.Tw = 0 Then MyC1.Tw = Math.Round(MyC1.Bf / 3, 3)


            Case SecType.T
                If MyC1.Tf = 0 Then MyC1.Tf = Math.Round(MyC1.H / 4, 3)
                If MyC1.Bf = 0 Then MyC1.Bf = Math.Round(MyC1.Tw * 3, 3)
                If MyC1.Tw = 0 Then MyC1.Tw = Math.Round(MyC1.Bf / 3, 3)
            Case SecType.Circular

        End Select
        ' Setting SCL to 0 makes the next paint compute a new scale for the new shape through
        ' SetDrawScale.
        SCL = 0
        UpdateSectionImageOptions(MyC1)
        ResetDetailedSection()
        UpdateMyWaleForm(MyC1)
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Computes the scale for the picture box's size, draws the section and its highlighted
    ''' detection paths, and then draws the preview bars in tempBars while an add command is active.
    ''' The preview size factor is 10 unless the project is metric, where it is 1. Any drawing error
    ''' jumps to L0 and skips the rest of the paint.
    ''' </summary>
    Private Sub PIC1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PIC_Draw1.Paint

        On Error GoTo L0

        SCL = DetailSec.SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)
        DetailSec.Draw(e.Graphics, False, True, SCL, 0, 0, LocalInfo, DetailSec.GRP, CUR_SEC_VIEW, False, True)
        DetailSec.DrawSelectedDetectionPaths(e.Graphics)
        If COMM_Current >= 1 Then
            Dim tempsf As Double = 10
            If P3.GeneralInfo.UnitSystem = DEEPEX2014.MOD_3D_Project.UnitSystem.Metric Then
                tempsf = 1.0
            End If
            DetailSec.DrawPositionedRebars(e.Graphics, tempBars, False, 0, 0, SCL, Math.Max(SCL, 1) * tempsf, LocalInfo, Color.Black)
        End If
L0:

    End Sub
    ''' <summary>
    ''' Updates hover detection and turns the pixel position into section coordinates: x = Left +
    ''' e.X/SCL and y = Top − e.Y/SCL, since screen y grows downward. For example, SCL = 50 and e.X
    ''' = 100 give x = Left + 2. Values are rounded to 3 places for English units and to whole
    ''' numbers otherwise.
    ''' </summary>
    Public Sub PIC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.MouseMove

        On Error Resume Next
        DetailSec.SetDetectionStates(e.X, e.Y)
        Me.PIC_Draw1.Invalidate()
        Dim D As Integer = 0
        If Project3D.GeneralInfo.UnitSystem = DEEPEX2014.MOD_3D_Project.UnitSystem.English Then
            D = 3

        End If
        Dim Px As Double = Math.Round(LocalInfo.Left + e.X / SCL, D)
        Dim py As Double = Math.Round(LocalInfo.Top - e.Y / SCL, D)
        Me.LAB_X.Text = "x: " & Px & " " & P3.GeneralInfo.UnitD
        Me.LAB_Y.Text = "y: " & py & " " & P3.GeneralInfo.UnitD

        Dim RebarString As String
        RebarString = DetailSec.ReturnRebarDetectionString
        Select Case COMM_Current

            ' After the first click of a line command, this rebuilds a 4-bar preview layer each
            ' time the mouse moves. The layer runs from Spos1 to the cursor and uses the top bar
            ' type. It is placed into tempBars, which PIC1_Paint draws.
            Case Is = COMM_Draw_RebarLine

                If ClickIs < 1 Then RebarString = "Select 1st point for rebar line"
                If ClickIs = 1 Then
                    RebarString = "Select 2nd point for rebar line"
                    Spos2.x = Px
                    Spos2.y = py
                    tempBars = Nothing

                    Dim temp As New ReinforcementLayer
                    temp.X1 = Spos1.x : temp.y1 = Spos1.y : temp.x2 = Spos2.x : temp.y2 = Spos2.y
                    temp.nBars = 4 : temp.R = MyC1.RStop(0).R
                    temp.Placement = CUR_SEC_VIEW
                    tempBars = Nothing
                    DetailSec.Add_ReinforcementLine(temp, "temp", tempBars)
                End If

            ' Before any click, the single-bar preview follows the cursor as a one-bar layer.
            Case Is = COMM_Draw_RebarSingle

                RebarString = "Select point to add rebar"
                If ClickIs < 1 Then
                    Dim temp0 As New ReinforcementLayer
                    Spos1.x = Px
                    Spos1.y = py
                    temp0.X1 = Spos1.x : temp0.y1 = Spos1.y
                    temp0.nBars = 1 : temp0.R = MyC1.RStop(0).R
                    temp0.Placement = CUR_SEC_VIEW
                    tempBars = Nothing
                    DetailSec.Add_ReinforcementLine(temp0, "temp", tempBars)
                End If

        End Select

        Me.TXT_Detect.Text = RebarString

    End Sub
    ''' <summary>
    ''' Uses the same pixel-to-section conversion as PIC1_MouseMove. ClickIs counts the clicks of
    ''' the current command, and ClickIs, Spos1 and Spos2 carry state between this handler and the
    ''' mouse-move preview.
    ''' </summary>
    Private Sub PIC_Draw1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.MouseClick

        On Error Resume Next



        Dim D As Integer = 0
        If Project3D.GeneralInfo.UnitSystem = DEEPEX2014.MOD_3D_Project.UnitSystem.English Then
            D = 3
        End If
        Dim Px As Double = Math.Round(LocalInfo.Left + e.X / SCL, D)
        Dim py As Double = Math.Round(LocalInfo.Top - e.Y / SCL, D)

        Select Case COMM_Current

            Case Is = COMM_Draw_RebarLine

                ' For a line, the first click only stores the start point. The second click builds
                ' a 4-bar layer and opens the layer editor on it. It then appends an empty line to
                ' MyC1, overwrites that new last slot with a copy of the layer, refreshes the grid
                ' and drawing, and ends the command.
                ClickIs += 1
                If ClickIs = 1 Then
                    Spos1.x = Px
                    Spos1.y = py
                    Me.PIC_Draw1.Invalidate()

                ElseIf ClickIs = 2 Then
                    Spos2.x = Px
                    Spos2.y = py
                    Dim temp As New ReinforcementLayer
                    temp.X1 = Spos1.x : temp.y1 = Spos1.y : temp.x2 = Spos2.x : temp.y2 = Spos2.y
                    temp.nBars = 4 : temp.R = MyC1.RStop(0).R

                    Dim myform As New FRM_ReinforcementLayerEdit(temp)
                    MyC1.AddReinforcementLine()
                    Dim nReib = MyC1.UserRebars.Count - 1
                    MyC1.UserRebars(nReib) = copyReinforcmentLayer(temp)
                    ResetDetailedSection()
                    UpdateUserGrid(MyC1, DGV_User)
                    ClickIs = 0
                    ResetAddCommands()
                    Me.Invalidate()
                    PIC_Draw1.Invalidate()

                End If



            Case Is = COMM_Draw_RebarSingle


                ' A single bar is committed on the first click. Its x2 and y2 take whatever Spos2
                ' holds from an earlier line command.
                ClickIs += 1
                If ClickIs >= 1 Then

                    Dim temp0 As New ReinforcementLayer
                    Spos1.x = Px
                    Spos1.y = py
                    temp0.X1 = Spos1.x : temp0.y1 = Spos1.y : temp0.x2 = Spos2.x : temp0.y2 = Spos2.y
                    temp0.nBars = 1 : temp0.R = MyC1.RStop(0).R

                    Dim myform As New FRM_ReinforcementLayerEdit(temp0)
                    MyC1.AddReinforcementLine()
                    Dim nReib = MyC1.UserRebars.Count - 1
                    MyC1.UserRebars(nReib) = copyReinforcmentLayer(temp0)
                    ResetDetailedSection()
                    UpdateUserGrid(MyC1, DGV_User)
                    ClickIs = 0
                    ResetAddCommands()
                    Me.Invalidate()
                    PIC_Draw1.Invalidate()

                End If


        End Select

    End Sub


    Private Sub PIC_Draw1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.DoubleClick

        On Error Resume Next
        Handle_DoubleClick(DetailSec)

    End Sub

    ''' <summary>
    ''' For each selected bar, a TOP, LEFT or RIGHT group moves focus to the top-bar combo and a
    ''' BOTTOM group to the bottom combo. Any error exits through L4.
    ''' </summary>
    Private Sub Handle_DoubleClick(ByRef c As ConcreteDetailedSection)

        On Error GoTo L4

        If c.MyRB Is Nothing Then Exit Sub

        Dim nRebs As Integer = c.MyRB.GetUpperBound(0)

        For i = 0 To nRebs
            If c.MyRB(i).IsSelected Then
                Select Case (c.MyRB(i).GROUP).ToUpper

                    Case Is = "TOP"
                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = eTabs.Rebars

                    Case Is = "BOTTOM"
                        CBX_Rbot.Focus()
                        TabControl1.SelectedIndex = eTabs.Rebars

                    Case Is = "LEFT"
                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = eTabs.Rebars

                    Case Is = "RIGHT"
                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = eTabs.Rebars
                End Select

                'Lets see if it is a user rebar group
                If c.MyRB(i).GROUP.ToUpper.StartsWith("GROUP") Then
                    'This is a user rebar group

                    Dim GroupString = c.MyRB(i).GROUP.Substring(6, c.MyRB(i).GROUP.Length - 6)
                    ' The group number comes from text such as "Group 3": Substring(6) yields "3",
                    ' and subtracting 1 gives index 2, matching the 1-based labels made by
                    ' UpdateUserGrid.
                    Dim groupNo As Integer = CInt(GroupString)
                    groupNo = GroupString - 1
                    Dim temp = New FRM_ReinforcementLayerEdit(MyC1.UserRebars(groupNo))
                    ResetDetailedSection()
                    UpdateUserGrid(MyC1, DGV_User)
                    TabControl1.SelectedIndex = eTabs.UserReinforcement
                    Me.Invalidate()

                End If
            End If


        Next

L4:
    End Sub

#End Region

#Region "User Defined Reinforcement"


    ''' <summary>
    ''' Only switches what is shown and enabled: the user-bar controls are shown and the standard
    ''' top and bottom rebar panels are disabled while the box is checked. The model is updated in
    ''' the Click handler.
    ''' </summary>
    Private Sub CHK_UseCustomReinforcement_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseCustomReinforcement.CheckedChanged

        GRB_User.Visible = CHK_UseCustomReinforcement.Checked
        If CHK_UseCustomReinforcement.Checked = True Then
            Panel_Rebars_Bot.Enabled = False
            Panel_Rebars_Top.Enabled = False
        Else
            Panel_Rebars_Bot.Enabled = True
            Panel_Rebars_Top.Enabled = True
        End If

        PAN_UserRebars.Visible = CHK_UseCustomReinforcement.Checked


    End Sub


    ''' <summary>
    ''' Copies the check state into MyC1.UseUserRebars before rebuilding, so ResetDetailedSection
    ''' includes the user bars. It also adds or removes the reinforcement tab without adding it
    ''' twice.
    ''' </summary>
    Private Sub CHK_UseCustomReinforcement_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseCustomReinforcement.Click

        On Error Resume Next
        MyC1.UseUserRebars = CHK_UseCustomReinforcement.Checked
        ResetDetailedSection()

        If CHK_UseCustomReinforcement.Checked = True Then

            If TabControl1.TabPages.Contains(TabReinforcement) = False Then TabControl1.TabPages.Add(TabReinforcement)

        Else
            If TabControl1.TabPages.Contains(TabReinforcement) = True Then TabControl1.TabPages.Remove(TabReinforcement)
        End If

        PIC_Draw1.Invalidate()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Raises the top and bottom counts to at least 2, or 6 for circular sections. It then
    ''' regenerates the user bar lines from the general layout and writes the counts back to the
    ''' text boxes.
    ''' </summary>
    Private Sub BTN_ResetUserBars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ResetUserBars.Click

        On Error Resume Next

        Dim nBarsmin As Integer = 2
        If MyC1.Type = SecType.Circular Then nBarsmin = 6
        MyC1.RStop(0).N = Math.Max(MyC1.RStop(0).N, nBarsmin)
        MyC1.RSbot(0).N = Math.Max(MyC1.RSbot(0).N, nBarsmin)

        MyC1.UserRebars.Clear()
        MyC1.ResetUserBarLinesFromGeneral(DetailSec, P3.GeneralInfo)
        TXT_NRbot.Text = MyC1.RSbot(0).N
        TXT_NRtop.Text = MyC1.RStop(0).N
        UpdateUserGrid(MyC1, DGV_User)
        ResetDetailedSection()

    End Sub


    ''' <summary>
    ''' Rebuilds the grid with one row per user layer, labelled "Group n" from 1, together with its
    ''' bar count and bar name. A layer list of Nothing leaves the grid empty.
    ''' </summary>
    Private Sub UpdateUserGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)

        D.Rows.Clear()
        If C.UserRebars IsNot Nothing Then
            For i = 0 To C.UserRebars.Count - 1
                D.Rows.Add()
                D.Item(0, i).Value = "Group " & i + 1
                D.Item(1, i).Value = CStr(C.UserRebars(i).nBars) & " bars " & C.UserRebars(i).R.Name
            Next
        End If

    End Sub
    ''' <summary>
    ''' Releases all add-toggle buttons. Setting COMM_Current to 0 also makes PIC1_Paint stop
    ''' drawing the temporary preview bars.
    ''' </summary>
    Private Sub ResetAddCommands()
        Me.TOG_Add_Circular.Pressed = False
        Me.TOG_Add_Line.Pressed = False
        Me.TOG_Add_Single.Pressed = False
        COMM_Current = 0
    End Sub
    ''' <summary>
    ''' Removes every user rebar layer, then refreshes the grid and the drawing.
    ''' </summary>
    Private Sub BTN__Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_.Click

        On Error Resume Next

        MyC1.UserRebars.Clear()
        UpdateUserGrid(MyC1, DGV_User)
        ResetDetailedSection()

    End Sub

#End Region

End Class

End Namespace
