' Event handlers for a five-tab 3D model wizard built with Windows Forms, reading and updating the
' shared P3 data and several module-level fields. BTN_Next and BTN_Previous move between tabs, and
' the last Next calls BTNOk_Click. Text boxes are checked in Validating handlers that throw into a
' shared pattern: on failure the event is cancelled and ErrorProvider1 shows the message, and
' Validated clears it. The model-type combo and the perimeter, wall-perimeter and surface radio
' buttons enable or hide groups of controls in step with each other. Copy helpers snapshot and
' restore perimeters and nodes through ByRef list and array parameters.
Imports System.ComponentModel
Namespace DEEPEX2014
Partial Public Class FRM_3Dwizard
    Inherits Form

    ''' <summary>
    ''' Fills X/Y/Z with the coordinates of the chosen perimeter's N1 node, and IsVAR decides
    ''' whether N1 indexes NODES or NODES_VAR. Any exception, such as an out-of-range index, is
    ''' swallowed and the boxes keep their old text.
    ''' </summary>
    Private Sub CBX_Per_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Per.SelectedIndexChanged
        Try
            Dim i As Integer = CBX_Per.SelectedIndex

            ' No selection (-1) returns here, so the coordinate boxes keep their current values.
            If i < 0 Then Exit Sub
            Dim p As Perimeter3D = P3.Perimeters3D(i)
            If p.IsVAR = False Then
                TXT_X.Text = P3.NODES(p.N1).X
                TXT_Y.Text = P3.NODES(p.N1).Y
                TXT_Z.Text = P3.NODES(p.N1).Z
            Else
                TXT_X.Text = P3.NODES_VAR(p.N1).X
                TXT_Y.Text = P3.NODES_VAR(p.N1).Y
                ' Z is indexed for varying nodes, so only its first entry is shown.
                TXT_Z.Text = P3.NODES_VAR(p.N1).Z(0)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same body as CHK_New_Click_1, and it acts only when model index 0 is selected. Ticking
    ''' forces a new wall perimeter and locks out the existing-perimeter choice. Unticking
    ''' re-enables GroupBox2 and offers existing perimeters only if there is at least one.
    ''' </summary>
    Private Sub CHK_NewPer_CheckedChanged(sender As Object, e As EventArgs)

        'Only enable radio button that will work

        If Not CBX_3DMODEL.SelectedIndex = 0 Then Exit Sub
        If CHK_NewPer.Checked Then
            GroupBox2.Enabled = False
            RB_NewWallPerimeter.Checked = True
            RB_UseExistingWallPerimeter.Enabled = False
            CBX_WP.Enabled = False
            Exit Sub
        End If
        GroupBox2.Enabled = True
        Try
            ' del is Count - 1, so "Not del < 0" means at least one wall perimeter exists; with
            ' none, the new-perimeter option is forced.
            Dim del = P3.WallPerimeters.Count - 1
            If Not del < 0 Then
                RB_UseExistingWallPerimeter.Enabled = True
                CBX_WP.Enabled = True
            Else
                RB_NewWallPerimeter.Checked = True
                RB_NewWallPerimeter.Enabled = True
                RB_UseExistingWallPerimeter.Enabled = False
                CBX_WP.Enabled = False
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Checks in a fixed order: empty, then non-numeric, then negative, and each check throws with
    ''' the message the caller shows. For example "-3" passes IsNumeric and CLng, then CDbl gives -3
    ''' &lt; 0 and throws. "2.5" passes, and the text is left unrounded. sender is untyped, so .Text
    ''' is resolved at run time.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender)
        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")
        Dim s As String = sender.Text
        Dim iRet As Boolean = IsNumeric(s)
        If Not iRet Then Throw New Exception("Enter a numeric value")
        If iRet Then
            ' A value beyond the Long range throws, and the calling handler shows that message.
            Dim res As Long = CLng(sender.Text)
            If CDbl(sender.Text) < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub
    ''' <summary>
    ''' An empty box is set to "0" and accepted. Otherwise only the numeric check applies, so
    ''' negative numbers pass.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender)
        If sender.Text.Length = 0 Then sender.Text = "0" : Exit Sub
        Dim s As String = sender.Text
        Dim iRet As Boolean = IsNumeric(s)
        If Not iRet Then Throw New Exception("Enter a numeric value")
    End Sub


    ''' <summary>
    ''' Validated fires only when Validating was not cancelled, so this clears an error icon left
    ''' from an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_dim_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated, TXT_Z.Validated, TXT_Y.Validated, TXT_DX.Validated, TXT_Rsegs.Validated, TXT_R.Validated, TXT_Theta.Validated, TXT_DY.Validated, TXT_StageZero.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until a valid number is entered.
    ''' </summary>
    Private Sub TXT_coord_Validating(sender As Object, e As CancelEventArgs) Handles TXT_X.Validating, TXT_Z.Validating, TXT_Y.Validating
        Try
            ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' After the positive-number check, the value is compared with a minimum chosen by unit system:
    ''' 4 for UnitSystem 1 and 2 for UnitSystem 2. Any other unit system leaves MinDim at 0, so no
    ''' prompt appears. Example: UnitSystem 1 and "3" gives a prompt, and Yes replaces the text with
    ''' "4". No keeps 3 and the value is accepted.
    ''' </summary>
    Private Sub TXT_DX_Validating(sender As Object, e As CancelEventArgs) Handles TXT_DX.Validating, TXT_R.Validating, TXT_DY.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim MinDim As Double
            Select Case P3.GeneralInfo.UnitSystem
                Case 1
                    MinDim = 4
                Case 2
                    MinDim = 2
            End Select
            Dim S As String
            Dim resp As Integer
            Dim res As Double = CDbl(sender.text)
            If res < MinDim Then
                S = "Typical dimensions are greater than " & CStr(MinDim) & vbCrLf
                S = S & "Would you like to use " & CStr(MinDim) & "?"
                resp = MsgBox(S, MsgBoxStyle.YesNo, MyProgName & ": Recommendation")
                ' MsgBox returns a MsgBoxResult, compared here with vbYes.
                If resp = vbYes Then
                    sender.text = MinDim
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Positive-number check first, then a recommendation of at least 6 segments. CInt rounds, so
    ''' "7.6" becomes 8, and writing nPts back stores "8". Entering "4" prompts, and Yes stores "6".
    ''' </summary>
    Private Sub TXT_Rsegs_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Rsegs.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim MinDim As Double = 6
            Dim S As String
            Dim resp As Integer
            Dim nPts As Integer = CInt(sender.text)
            If nPts < MinDim Then
                S = "Typically " & CStr(MinDim) & " or more segments are used for circular shafts." & vbCrLf
                S = S & "Would you like to use " & CStr(MinDim) & " number of segments?"
                resp = MsgBox(S, MsgBoxStyle.YesNo, MyProgName & ": Recommendation")
                If resp = vbYes Then
                    nPts = MinDim
                End If
            End If
            sender.text = nPts
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Empty text becomes "0" through ValidateNumber. Bounds are inclusive, so -360 and 360 pass
    ''' and 400 fails with the message shown.
    ''' </summary>
    Private Sub TXT_THETA_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Theta.Validating
        Try
            ValidateNumber(sender)
            Dim MinDim As Double = -360 'Degrees
            Dim MaxDim As Double = 360
            Dim S As String
            Dim Theta As Double = CDbl(sender.text)
            If Theta < MinDim Or Theta > MaxDim Then
                S = "Rotation angle must be between 360 and -360 degrees" & vbCrLf
                Throw New Exception(S)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Empty text becomes "0". A negative value resets the box to "0" but still cancels and shows
    ''' the message. Fractions are rounded by CInt, so "2.7" is rewritten as "3".
    ''' </summary>
    Private Sub TXT_StageZero_Validating(sender As Object, e As CancelEventArgs) Handles TXT_StageZero.Validating
        Try
            ValidateNumber(sender) ' <-! Use to ensure correct type
            Dim MinDim As Double = 6
            Dim S As String
            Dim stg As Integer = CInt(sender.text)
            If stg < 0 Then
                S = "Initial stage must be Zero or greater."
                sender.text = 0
                Throw New Exception(S)
            End If
            sender.text = stg
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Handles Click, so Checked already holds the state the click produced.
    ''' </summary>
    Private Sub CHK_New_Click_1(sender As Object, e As EventArgs) Handles CHK_NewPer.Click
        If Not CBX_3DMODEL.SelectedIndex = 0 Then Exit Sub
        If CHK_NewPer.Checked Then
            GroupBox2.Enabled = False
            RB_NewWallPerimeter.Checked = True
            RB_UseExistingWallPerimeter.Enabled = False
            CBX_WP.Enabled = False
            Exit Sub
        End If
        GroupBox2.Enabled = True
        Try
            ' At least one wall perimeter is needed before the existing-perimeter choice is
            ' offered.
            Dim del = P3.WallPerimeters.Count - 1
            If Not del < 0 Then
                RB_UseExistingWallPerimeter.Enabled = True
                CBX_WP.Enabled = True
            Else
                RB_NewWallPerimeter.Checked = True
                RB_NewWallPerimeter.Enabled = True
                RB_UseExistingWallPerimeter.Enabled = False
                CBX_WP.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting CHK_NewPer.Checked from code does not raise its Click event, so CHK_New_Click_1 does
    ''' not run as a result of this.
    ''' </summary>
    Private Sub RadioButton2_Click_1(sender As Object, e As EventArgs) Handles RB_NewWallPerimeter.Click
        If RB_NewWallPerimeter.Checked Then
            CBX_WP.Enabled = False
            CHK_NewPer.Checked = True
        Else
            Try
                ' If reading P3.WallPerimeters.Count throws, the Catch leaves the combo disabled
                ' instead.
                Dim Del = P3.WallPerimeters.Count - 1
                CBX_WP.Enabled = True
            Catch ex As Exception
                CBX_WP.Enabled = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same body as RadioButton2_Click_1; it tests RB_NewWallPerimeter, not the clicked button.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RB_UseExistingWallPerimeter.Click
        If RB_NewWallPerimeter.Checked Then
            CBX_WP.Enabled = False
            CHK_NewPer.Checked = True
        Else
            Try
                Dim Del = P3.WallPerimeters.Count - 1
                CBX_WP.Enabled = True
            Catch ex As Exception
                CBX_WP.Enabled = False
            End Try

        End If
    End Sub

    ''' <summary>
    ''' With no 3D surfaces, the thrown exception lands in the Catch, which disables the
    ''' existing-surface option and its combo. Otherwise the combo is enabled only while RB_SUR2 is
    ''' unchecked.
    ''' </summary>
    Private Sub RadioButton2_Click_2(sender As Object, e As EventArgs) Handles RB_SUR2.Click
        Try
            If P3.Surfaces3D.Count = 0 Then Throw New Exception()
            If RB_SUR2.Checked Then
                CBX_SUR.Enabled = False
            Else
                CBX_SUR.Enabled = True
            End If
        Catch ex As Exception
            RB_Sur0.Enabled = False
            CBX_SUR.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Same body as RadioButton2_Click_2, shared by both surface radio buttons.
    ''' </summary>
    Private Sub RadioButton1_Click_1(sender As Object, e As EventArgs) Handles RB_Sur0.Click
        Try
            If P3.Surfaces3D.Count = 0 Then Throw New Exception()
            If RB_SUR2.Checked Then
                CBX_SUR.Enabled = False
            Else
                CBX_SUR.Enabled = True
            End If
        Catch ex As Exception
            RB_Sur0.Enabled = False
            CBX_SUR.Enabled = False
        End Try
    End Sub

    Private Sub InitFormLocale()

        Call MOD_Localization.InitFormLocale(Me)

    End Sub

    Private Sub RB_Rect_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Rect.CheckedChanged
        PAN_RECT.Visible = RB_Rect.Checked
    End Sub

    ''' <summary>
    ''' A disabled text box cannot take focus, so the radius and segment Validating handlers don't
    ''' run while the circular option is off.
    ''' </summary>
    Private Sub RB_Circ_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Circ.CheckedChanged
        PAN_CIRC.Visible = RB_Circ.Checked
        TXT_R.Enabled = RB_Circ.Checked
        TXT_Rsegs.Enabled = RB_Circ.Checked
        PAN_CIRC.Enabled = RB_Circ.Checked
    End Sub

    Private Sub BTN_Next_Click(sender As Object, e As EventArgs) Handles BTN_Next.Click
        ' Copied on every Next click, whatever tab is current.
        Calculator3D.RedistributeUnbalancedAxialWalerLoads = Me.CHK_Unbalanced.Checked

        ' Tabs 0 to 3 advance by one. On tab 0, models 2 and 3 need a TAB file first. The move
        ' from 3 to 4 changes the caption to "Ok", and on tab 4 Next finishes by calling
        ' BTNOk_Click.
        Select Case TabControl1.SelectedIndex
            Case 0
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If

                If CBX_3DMODEL.SelectedIndex = 2 Or CBX_3DMODEL.SelectedIndex = 3 Then
                    If LAB_TAB_FILE.Text = "" Then
                        Dim S As String = "You have not selected a TAB delimited file for importing points"
                        MsgBox(S, MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                        ' Exit Select skips the tab change, so the user stays on tab 0.
                        Exit Select
                    End If
                End If
                TabControl1.SelectedIndex = 1
            Case 1
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If

                TabControl1.SelectedIndex = 2
            Case 2
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If
                TabControl1.SelectedIndex = 3
            Case 3
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Ok"
                Else
                    Me.BTN_Next.Text = "Ok"
                End If

                TabControl1.SelectedIndex = 4
            Case 4
                ' The file is checked again, because the user may reach this tab without passing
                ' the tab 0 check. Without a file the wizard returns to tab 0 rather than
                ' finishing.
                If CBX_3DMODEL.SelectedIndex = 2 Or CBX_3DMODEL.SelectedIndex = 3 Then
                    If LAB_TAB_FILE.Text = "" Then
                        Dim S As String = "You have not selected a TAB delimited file for importing points"
                        MsgBox(S, MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                        TabControl1.SelectedIndex = 0
                        Exit Select
                    End If
                End If

                Call BTNOk_Click()
        End Select
    End Sub

    ''' <summary>
    ''' Steps back one tab and restores the Next caption replaced on the last tab. Tab 0 has no
    ''' case, so Previous does nothing there.
    ''' </summary>
    Private Sub BTN_Previous_Click(sender As Object, e As EventArgs) Handles BTN_Previous.Click
        Select Case TabControl1.SelectedIndex
            Case 1
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If
                TabControl1.SelectedIndex = 0
            Case 2
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If
                TabControl1.SelectedIndex = 1
            Case 3
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If
                TabControl1.SelectedIndex = 2
            Case 4
                Me.BTN_Previous.Visible = True
                If LangNumber = 1 Then
                    Me.BTN_Next.Text = "Successivo"
                Else
                    Me.BTN_Next.Text = "Next"
                End If
                TabControl1.SelectedIndex = 3
        End Select

    End Sub

    Private Sub CBX_3DMODEL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_3DMODEL.SelectedIndexChanged
        Dim easy As Boolean
        Dim hard As Boolean
        Dim ftab As Boolean
        Dim easyEnabled As Boolean = True
        Dim rectStrut As Boolean

        ' Index 0 enables the easy group and shows rectangular struts. Index 1 enables GroupBox2.
        ' Index 2 enables GroupBox2 and shows the TAB-file group. Index 3 shows the TAB-file group
        ' with GroupBox2 disabled. Any other index, including -1, leaves every flag False.
        Select Case CBX_3DMODEL.SelectedIndex
            Case 0
                easy = True
                rectStrut = True
            Case 1
                hard = True
            Case 2
                hard = True
                ftab = True
            Case 3
                hard = Not True
                ftab = True

        End Select
        ' easyEnabled is never changed from True, so GroupBox1 and GroupBox3 are always enabled
        ' here.
        GroupBox1.Enabled = easyEnabled
        GroupBox3.Enabled = easyEnabled
        GroupBox2.Enabled = hard
        GRB_Easy.Enabled = easy
        GRB_FTAB.Visible = ftab
        GRB_RECT_STRUTS.Visible = rectStrut

    End Sub

    Private Sub BTN_EditSurface_Click(sender As Object, e As EventArgs) Handles BTN_EditSurface.Click
        Dim I As Integer = CBX_Per.SelectedIndex
        ' A CBX_Per index of -1 reaches Perimeters3D as -1, which is out of range.
        Dim F As New FRM_3DPerimeterWiz(P3.Perimeters3D(I))

        ' PerimeterWasEditedB is only ever set to True here, never cleared.
        If F.GetVals Then
            PerimeterWasEditedB = True
        End If
    End Sub

    ''' <summary>
    ''' Snapshots perimeters and both node collections into the temp fields;
    ''' CopyTemp3DItemsBackToOriginal swaps the arguments to restore them.
    ''' </summary>
    Private Sub CopyTemp3DItems()
        CopyPerimetersToTemp(P3.Perimeters3D, tempPERS)
        CopyNodesTemp(P3.NODES, NodesTemp)
        CopyNodesVarTemp(P3.NODES_VAR, NodesVarTemp)

    End Sub

    Private Sub CopyTemp3DItemsBackToOriginal()
        CopyPerimetersToTemp(tempPERS, P3.Perimeters3D)
        CopyNodesTemp(NodesTemp, P3.NODES)
        CopyNodesVarTemp(NodesVarTemp, P3.NODES_VAR)

    End Sub



    ''' <summary>
    ''' P2 is ByRef, so the caller's variable gets a new list of clones. On any error the jump to L0
    ''' ends the copy, leaving P2 with the items cloned so far. A Nothing source leaves P2 as an
    ''' empty list.
    ''' </summary>
    Private Sub CopyPerimetersToTemp(ByRef P1 As List(Of Perimeter3D), ByRef P2 As List(Of Perimeter3D))
        On Error GoTo L0
        P2 = New List(Of Perimeter3D)
        For i = 0 To P1.Count - 1
            P2.Add(P1(i).Clone)
        Next
