' Edits the concrete section picked in LST_ConcreteSections, whose index n selects both the data
' record MyC1(n) and its drawable counterpart DetailSec(n). Text boxes, rebar combo boxes and type
' buttons write into MyC1(n) and then call ResetDetailedSection, which rebuilds DetailSec(n) and
' invalidates PIC_Draw1 so that Paint redraws it. Paint also stores the drawing scale in SCL, and
' the mouse handlers divide by it to turn pixels into section coordinates, so a rebuild and a
' paint must come before coordinates mean anything. Adding user rebars is a small state machine
' shared through COMM_Current, ClickIs, Spos1, Spos2 and tempBars: the toggle buttons choose the
' command, mouse moves draw a preview and clicks store the finished layer. A double-click sends
' the user from a selected bar to the control or editor that owns it.
Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only after the shared Validating handler below has accepted the text, so the count
    ''' written to RSbot(0).N is already at least 2. The error icon is cleared first, then the
    ''' detailed section is rebuilt and the form repainted.
    ''' </summary>
    Private Sub TXT_Nrbot_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_NRbot.Validated
        ErrorProvider1.SetError( _
            CType(sender, Control), "")


        Dim VAL As String = sender.text
        Dim n As Integer

        n = LST_ConcreteSections.SelectedIndex
        MyC1(n).RSbot(0).N = sender.Text


        ResetDetailedSection(n)
        Invalidate()

    End Sub

    ''' <summary>
    ''' Shared by the top and bottom count boxes. Any exception from the numeric check or from the
    ''' implicit String-to-Integer conversion is caught, shown as the control's error, and cancels
    ''' validation so focus stays in the box. Because n is an Integer, fractional text is rounded,
    ''' and "2.5" becomes 2. Any count below 2 is then raised to 2 and written back, so typing 1
    ''' leaves 2 in the box.
    ''' </summary>
    Private Sub TXT_nRtop_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_NRtop.Validating, TXT_NRbot.Validating
        Dim n As Integer

        Try
            'Text must be numeric
            ValidatePositiveNumber(sender)
            n = sender.text
            If n < 2 Then
                n = 2 'ked that user typed 1 rebar
                sender.text = n
            End If

        Catch ex As Exception

            e.Cancel = True
            ErrorProvider1.SetError( _
              CType(sender, Control), ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps DetailSec in step with MyC1 and rebuilds entry n from the current section data. When
    ''' the section uses user-defined rebars, ShowTransformed is turned off. Type code 7 is passed
    ''' on as composite, and the project-wide concrete, rebar steel and general settings are passed
    ''' along with it. n is not modified even though it is passed ByRef.
    ''' </summary>
    Private Sub ResetDetailedSection(ByRef n As Integer)

        Dim ShowTransformed As Boolean = True
        If MyC1(n).UseUserRebars Then ShowTransformed = False

        Dim IsComposite As Boolean
        Dim iMax As Integer

        ' Grows the array only when it is shorter than MyC1. For example, if MyC1 runs 0..4 and
        ' DetailSec runs 0..2, DetailSec is resized to 0..4, its first three entries are kept and
        ' the two new slots stay Nothing until the next line fills slot n.
        If DetailSec.GetUpperBound(0) < MyC1.GetUpperBound(0) Then
            iMax = MyC1.GetUpperBound(0)
            ReDim Preserve DetailSec(iMax)

        End If


        If DetailSec(n) Is Nothing Then DetailSec(n) = New ConcreteDetailedSection

        If MyC1(n).Type = 7 Then
            IsComposite = True
        End If


        ' The rebuilt section does not appear until PIC_Draw1 repaints, which is why the picture
        ' box is invalidated afterwards.
        DetailSec(n).SetFromConcreteSection(MyC1(n),
                                        0,
                                        ShowTransformed,
                                        IsComposite,
                                        0,
                                        0,
                                        isBeam,
                                        MyRCsolver.GeneralMode, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        PIC_Draw1.Invalidate()



    End Sub
    ''' <summary>
    ''' On Error Resume Next skips any failing statement and continues with the next one, so a
    ''' missing selection during form load does not stop the handler. The chosen bar and the count
    ''' from TXT_NRtop go into RStop(0), and the area is the bar's area times the count rounded to 3
    ''' decimals, so a bar area of 2.011 with 4 bars gives 8.044.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    CBX_Rtop.SelectedIndexChanged

        'ignore errors that may arise from other events trigered when form loads
        On Error Resume Next

        Dim n As Integer
        Dim Si As Integer
        Dim RebStr As String

        n = LST_ConcreteSections.SelectedIndex

        Si = sender.SelectedIndex
        RebStr = sender.SelectedItem


        ' A SelectedIndex of -1 means no item is chosen, so the stored bars stay unchanged, but
        ' the section is still rebuilt below.
        If Si >= 0 Then
            MyC1(n).RStop(0).R = RebarFrom(Rebars, RebStr)
            MyC1(n).RStop(0).N = TXT_NRtop.Text
            MyC1(n).RStop(0).Ast = Math.Round(MyC1(n).RStop(0).R.Ast * MyC1(n).RStop(0).N, 3)
            ' When nWgeneral is 1, the bottom layer is overwritten with the top layer's bar, count
            ' and area, keeping both identical. The bottom handler does not copy anything back to
            ' the top.
            If nWgeneral = 1 Then
                MyC1(n).RSbot(0).R = MyC1(n).RStop(0).R
                MyC1(n).RSbot(0).N = MyC1(n).RStop(0).N
                MyC1(n).RSbot(0).Ast = MyC1(n).RStop(0).Ast

            End If

        End If

        ResetDetailedSection(n)

    End Sub


    ''' <summary>
    ''' Mirror of the top handler for RSbot(0), with the count taken from TXT_NRbot and no copying
    ''' to the other layer.
    ''' </summary>
    Private Sub CBX_Rbot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
CBX_Rbot.SelectedIndexChanged


        'ignore errors that may arise from other events trigered when form loads
        On Error Resume Next

        Dim n As Integer
        Dim Si As Integer
        Dim RebStr As String


        n = LST_ConcreteSections.SelectedIndex

        Si = sender.SelectedIndex
        RebStr = sender.SelectedItem

        If Si >= 0 Then
            MyC1(n).RSbot(0).R = RebarFrom(Rebars, RebStr)
            MyC1(n).RSbot(0).N = TXT_NRbot.Text
            MyC1(n).RSbot(0).Ast = Math.Round(MyC1(n).RSbot(0).R.Ast * MyC1(n).RSbot(0).N, 3)
        End If

        ResetDetailedSection(n)

    End Sub

    ''' <summary>
    ''' Unlike the top and bottom handlers, this one has no error suppression and does not rebuild
    ''' or repaint the detailed section. It only stores the chosen bar in Rv with its area rounded
    ''' to 3 decimals.
    ''' </summary>
    Private Sub CBX_Rv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    CBX_Rv.SelectedIndexChanged
        Dim n As Integer
        Dim Si As Integer
        Dim RebStr As String


        n = LST_ConcreteSections.SelectedIndex

        Si = CBX_Rv.SelectedIndex
        RebStr = CBX_Rv.SelectedItem

        If Si >= 0 Then
            MyC1(n).Rv = RebarFrom(Rebars, RebStr)

            MyC1(n).Rv.Ast = Math.Round(MyC1(n).Rv.Ast, 3)
        End If


    End Sub


    ''' <summary>
    ''' A blank or single-space width counts as 0. Any other text is converted implicitly to Double,
    ''' which throws on non-numeric input. The estimate form is built with the section index and BF,
    ''' and BF is then written to the text box and to MyC1(n).Bf before the rebuild.
    ''' </summary>
    Private Sub BTN_EST_Beff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_Beff.Click

        Dim n As Integer
        Dim BF As Double
        n = LST_ConcreteSections.SelectedIndex

        If TXT_Bf.Text = "" Or TXT_Bf.Text = " " Then
            BF = 0
        Else
            BF = TXT_Bf.Text
        End If

        Dim EstWnd As FRM_Estimate_Beff = New FRM_Estimate_Beff(0, n, BF)
        TXT_Bf.Text = BF
        MyC1(n).Bf = BF
        ResetDetailedSection(n)
    End Sub

    ''' <summary>
    ''' The same blank-as-zero rule applies to the cover. After the clearance form is built, the one
    ''' value cc is copied into the general, top and bottom cover boxes. The saved combo indices are
    ''' then reassigned, and any change of index raises their SelectedIndexChanged handlers, which
    ''' update the section.
    ''' </summary>
    Private Sub BTN_EST_Clearance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EST_Clearance.Click
        Dim n As Integer

        n = LST_ConcreteSections.SelectedIndex

        Dim ntop As Integer = CBX_Rtop.SelectedIndex
        Dim nbot As Integer = CBX_Rv.SelectedIndex
        Dim cc As Double
        If TXT_C.Text = "" Or TXT_C.Text = " " Then
            cc = 0
        Else
            cc = TXT_C.Text
        End If

        Dim EstWnd As FRM_ClearenceCalculations = New FRM_ClearenceCalculations(ntop, nbot, cc, n)
        TXT_C.Text = cc
        TXT_Ctop.Text = cc
        TXT_Cbot.Text = cc

        CBX_Rtop.SelectedIndex = ntop
        CBX_Rv.SelectedIndex = nbot


    End Sub


    ''' <summary>
    ''' Each type button keeps its type code in Tag, which is assigned to Type through implicit
    ''' conversion. Codes 0 to 3 fill only zero flange and web sizes with defaults. For example,
    ''' with H = 0.8, code 0 gives Tf = 0.2, Tw = 0.4 and Bf = 1.2. In codes 1 to 3, Bf is derived
    ''' from Tw before Tw is derived from Bf, so when both are zero they both stay zero.
    ''' </summary>
    Private Sub BTN_Type_Rect_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles _
BTN_Type_Gamma.Click, _
BTN_Type_T_section.Click, _
BTN_Type_ReverseT.Click, _
BTN_Type_Rect.Click,
BTN_Type_Circular.Click,
BTN_CircularHollow.Click, BTN_Octagon.Click,
BTN_Steel.Click, BTN_Timber.Click



        ' With Resume Next, a failing step such as indexing MyC1 with -1 is skipped, and the tab,
        ' image and repaint calls still run.
        On Error Resume Next
        Dim Ti As Integer


        MyC1(LST_ConcreteSections.SelectedIndex).Type = sender.tag
        Ti = MyC1(LST_ConcreteSections.SelectedIndex).Type

        Select Case Ti

            Case 0

                If MyC1(LST_ConcreteSections.SelectedIndex).Tf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).H / 4, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Tw = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tw = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).H / 2, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Bf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Bf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Tw * 3, 3)
                End If

            Case 1
                If MyC1(LST_ConcreteSections.SelectedIndex).Tf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).H / 4, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Bf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Bf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Tw * 3, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Tw = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tw = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Bf / 3, 3)
                End If

            Case 2
                If MyC1(LST_ConcreteSections.SelectedIndex).Tf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).H / 4, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Bf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Bf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Tw * 3, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Tw = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tw = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Bf / 3, 3)
                End If

            Case 3
                If MyC1(LST_ConcreteSections.SelectedIndex).Tf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).H / 4, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Bf = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Bf = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Tw * 3, 3)
                End If
                If MyC1(LST_ConcreteSections.SelectedIndex).Tw = 0 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).Tw = Math.Round(MyC1(LST_ConcreteSections.SelectedIndex).Bf / 3, 3)
                End If


            ' Codes 4 and 8 keep their current dimensions, and any code without a case falls
            ' straight through to the common refresh below.
            Case 4


            Case 8


            Case 9
                ' Ensures exactly one steel beam. A single existing beam is kept, while zero or
                ' several beams are replaced by one new PositionedSteelBeam. H is zeroed and the
                ' concrete and user-rebar controls are hidden or disabled.
                If MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS.Count <> 1 Then
                    MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS.Clear()
                    MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS.Add(New PositionedSteelBeam)
                End If
                MyC1(LST_ConcreteSections.SelectedIndex).HasSteelBeams = True
                MyC1(LST_ConcreteSections.SelectedIndex).UseUserRebars = False
                MyC1(LST_ConcreteSections.SelectedIndex).H = 0
                CHK_SteelSecHasConc.Checked = False
                GroupBox7.Visible = False
                GRB_UserRebars.Enabled = False


            Case 10
                MyC1(LST_ConcreteSections.SelectedIndex).SteelBMS.Clear()
                MyC1(LST_ConcreteSections.SelectedIndex).HasSteelBeams = False
                MyC1(LST_ConcreteSections.SelectedIndex).UseUserRebars = False
                GRB_UserRebars.Enabled = False

        End Select


        ChangeTabs(MyC1(LST_ConcreteSections.SelectedIndex))

        ' SCL is zeroed here and recomputed by the next Paint from the picture box size.
        SCL = 0
        UpdateSectionImageOptions(MyC1(LST_ConcreteSections.SelectedIndex))
        ' The index is saved and reassigned around the rebuild so that the same section stays
        ' selected afterwards.
        With LST_ConcreteSections
            Dim temp As Integer = .SelectedIndex
            ResetDetailedSection(temp)
            .SelectedIndex = temp
        End With

        UpdateMyWaleForm(MyC1(LST_ConcreteSections.SelectedIndex))

        PIC_Draw1.Invalidate()
        Me.Invalidate()

    End Sub


    ''' <summary>
    ''' On Error GoTo L0 abandons the rest of the drawing at the first error, for example when
    ''' DetailSec(n) does not exist yet. The scale is recomputed from the picture box size on every
    ''' paint and stored in SCL for the mouse handlers.
    ''' </summary>
    Private Sub PIC1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PIC_Draw1.Paint

        'ignore errors that may arise from other events trigered when form loads
        On Error GoTo L0

        Dim n As Integer
        n = LST_ConcreteSections.SelectedIndex

        SCL = DetailSec(n).SetDrawScale(0, 0, PIC_Draw1.Height, PIC_Draw1.Width, LocalInfo)

        Dim IsComposite As Boolean = False
        If MyC1(n).Type = 7 Then
            IsComposite = True
        End If

        DetailSec(n).Draw(e.Graphics, IsComposite, True, SCL, 0, 0, LocalInfo, DetailSec(n).GRP, CUR_SEC_VIEW, False, True)
        DetailSec(n).DrawSelectedDetectionPaths(e.Graphics)


        ' Preview bars in tempBars are drawn in black only while an add command is active.
        ' ResetAddCommands and the toggle handlers set COMM_Current to 0 to end it.
        If COMM_Current >= 1 Then

            DetailSec(n).DrawPositionedRebars(e.Graphics, tempBars, False, 0, 0, SCL, Math.Max(SCL, 1) * 10, LocalInfo, Color.Black)

        End If

L0:


    End Sub


    ''' <summary>
    ''' Updates the hover highlight and converts the pointer to section coordinates. For example,
    ''' with LocalInfo.Left = -200, Top = 300 and SCL = 0.5, pixel (100, 100) maps to x = -200 +
    ''' 100/0.5 = 0 and y = 300 - 100/0.5 = 100. Y is subtracted because pixel rows grow downward.
    ''' </summary>
    Public Sub PIC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.MouseMove


        On Error Resume Next


        Dim n As Integer
        Dim Dt As String
        Dim RX, RY As Double

        n = LST_ConcreteSections.SelectedIndex

        DetailSec(n).SetDetectionStates(e.X, e.Y)
        PIC_Draw1.Invalidate()

        RX = Math.Round(LocalInfo.Left + (e.X) / SCL, 0)
        RY = Math.Round(LocalInfo.Top - (e.Y) / SCL, 0)


        LAB_X.Text = "x: " & RX & " mm"
        LAB_Y.Text = "y: " & RY & " mm"
        ' The bar under the cursor is described by default, and the command prompts below override
        ' that text.
        Dt = DetailSec(n).ReturnRebarDetectionString

        Select Case COMM_Current

            Case COMM_Draw_RebarLine
                If ClickIs < 1 Then Dt = "Select 1st point for rebar line"
                ' After the first click of a line command, a temporary 4-bar layer from Spos1 to
                ' the cursor is rebuilt on every move, using the section's top bar type, so the
                ' user sees the line before placing it.
                If ClickIs = 1 Then

                    Dt = "Select 2nd point for rebar line"


                    Spos2.x = RX
                    Spos2.y = RY


                    'temporary rebars 
                    tempBars = Nothing
                    Dim t As New ReinforcementLayer
                    t.X1 = Spos1.x
                    t.Y1 = Spos1.y
                    t.X2 = Spos2.x
                    t.Y2 = Spos2.y
                    t.nBars = 4
                    t.R = MyC1(n).RStop(0).R

                    t.Placement = CUR_SEC_VIEW

                    tempBars = Nothing
                    DetailSec(n).Add_ReinforcementLine(t, "temp", tempBars)
                End If
            Case COMM_Draw_RebarSingle
                Dt = "Select point to add rebar"
                ' Before the click, the single-bar preview follows the cursor, and Spos1 is also
                ' moved along with it.
                If ClickIs < 1 Then
                    Dim t As New ReinforcementLayer

                    Spos1.x = RX
                    Spos1.y = RY

                    t.X1 = Spos1.x
                    t.Y1 = Spos1.y

                    t.nBars = 1
                    t.R = MyC1(n).RStop(0).R
                    t.Placement = CUR_SEC_VIEW


                    tempBars = Nothing
                    DetailSec(n).Add_ReinforcementLine(t, "temp", tempBars)
                End If

        End Select

        TXT_Detect.Text = Dt


    End Sub

    ''' <summary>
    ''' Uses the same pixel-to-section conversion as MouseMove, based on the SCL from the last
    ''' paint. In line mode, the first click stores the start point and the second click creates a
    ''' 4-bar layer. In single mode, every click creates a 1-bar layer at the click point. Both
    ''' modes use the top bar type.
    ''' </summary>
    Private Sub PIC_Draw1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.MouseClick

        On Error Resume Next

        Dim X As Double = Math.Round(LocalInfo.Left + (e.X) / SCL, 0)
        Dim Y As Double = Math.Round(LocalInfo.Top - (e.Y) / SCL, 0)
        Dim n As Integer


        Dim myRbL As ReinforcementLayer
        Dim myRbP As ReinforcementLayer
        Dim r As Integer



        Select Case COMM_Current


            Case COMM_Draw_RebarLine

                ClickIs = ClickIs + 1
                If ClickIs = 1 Then

                    Spos1.x = X
                    Spos1.y = Y

                    PIC_Draw1.Invalidate()

                ElseIf ClickIs = 2 Then

                    Spos2.x = X
                    Spos2.y = Y
                    myRbL = New ReinforcementLayer
                    myRbL.X1 = Spos1.x
                    myRbL.Y1 = Spos1.y
                    myRbL.X2 = Spos2.x
                    myRbL.Y2 = Spos2.y
                    myRbL.nBars = 4


                    n = LST_ConcreteSections.SelectedIndex

                    myRbL.R = MyC1(n).RStop(0).R

                    'open new reinforcement layer form to input properties of rebar

                    Dim fpe As New FRM_ReinforcementLayerEdit(myRbL)

                    ' A new entry is appended, and the last index, Count - 1, is then treated as
                    ' its slot and overwritten with the layer built above.
                    MyC1(n).AddReinforcementLine()
                    r = MyC1(n).UserRebars.Count - 1
                    MyC1(n).UserRebars(r) = myRbL


                    ResetDetailedSection(n)

                    UpdateUserGrid(MyC1(n), DGV_User)

                    ' Clearing ClickIs and the toggles ends the command, so the next line needs
                    ' two new clicks and a newly pressed toggle.
                    ClickIs = 0
                    ResetAddCommands()
                    Me.Invalidate()
                    PIC_Draw1.Invalidate()

                End If


            Case COMM_Draw_RebarSingle

                ClickIs = ClickIs + 1
                If ClickIs >= 1 Then

                    myRbP = New ReinforcementLayer

                    Spos1.x = X
                    Spos1.y = Y

                    myRbP.X1 = Spos1.x
                    myRbP.Y1 = Spos1.y

                    ' X2 and Y2 take whatever Spos2 currently holds, which is left over from the
                    ' last line command.
                    myRbP.X2 = Spos2.x
                    myRbP.Y2 = Spos2.y

                    myRbP.nBars = 1

                    n = LST_ConcreteSections.SelectedIndex

                    myRbP.R = MyC1(n).RStop(0).R

                    Dim fpe As New FRM_ReinforcementLayerEdit(myRbP)

                    MyC1(n).AddReinforcementLine()
                    r = MyC1(n).UserRebars.Count - 1
                    MyC1(n).UserRebars(r) = myRbP

                    ResetDetailedSection(n)

                    UpdateUserGrid(MyC1(n), DGV_User)


                    ClickIs = 0
                    ResetAddCommands()
                    Me.Invalidate()
                    PIC_Draw1.Invalidate()

                End If

        End Select


    End Sub

    ''' <summary>
    ''' Passes the current section's detailed drawing to the shared double-click logic. Errors, such
    ''' as having no selection, are ignored.
    ''' </summary>
    Private Sub PIC_Draw1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PIC_Draw1.DoubleClick

        On Error Resume Next
        Handle_DoubleClick(DetailSec(LST_ConcreteSections.SelectedIndex))

    End Sub

    ''' <summary>
    ''' Looks at every selected bar. The named groups TOP, LEFT and RIGHT focus the top rebar combo
    ''' box, and BOTTOM focuses the bottom one, each on the first tab. Group names that start with
    ''' GROUP refer to user layers.
    ''' </summary>
    Private Sub Handle_DoubleClick(ByRef C As ConcreteDetailedSection)

        On Error GoTo L4

        If C.MyRB Is Nothing Then GoTo L4

        For i = 0 To C.MyRB.GetUpperBound(0)
            If C.MyRB(i).IsSelected Then
                Dim SelectedGroupName As String = C.MyRB(i).GROUP.ToUpper
                Select Case SelectedGroupName
                    Case "TOP"

                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = 0

                    Case "BOTTOM"

                        CBX_Rbot.Focus()
                        TabControl1.SelectedIndex = 0

                    Case "LEFT"

                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = 0

                    Case "RIGHT"

                        CBX_Rtop.Focus()
                        TabControl1.SelectedIndex = 0
                End Select

                If C.MyRB(i).GROUP.ToUpper.StartsWith("GROUP") Then
                    ' The text after the first 6 characters is the 1-based group number, matching
                    ' the "Group " labels in UpdateUserGrid. For example, "Group 3" gives "3" and
                    ' index 2.
                    Dim Gstr As String = C.MyRB(i).GROUP.Substring(6, (C.MyRB(i).GROUP.Length - 6))

                    ' CInt throws on a non-numeric suffix, and On Error then jumps to L4, which
                    ' ends the whole loop.
                    Dim gn As Integer = CInt(Gstr)
                    gn = Gstr - 1

                    Dim n As Integer = LST_ConcreteSections.SelectedIndex

                    Dim fpe As New FRM_ReinforcementLayerEdit(MyC1(n).UserRebars(gn))

                    ResetDetailedSection(n)
                    UpdateUserGrid(MyC1(n), DGV_User)
                    TabControl1.SelectedIndex = 1
                    Me.Invalidate()

                End If

            End If

        Next



L4:

    End Sub

    ''' <summary>
    ''' Changes only visibility and enabled state. While custom reinforcement is checked, the
    ''' standard top and bottom rebar panels are disabled and the user-rebar group and panel are
    ''' shown. The section data is updated in the Click handler below.
    ''' </summary>
    Private Sub CHK_UseCustomReinforcement_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseCustomReinforcement.CheckedChanged

        GRB_User.Visible = CHK_UseCustomReinforcement.Checked

        If CHK_UseCustomReinforcement.Checked Then

            Panel_Rebars_Bot.Enabled = False
            Panel_Rebars_Top.Enabled = False
        Else
            Panel_Rebars_Bot.Enabled = True
            Panel_Rebars_Top.Enabled = True

        End If

        PAN_UserRebars.Visible = CHK_UseCustomReinforcement.Checked


    End Sub

    ''' <summary>
    ''' Click is raised by a user click, not by setting Checked in code, so the section's
    ''' UseUserRebars flag changes only through the user. The Reinforcement tab is then added or
    ''' removed to match.
    ''' </summary>
    Private Sub CHK_UseCustomReinforcement_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseCustomReinforcement.Click

        'ignore errors that may arise from other events trigered when form loads
        On Error Resume Next

        Dim n As Integer

        n = LST_ConcreteSections.SelectedIndex

        MyC1(n).UseUserRebars = CHK_UseCustomReinforcement.Checked
        With LST_ConcreteSections
            Dim temp As Integer = .SelectedIndex
            ResetDetailedSection(temp)
            .SelectedIndex = temp
        End With


        If CHK_UseCustomReinforcement.Checked Then
            If Not TabControl1.TabPages.Contains(TabReinforcement) Then TabControl1.TabPages.Add(TabReinforcement)
        Else
            If TabControl1.TabPages.Contains(TabReinforcement) Then TabControl1.TabPages.Remove(TabReinforcement)
        End If

        PIC_Draw1.Invalidate()
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' In general mode 1 or 2, the top and bottom counts are raised to at least 2, so 1 becomes 2
    ''' and 5 stays 5. The user layers are then cleared and regenerated from the general layout. The
    ''' count boxes are refreshed afterwards so that they show the adjusted counts.
    ''' </summary>
    Private Sub BTN_ResetUserBars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_ResetUserBars.Click
        On Error Resume Next

        Dim n As Integer
        n = LST_ConcreteSections.SelectedIndex


        If MyRCsolver.GeneralMode = 1 Or MyRCsolver.GeneralMode = 2 Then

            MyC1(n).RStop(0).N = Math.Max(MyC1(n).RStop(0).N, 2)

            MyC1(n).RSbot(0).N = Math.Max(MyC1(n).RSbot(0).N, 2)
        End If

        MyC1(n).UserRebars.Clear()

        MyC1(n).ResetUserBarLinesFromGeneral(DetailSec(n), Project3D.GeneralInfo)


        TXT_NRbot.Text = MyC1(n).RSbot(0).N
        TXT_NRtop.Text = MyC1(n).RStop(0).N
        UpdateUserGrid(MyC1(n), DGV_User)

        ResetDetailedSection(n)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch with one row per user layer, labelled with its 1-based group
    ''' number and its bar count and bar name. For example, index 0 with 4 bars is shown as "Group
    ''' 1" and "4 bars ...". When there are no user rebars, the grid is left empty.
    ''' </summary>
    Private Sub UpdateUserGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        D.Rows.Clear()
        If C.UserRebars Is Nothing Then Exit Sub
        For i = 0 To C.UserRebars.Count - 1
            D.Rows.Add()
            D.Item(0, i).Value = "Group " & i + 1
            D.Item(1, i).Value = C.UserRebars(i).nBars & " bars " & C.UserRebars(i).R.Name
        Next

    End Sub

    ''' <summary>
    ''' One row per positioned steel beam, labelled "Section k" and showing the beam's description.
    ''' With no beams the grid stays empty.
    ''' </summary>
    Private Sub UpdateSteelSectionGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        D.Rows.Clear()
        If C.SteelBMS.Count = 0 Then Exit Sub
        For i = 0 To C.SteelBMS.Count - 1
            D.Rows.Add()
            D.Item(0, i).Value = "Section " & i + 1
            D.Item(1, i).Value = ": " & C.SteelBMS(i).BM.DES
        Next

    End Sub

    ''' <summary>
    ''' One row per prestress strand group, numbered from 1, showing its set count and strand name.
    ''' </summary>
    Private Sub UpdatePrestressUserGrid(ByRef C As ConcreteSection, ByRef D As DataGridView)
        D.Rows.Clear()
        If C.PRS.PrestressStrands.Count = 0 Then Exit Sub
        For i = 0 To C.PRS.PrestressStrands.Count - 1
            D.Rows.Add()
            D.Item(0, i).Value = "Group " & i + 1
            D.Item(1, i).Value = C.PRS.PrestressStrands(i).nBars & " set " & C.PRS.PrestressStrands(i).R.Name
        Next

    End Sub


    ''' <summary>
    ''' COMM_Current is cleared first, so releasing the toggle ends any command. Pressing it
    ''' releases the other two toggles and clears the preview so that no stale bars are painted.
    ''' </summary>
    Private Sub TOG_Add_Line_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_Add_Line.Click
        COMM_Current = 0
        If TOG_Add_Line.Pressed Then
            COMM_Current = COMM_Draw_RebarLine

            TOG_Add_Single.Pressed = False
            TOG_Add_Circular.Pressed = False
            tempBars = Nothing

        End If


    End Sub


    ''' <summary>
    ''' Same scheme for the single-bar command.
    ''' </summary>
    Private Sub TOG_Add_Single_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_Add_Single.Click
        COMM_Current = 0
        If TOG_Add_Single.Pressed Then
            COMM_Current = COMM_Draw_RebarSingle
            TOG_Add_Line.Pressed = False
            TOG_Add_Circular.Pressed = False
            tempBars = Nothing

        End If

    End Sub



    ''' <summary>
    ''' Same scheme for the circular command. MouseMove and MouseClick have no case for it, so it
    ''' only changes the toggles, the command and the preview.
    ''' </summary>
    Private Sub TOG_Add_Circular_PressedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TOG_Add_Circular.Click
        COMM_Current = 0
        If TOG_Add_Circular.Pressed Then
            COMM_Current = COMM_Draw_RebarCircle
            TOG_Add_Line.Pressed = False
            TOG_Add_Single.Pressed = False
            tempBars = Nothing


        End If


    End Sub

    ''' <summary>
    ''' Called after a bar is placed. It releases all three toggles and sets COMM_Current to 0,
    ''' which Paint's check of 1 or more treats as having no active command.
    ''' </summary>
    Private Sub ResetAddCommands()
        TOG_Add_Circular.Pressed = False
        TOG_Add_Line.Pressed = False
        TOG_Add_Single.Pressed = False
        COMM_Current = 0
    End Sub


End Class
End Namespace
