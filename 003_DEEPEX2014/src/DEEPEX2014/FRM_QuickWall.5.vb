' Keeps the quick-wall form's inputs, picture and preview in step with the wall being edited. Each
' Validating handler checks its text box and, on failure, cancels the focus change and shows the
' message through ErrorProvider1. The matching Validated handler runs only after a successful
' check: it clears that error, copies the value into WtempI or Wtemp where one is stored, and
' invalidates the form to redraw it. The Top, Bottom and Lwall boxes recompute one another so that
' bottom = top − length. The section-data button opens the plain-wall or RT wall editor, depending
' on CHK_UseRT, then rebuilds the wall list, selection, picture and drawing in that order.
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.Mod_BridgeElements
Namespace DEEPEX2014
Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the ImageList1 picture from WallType and the reinforcement, plain-concrete, beam and
    ''' fill flags. It has no Handles clause and is called directly, as BTN_SectionData_Click does.
    ''' When CHK_UseRT is checked, the whole type branch is skipped and only the final check below
    ''' sets the image.
    ''' </summary>
    Private Sub RB_WallType_CheckedChanged(ByRef MyW1 As Wall)


        If CHK_UseRT.Checked Then
        Else

            If MyW1.WallType = 0 Then

                ' For type 0 without reinforcement, image 0 is set here, but the Else branch below
                ' can replace it. For example, Beam.Type = 1 with FillWConcrete True ends on image
                ' 14. Any other Beam.Type keeps image 0.
                If Not MyW1.UseReinforcement Then PBX_WallType.Image = ImageList1.Images(0) 'Cantilever Fixed
                If MyW1.UseReinforcement Then
                    If Not MyW1.UsePlainConcrete Then
                        PBX_WallType.Image = ImageList1.Images(9)
                    Else
                        PBX_WallType.Image = ImageList1.Images(10)
                    End If
                Else
                    If MyW1.Beam.Type = 1 Then ' Beam Element
                        If Not MyW1.FillWConcrete Then
                            PBX_WallType.Image = ImageList1.Images(13)
                        Else
                            PBX_WallType.Image = ImageList1.Images(14)
                        End If
                    End If
                End If
            End If

            ' The type blocks are tested one after another rather than with ElseIf. Because
            ' WallType holds one value, only one block takes effect.
            If MyW1.WallType = 1 Then PBX_WallType.Image = ImageList1.Images(1) 'Free Cantilever Wall
            If MyW1.WallType = 2 Then
                PBX_WallType.Image = ImageList1.Images(2) 'Anchored Wall
                ' Reinforced anchored walls switch from image 2 to 7, or to 11 when plain concrete
                ' is used. The braced block below follows the same pattern with images 8 and 12.
                If MyW1.UseReinforcement Then
                    If Not MyW1.UsePlainConcrete Then
                        PBX_WallType.Image = ImageList1.Images(7)
                    Else
                        PBX_WallType.Image = ImageList1.Images(11)
                    End If
                End If
            End If
            If MyW1.WallType = 3 Then
                PBX_WallType.Image = ImageList1.Images(3) 'Braced Wall
                If MyW1.UseReinforcement Then
                    If Not MyW1.UsePlainConcrete Then
                        PBX_WallType.Image = ImageList1.Images(8)
                    Else
                        PBX_WallType.Image = ImageList1.Images(12)
                    End If
                End If
            End If

            If MyW1.WallType = 4 Then PBX_WallType.Image = ImageList1.Images(4) 'Bridge Wall

            ' No image is set for type 5, so the picture keeps whatever image it last showed.
            If MyW1.WallType = 5 Then MyW1.WallType = 5 'Embankment wall 

            ' Type 6 hides the picture. Unless OptionEditWallElementB is set, it shows the first
            ' user beam's t rounded to 3 decimals and locks group box 7. Every other type shows
            ' the picture again and unlocks the group box.
            If MyW1.WallType = 6 Then
                PBX_WallType.Hide()
                If Not OptionEditWallElementB Then
                    LAB_EQT.Text = CStr(Math.Round(MyW1.UserBeams(0).t, 3))
                    EfgGroupBox7.Enabled = False
                Else
                    EfgGroupBox7.Enabled = True
                End If
            Else
                PBX_WallType.Visible = True
                EfgGroupBox7.Enabled = True
            End If
            With Project3D
                ' This runs after the type step, so a multi-rigid-block-rotation section always
                ' ends with group box 7 disabled, even when the step above enabled it.
                If .DesignSections(nDS).ShapeType = eSectionType.MultiRigidBlockRotation Then EfgGroupBox7.Enabled = False
            End With

        End If

        ' This is outside the RT check, so it also runs in RT mode. Type 7 or RT mode sets image 6
        ' last, overriding any image chosen above.
        If MyW1.WallType = 7 Or Me.CHK_UseRT.Checked Then
            PBX_WallType.Image = ImageList1.Images(6) 'Embankments
        End If
        Me.Invalidate()

    End Sub


    Private Sub TXT_Wnd_Validated(sender As Object, e As EventArgs) Handles TXT_Wnd.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        ' Int rounds down, so an entry of "120.7" stores 120 nodes.
        WtempI.Nd = Int(sender.Text)
    End Sub
    Private Sub TXT_Wnd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Wnd.Validating
        'TXT_value This field draw earth thrust 
        Dim temp As Integer
        Dim s As String
        ' The node minimum starts at 100 and drops to 60 when the section uses springs. With
        ' springs and at least one wall it drops to 50. For example, springs on, two walls and an
        ' entry of 40 give MinV 50.
        Dim MinV As Integer = 100
        Try
            'Validate As a Nonzero positive decimal Number
            ValidatePositiveNumber(sender)
            temp = CInt(sender.text) 'convert value to double
            With Project3D
                'Minimum value In some cases must be greater
                If .DesignSections(nDS).UseSprings Then MinV = 60
                If .DesignSections(nDS).GetNumberOfWalls > 0 Then
                    If .DesignSections(nDS).UseSprings Then
                        MinV = 50
                        Try
                            If .DesignSections(nDS).Surcharges.Count > 0 Then MinV = 50
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End With
            ' A value below the minimum does not cancel validation. The box is reset to MinV, so
            ' the Validated handler then stores MinV (50 in the example above).
            If temp < MinV Then
                s = "Minimum value of wall nodes is " & MinV
                MsgBox(s, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
                TXT_Wnd.Text = CStr(MinV)
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only the error is cleared here. The delta value is not copied into any wall record by this
    ''' handler.
    ''' </summary>
    Private Sub TXT_DELTA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Delta.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
    End Sub
    Private Sub TXT_DELTA_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Delta.Validating
        'TXT_value This field draw earth thrust 
        Dim mytemp As Double
        Dim MinV As Integer = 100
        Try
            'Validate As a positive  Number
            ValidatePositiveNumber(sender)
            mytemp = CDbl(sender.text) 'convert value to double


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_TOP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Top.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        ' The text is assigned directly and relies on implicit conversion. Validating has already
        ' confirmed that it is numeric.
        WtempI.Top = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_TOP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Top.Validating
        Try
            'Validate As a Number
            ValidateNumber(sender)


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Y_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Y.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        WtempI.Y = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Y_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Y.Validating
        Try
            'Validate As a Number
            ValidateNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Xwall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Xwall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        WtempI.X = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_Xwall_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Xwall.Validating
        Try
            Dim xww, xt As Double
            Dim smsg As String = ""
            Dim mysmall As String = ""
            'Validate As a Number
            ValidateNumber(sender)
            ' In English units the wall x must stay at least 10 from each project limit; for
            ' SIUnits and higher it is 3. For example, with Left = 0 and Right = 100 in SI,
            ' accepted values run from 3 to 97, and 98 is rejected. The message box appears first,
            ' then the thrown exception cancels validation and sets the error.
            Dim mytemp As Double = sender.text 'convert value to double
            With Project3D
                If Project3D.GeneralInfo.UnitSystem = eUnitSystem.EnglishUnits Then
                    xww = .DesignSections(nDS).ProjectInfo.Right - 10.0
                    xt = .DesignSections(nDS).ProjectInfo.Left + 10.0
                    mysmall = "10 ft"
                End If
                If Project3D.GeneralInfo.UnitSystem >= eUnitSystem.SIUnits Then
                    xww = .DesignSections(nDS).ProjectInfo.Right - 3.0
                    xt = .DesignSections(nDS).ProjectInfo.Left + 3.0
                    mysmall = "3 m"
                End If
                If mytemp > xww Or mytemp < xt Then
                    smsg = "Wall x must be within " & mysmall & " from left and right project limits "
                    smsg &= "You will have to readjust the project coordinates first to use this xWall."

                    MsgBox(smsg, MsgBoxStyle.OkOnly, MyProgName & ": X Coordinate Outside Range")
                    Throw New Exception(smsg)
                End If
            End With
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PassEL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PassElev.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Wtemp.ELpass = sender.Text
    End Sub
    Private Sub TXT_PassEL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_PassElev.Validating
        Dim xb, xtop, length As Double
        Try
            'Validate As a Number
            ValidateNumber(sender)
            ' The cut-off passive elevation must lie between the top and top − Lwall, inclusive.
            ' For example, Top 10 and length 15 allow −5 to 10. A non-numeric Top or Lwall box
            ' makes CDbl throw, and that message is shown instead.
            Dim mytemp As Double = sender.text 'convert value to double
            xtop = CDbl(Me.TXT_Top.Text)
            length = CDbl(Me.TXT_Lwall.Text)
            xb = xtop - length
            If mytemp > xtop Or mytemp < xb Then
                Dim smsg As String
                smsg = "Cut-off passive elevation must be betweeb top and bottom of wall."
                Throw New Exception(smsg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_DFR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DFR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Me.Invalidate()
    End Sub
    Private Sub TXT_DFR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DFR.Validating
        Try
            Dim anw As Integer

            'Validate As a Number
            ValidateNumber(sender)
            Dim mytemp As Double = sender.Text 'convert value to double
            ' Angles from 0 to 90 are accepted. Above 30, an OK/Cancel prompt appears, and MsgBox
            ' returns 1 when OK is pressed. Cancel resets the text to 20 without cancelling
            ' validation, so 20 is what remains.
            If mytemp < 0 Then Throw New Exception("Enter a positive value")
            If mytemp > 90 Then Throw New Exception("Must be less than 90 degrees")
            If mytemp > 30 Then
                Dim message As String = "Typical wall friction values are smaller than 30 degrees." & vbCrLf
                message &= "Do you want to keep this value?"
                anw = MsgBox(message, MsgBoxStyle.OkCancel, "Unreasonable wall friction angle")
                If anw = 1 Then
                Else
                    sender.text = 20
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_DFRP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DFRpercent.Validated, TXT_AdhesionPER.Validated, TXT_AdhesionSu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' One validator serves the wall-friction percentage and both adhesion boxes, which all expect
    ''' percentages from 0 to 100.
    ''' </summary>
    Private Sub TXT_DFRP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DFRpercent.Validating, TXT_AdhesionPER.Validating, TXT_AdhesionSu.Validating
        Try
            Dim anw As Integer
            'Validate As a Number
            ValidateNumber(sender)
            Dim mytemp As Double = sender.Text 'convert value to double
            If mytemp < 0 Then Throw New Exception("Enter a positive value")
            ' Values above 0 up to 1 are treated as fractions. Answering Yes turns 0.35 into 35.
            ' Answering No keeps 0.35, which then passes the upper-limit check. Zero passes
            ' without a prompt.
            If mytemp > 0 And mytemp <= 1 Then
                Dim message As String
                message = "Values need to be in percentage. Would you like us to change this to " & Math.Round(100 * mytemp, 3) & " %?"
                anw = MsgBox(message, MsgBoxStyle.YesNo, MyProgName & ": Reasonable value")
                If anw = MsgBoxResult.Yes Then
                    mytemp = Math.Round(100 * mytemp, 3)
                    sender.text = mytemp
                Else
                End If
            End If
            ' The limit is checked after any conversion, so 1.5 is never prompted and is accepted,
            ' while 150 is rejected.
            If mytemp > 100 Then Throw New Exception("Must be smaller or equal than 100%")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The length is recomputed from the top and the new bottom. For example, top 5 and bottom −20
    ''' give a length of 25.
    ''' </summary>
    Private Sub TXT_BOT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bottom.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Dim xt, xb, length As Double
        xt = CDbl(Me.TXT_Top.Text)
        xb = CDbl(Me.TXT_Bottom.Text)
        length = xt - xb 'Modified wall length 
        Me.TXT_Lwall.Text = length
        Me.Invalidate()
    End Sub
    Private Sub TXT_BOT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bottom.Validating
        Try
            'Validate As a Number
            ValidateNumber(sender)
            Dim mytemp As Double = sender.text 'convert value to double
            Dim xtop As Double = CDbl(Me.TXT_Top.Text)
            ' When the bottom is not below the top, the box is reset to top − 10. Validation is
            ' still cancelled, so focus stays on the box and the error is shown.
            If mytemp >= xtop Then
                Me.TXT_Bottom.Text = xtop - 10.0
                Throw New Exception("Bottom elevation < Top = " & xtop & " " & Project3D.GeneralInfo.UnitL)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This is the reverse of the Bottom update: bottom = top − length. Neither handler writes the
    ''' bottom or length into WtempI.
    ''' </summary>
    Private Sub TXT_Lwall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Lwall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
        Dim length, xt, xb As Double
        length = CDbl(Me.TXT_Lwall.Text) 'Wall length  
        xt = CDbl(Me.TXT_Top.Text)
        xb = xt - length 'Modified wall length 
        Me.TXT_Bottom.Text = xb
        Me.Invalidate()
    End Sub
    Private Sub TXT_Lwall_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Lwall.Validating
        Try
            'Validate As a Number
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub BTN_SectionData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SectionData.Click
        Dim n1 As Integer
        Dim getval As Boolean = False

        Try
            ' SelectedIndex is −1 when nothing is selected, so it is raised to 0 and wall 0 is
            ' edited.
            n1 = Math.Max(0, CBX_Wall.SelectedIndex)
            With Project3D
                If Not CHK_UseRT.Checked Then
                    Dim FORM As New FRM_Wall(False, n1, getval, True) 'Edit wall data 
                    ' getval is read after the FRM_Wall constructor returns. Only when it is True
                    ' are the calcs button shown and the section drawing and thickness refreshed.
                    ' Getvalues keeps the result either way.
                    If getval Then
                        BTN_ShowCalcs.Visible = True
                        UpdateDrawWallSec(n1)
                        UpdateWallThickness()
                    End If
                    Getvalues = getval
                    FORM.Dispose()
                Else
                    Dim MyIndex = n1
                    Dim FORM As FRM_RT_Wall
                    Dim ShowOptions As Boolean = True
                    Dim UsePolyline As Boolean = True
                    FORM = New FRM_RT_Wall(ShowOptions, UsePolyline, MyIndex, MyWindex, nDesignSection)
                    ' In RT mode, the chosen RT wall section is copied into Rtemp. Its height H
                    ' fills the length box, and Set_RT_WallPath then uses Rtemp and WtempI with
                    ' the section's project limits.
                    MOD_RT_WALL.Copy_RT_Wall(Project3D.RT_WallSections.Item(MyIndex), Rtemp)
                    Me.TXT_Lwall.Text = Project3D.RT_WallSections.Item(MyIndex).H
                    MOD_RT_WALL.Set_RT_WallPath(Rtemp, WtempI, .DesignSections(nDS).ProjectInfo, Project3D)
                    FORM.Dispose()

                End If
            End With
        Catch ex As Exception

        End Try
        Dim mygraph As Graphics
        ' The preview box is cleared straight away, before the list is rebuilt and the wall is
        ' redrawn.
        mygraph = Me.PIC_Draw1.CreateGraphics
        mygraph.Clear(Me.PIC_Draw1.BackColor)
        mygraph.Dispose()
        Try
            UpdateWallList(Me.CHK_UseRT.Checked)
        Catch ex As Exception

        End Try
        Try
            ' The earlier index may be past the end of the rebuilt list, so it is clamped to the
            ' last item.
            n1 = Math.Min(n1, Me.CBX_Wall.Items.Count - 1)
            CBX_Wall.SelectedIndex = n1
            With Project3D
                ' GetWall is given WtempI and Rtemp for the current design section, after the list
                ' and selection have been rebuilt.
                GetWall(WtempI, Rtemp, 0, 0, .DesignSections(nDS), False)
            End With
        Catch ex As Exception
        End Try
        Try
            ' The picture is refreshed from Wtemp after the wall data has been reloaded above.
            RB_WallType_CheckedChanged(Wtemp) 'Update current data
        Catch ex As Exception
        End Try
        UpdateDrawWallSec(n1)
        Me.Invalidate()

    End Sub


    '    -------------------------------------------------------------------------------------------
    'Purpose: Draw a Single Wall Cros Section 
    '    -------------------------------------------------------------------------------------------
    Private Sub DrawWallSectionTemp(ByRef MyW As DEEPEX2014.MOD_Walls.Wall)

        Exit Sub


    End Sub
    ''' <summary>
    ''' Draws the current wall in PIC_Draw1 using its own view window rather than the project's
    ''' limits. Outside RT mode the window runs from X − W to X + 2.5W horizontally and from Y −
    ''' 1.25S to Y + 1.25S vertically. The scale is the smaller of the horizontal and vertical
    ''' pixels per unit, so the whole window fits. For example, W = 2 on a 350-pixel box gives 50,
    ''' and S = 4 on a 300-pixel box gives 30, so 30 is used. In RT mode only DrawRT_Wall is used,
    ''' with 50 and 40 pixels taken off the box height and width.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As MOD_WallTemplate.WallInstance, ByRef g As Graphics, ByRef Wsec As MOD_Walls.Wall) 'MyW Current wall , myG primary graphics
        Dim msize, xs, ys As Double
        Dim mygs As MODgraphs.GraphSetting
        mygs = New MODgraphs.GraphSetting
        Dim mypen As New Pen(Color.Black, 1.0!)
        Dim ProjInfo As MODprojectInfo.ProjectInformation
        ProjInfo = New MODprojectInfo.ProjectInformation
        Try

            If Not CHK_UseRT.Checked Then
                ProjInfo.UnitSystem = Project3D.GeneralInfo.UnitSystem
                ProjInfo.Left = (-MyW.W() * 1 + MyW.X)
                ProjInfo.Right = (MyW.W() * 2.5 + MyW.X)
                ProjInfo.Top = MyW.S * 1.25 + MyW.Y
                ProjInfo.Bottom = (-MyW.S() * 1.25 + MyW.Y)
                xs = Me.PIC_Draw1.Width / (ProjInfo.Right - ProjInfo.Left)
                ys = Me.PIC_Draw1.Height / (ProjInfo.Top - ProjInfo.Bottom)
                If ys < xs Then xs = ys
                Call Plan_Scales(mygs, MyW.X, MyW.Y, xs, Me.PIC_Draw1.Width, Me.PIC_Draw1.Height) 'find Xmin, Ymi, Xma. YMAX'Find x,y min and max avalailbel grid

                ' The symbol size scales with the chosen drawing scale through the project's
                ' ConvDX factor.
                msize = xs * Project3D.GeneralInfo.ConvDX
                ys = Math.Abs(mygs.Xmin + 0.5 * MyW.W())

                DrawTopViewDeepEX.DrawPlan_WallALL(g, MyW, Wsec, mygs, xs, msize, 0, 0, Me.PIC_Draw1.BackColor, ProjInfo, 0, -MyW.W(), MyW.X, MyW.Y, False, 0, 0, MyFontSmall, False, Nothing, False, Project3D)
                ' The embankment group is hidden whenever a plain wall is drawn, since it applies
                ' only to RT mode.
                GRB_EMBANKMENT.Visible = False
            End If

            If Me.CHK_UseRT.Checked Then
                DrawRT_Wall(g, Me.PIC_Draw1.Height - 50, Me.PIC_Draw1.Width - 40)
            End If

        Catch ex As Exception

        End Try
        ' The pen is disposed after the Try block, so it is released even when drawing fails and
        ' the error is swallowed.
        mypen.Dispose()

    End Sub
End Class
End Namespace