L0:
    End Sub
    Private Sub CopyNodesTemp(ByRef N11 As List(Of NODE), ByRef N22 As List(Of NODE))
        On Error GoTo L0
        N22 = New List(Of NODE)
        For i = 0 To N11.Count - 1
            N22.Add(N11(i).Clone(True))
        Next
L0:
    End Sub
    ''' <summary>
    ''' Array overload: N22 is cleared and then resized to N11's upper bound, and each element is
    ''' copied by Copy_NodeVar3D. If N11 is Nothing, GetUpperBound fails after the clear, so N22
    ''' ends as Nothing.
    ''' </summary>
    Private Sub CopyNodesVarTemp(ByRef N11() As NODE_VAR, ByRef N22() As NODE_VAR)
        On Error GoTo L0
        N22 = Nothing
        Dim i As Integer = N11.GetUpperBound(0)
        ReDim N22(i)
        For k = 0 To i
            Copy_NodeVar3D(N11(k), N22(k))
        Next
L0:
    End Sub
    ''' <summary>
    ''' List overload; which overload runs is decided by the declared types of the arguments passed.
    ''' </summary>
    Private Sub CopyNodesVarTemp(ByRef N11 As List(Of NODE_VAR), ByRef N22 As List(Of NODE_VAR))
        On Error GoTo L0
        N22 = New List(Of NODE_VAR)
        For Each v In N11
            N22.Add(v.Clone(True))
        Next
L0:
    End Sub
    Private Sub BTN_EditHYDwale_Click(sender As Object, e As EventArgs) Handles BTN_EditHYDwale.Click
        Dim I As Integer = CBX_WalerSection.SelectedIndex
        Dim F As New FRM_HydraulicWaler(I)

        ' The combo is cleared before refilling, so names are not duplicated, and then F.nSelected
        ' is selected. AutoGenerateHYDwale is then run on P3.WaleSegments.
        If F.GetValues Then
            'add the new HYDRAULIC WALER TO DROP DOWN LIST
            CBX_WalerSection.Items.Clear()
            For i = 0 To P3.HydraulicWalers.Count - 1
                CBX_WalerSection.Items.Add(P3.HydraulicWalers(i).Name)
            Next
            CBX_WalerSection.SelectedIndex = F.nSelected
            Dim D As New WaleSegment(False, Nothing)
            D.AutoGenerateHYDwale(P3.WaleSegments, Project3D)
        End If
    End Sub

    Private Sub CHK_useHYDwalers_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_useHYDwalers.CheckedChanged
        PAN_HYD_WALERS.Visible = CHK_useHYDwalers.Checked
    End Sub

    ''' <summary>
    ''' The flag is raised on load and lowered once the form is hidden, so it holds only while the
    ''' form is shown.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub


    ''' <summary>
    ''' Couples the surface choice with the wall-perimeter choice: a new wall perimeter selects
    ''' RB_SUR2, and otherwise RB_Sur0 is selected.
    ''' </summary>
    Private Sub RB_NewWallPerimeter_CheckedChanged_1(sender As Object, e As EventArgs) Handles RB_NewWallPerimeter.CheckedChanged
        If RB_NewWallPerimeter.Checked Then
            RB_SUR2.Checked = True
        Else
            RB_Sur0.Checked = True
        End If

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The filter lists only .TXT files, and FileName is blanked so no earlier path is
        ' preselected. The choice is recorded in openOk.
        OpenFileDialog1.Filter = "(*.TXT)|*.TXT"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub openOk(sender As Object, e As CancelEventArgs) Handles OpenFileDialog1.FileOk
        Dim S As String = OpenFileDialog1.FileName
        ' LAB_TAB_FILE.Text is what BTN_Next tests to decide whether a TAB file was chosen.
        Me.LAB_TAB_FILE.Text = S
        fTabName = S
        Me.OpenFileDialog1.Dispose()

    End Sub
    ''' <summary>
    ''' Runs only for model index 0 with rectangular shape. It reads the first column of each
    ''' non-new grid row into DX_SUP and DY_SUP. Cells that CDbl cannot convert are skipped by the
    ''' empty Catch. The lists are appended to without being cleared, so repeated calls add
    ''' duplicate values.
    ''' </summary>
    Private Sub GetRectStrutCustomLocations()
        'DX_SUP
        If Not CBX_3DMODEL.SelectedIndex = 0 Then Exit Sub
        If Not RB_Rect.Checked Then Exit Sub

        For I As Integer = 0 To DGV_DX_SUP.Rows.Count - 1
            If Not DGV_DX_SUP.Rows(I).IsNewRow Then
                Try
                    Dim Val As Double = CDbl(DGV_DX_SUP(0, I).Value)
                    DX_SUP.Add(Val)
                Catch ex As Exception

                End Try
            End If
        Next

        For I As Integer = 0 To DGV_DY_SUP.Rows.Count - 1
            If Not DGV_DY_SUP.Rows(I).IsNewRow Then
                Try
                    Dim Val As Double = CDbl(DGV_DY_SUP(0, I).Value)
                    DY_SUP.Add(Val)
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub

    Private Sub CHK_UseCustomStrutSec_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomStrutSec.CheckedChanged
        PAN_USER_STRUT.Visible = CHK_UseCustomStrutSec.Checked

    End Sub

    ''' <summary>
    ''' Despite its name, this handles Click. It refills CBX_STRUT_USER from hydraulic or regular
    ''' struts.
    ''' </summary>
    Private Sub CHK_UseHydraulicStrut_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseHydraulicStrut.Click
        UpdateSTRlist(CHK_UseHydraulicStrut.Checked, CBX_STRUT_USER)
    End Sub

    ''' <summary>
    ''' Items read as "index:name", such as "0:" followed by the first strut's name. Struts is an
    ''' array, so an empty one has upper bound -1 and adds nothing.
    ''' </summary>
    Private Sub UpdateSTRlist(UseHydraulicB As Boolean, ByRef C As ComboBox)
        C.Items.Clear()
        If Not UseHydraulicB Then
            For I As Integer = 0 To P3.Struts.GetUpperBound(0)
                C.Items.Add(CStr(I) & ":" & P3.Struts(I).Name)
            Next
        Else

            For I = 0 To P3.HydraulicStruts.Count - 1
                C.Items.Add(CStr(I) & ":" & P3.HydraulicStruts(I).Name)
            Next

        End If

        ' Index 0 is selected only when the list has an entry, because selecting it in an empty combo throws.
        If C.Items.Count > 0 Then C.SelectedIndex = 0

    End Sub


End Class
End Namespace
