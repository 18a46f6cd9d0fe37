' Ribbon click handlers on the main form that set wall friction and earth-pressure options for the
' current design section and then update the ribbon. Each handler first changes the model through
' a shared helper such as DriveFrictionToolStripButton14_Click, TLSTR_ResFriction_Click or
' DriveKaToolStripMenuItem_Click. It then rewrites the caption of its ribbon drop-down to name the
' chosen option and calls refreshViews, which in most handlers sits in a Try that discards any
' error. Handlers that pass index 1 update the drop-downs whose names end in 2, and those that
' pass 0 update the plain ones. The model change always comes before the caption and the refresh,
' so the views redraw from the new settings.
Option Explicit On
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form


    ''' <summary>
    ''' Sets friction type 2 on every wall index returned by GenerateWallListForSecondWall and shows
    ''' the stage-1 DFR value in RTXT_Wall2_D. The drop-down takes this button's images as the
    ''' visible choice.
    ''' </summary>
    Private Sub RBTM_WALL2_D_Set_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_WALL2_D_Set.Click
        Dim chk As String = "0"

        Dim var_nDesignSection As Integer = ModMain.nDesignSection

        ' Unless the section has DoNotLinkWallFriction set, edits go to the section that
        ' GetMyDSparent returns. If section 3 is linked to parent 1, then section 1 is read and
        ' changed, and section 3 is updated afterwards in the Try block.
        If Not Project3D.DesignSections(ModMain.nDesignSection).DoNotLinkWallFriction Then var_nDesignSection = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, var_nDesignSection)
        ' The value shown always comes from stage 1 of the target section, whichever walls are
        ' changed below.
        chk = CStr(Project3D.DesignSections(var_nDesignSection).Staging(1).MyWall.DFR)
        ' Copying the Normal-state images makes the drop-down show the icon of the option just
        ' picked.
        RibbonDrop_Wall2_D.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_Set.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Wall2_D.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_WALL2_D_Set.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RTXT_Wall2_D.Enabled = True
        ' Friction type code for this button, written unchanged to every listed wall.
        Dim Dfrc As Integer = 2
        RTXT_Wall2_D.Text = chk

        Dim myWallList As List(Of Integer) = GenerateWallListForSecondWall()

        ' Each list entry is used both as the wall index and as the stage index.
        ' ApplyWallFrictionUse(True, True) runs after the type is stored, so the stage works from
        ' the new type.
        For i = 0 To myWallList.Count - 1
            Project3D.DesignSections(var_nDesignSection).MyWall(myWallList(i)).DFrictionType = Dfrc
            Project3D.DesignSections(var_nDesignSection).Staging(myWallList(i)).ApplyWallFrictionUse(True, True)
        Next

        Try



            ' When the parent was edited, the current section gets the same friction type too. Any
            ' exception in this copy is caught and reported, so the parent keeps its change even if
            ' this loop stops partway.
            If var_nDesignSection <> ModMain.nDesignSection Then


                For i = 0 To myWallList.Count - 1
                    Project3D.DesignSections(ModMain.nDesignSection).Staging(myWallList(i)).MyWall.DFrictionType = Dfrc
                    Project3D.DesignSections(ModMain.nDesignSection).Staging(myWallList(i)).ApplyWallFrictionUse(True, True)
                Next

            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation)
        End Try

        ' Links are checked from the edited section, which is the parent when friction is linked,
        ' and only after both copies are done. refreshViews and Invalidate then redraw the form
        ' from the final state.
        ExamineAllLinks(var_nDesignSection, Project3D.DesignSections)

        refreshViews()

        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Turns off driving-side friction on each listed wall, with the same base-friction choice for
    ''' all of them.
    ''' </summary>
    Private Sub RBTM_DR_D_No2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_DR_D_No2.Click
        Dim SaxaStr As String = "No friction"
        ' LangNumber 1 selects the Italian caption text, and every other value keeps the English
        ' one.
        If LangNumber = 1 Then SaxaStr = "No attrito"
        Dim UseCheck As Boolean
        UseCheck = False


        Dim strMSG As String, strHead As String
        ' The prompt text and title come from entries 5123 and 5124 of the lstr table. Answering
        ' Yes sets useOnBase, and any other answer leaves it False.
        strMSG = lstr(5123)
        strHead = lstr(5124)

        Dim useOnBase As Boolean = False

        ' The question is asked once before the loop, so one answer applies to every wall in the
        ' list.
        If MsgBox(strMSG, vbYesNo, strHead) = vbYes Then
            useOnBase = True
        End If

        Dim myWallList As List(Of Integer) = GenerateWallListForSecondWall()

        For i = 0 To myWallList.Count - 1
            ' UseCheck False here is what makes this the no-friction choice; the Coulomb handler
            ' passes True to the same helper.
            DriveFrictionToolStripButton14_Click(UseCheck, myWallList(i), useOnBase)
        Next

        ' The caption is the drop-down's Tag, a space and the option name. If Tag holds "Drive",
        ' the text becomes "Drive No friction".
        RibbonDrop_Drive_FrictionMode2.Text = CStr(RibbonDrop_Drive_FrictionMode2.Tag & " " & SaxaStr)

        ' An exception from refreshViews is swallowed, so the friction change above stays in place
        ' even if redrawing fails.
        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the no-friction handler but with UseCheck True, which enables Coulomb friction
    ''' on each listed wall. This caption has no Italian variant.
    ''' </summary>
    Private Sub RBTM_DR_D_Coulomb2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_DR_D_Coulomb2.Click
        Dim SaxaStr As String = "Coulomb"
        Dim UseCheck As Boolean
        UseCheck = True

        Dim strMSG As String, strHead As String
        strMSG = lstr(5123)
        strHead = lstr(5124)

        Dim useOnBase As Boolean = False

        If MsgBox(strMSG, vbYesNo, strHead) = vbYes Then
            useOnBase = True
        End If

        Dim myWallList As List(Of Integer) = GenerateWallListForSecondWall()


        For i = 0 To myWallList.Count - 1
            DriveFrictionToolStripButton14_Click(UseCheck, myWallList(i), useOnBase)
        Next

        RibbonDrop_Drive_FrictionMode2.Text = CStr(RibbonDrop_Drive_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Turns off resisting-side friction by passing False with index 1 to TLSTR_ResFriction_Click.
    ''' No method-specific helper is called.
    ''' </summary>
    Private Sub RBTM_RES_D_Ignore2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Ignore2.Click
        Dim SaxaStr As String = "No friction"
        If LangNumber = 1 Then SaxaStr = "No attrito"
        Dim UseCheck As Boolean
        UseCheck = False

        TLSTR_ResFriction_Click(False, 1, UseCheck)

        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enables resisting friction at index 1 first, then calls the Caquot helper with False so that
    ''' Coulomb stays the active method.
    ''' </summary>
    Private Sub RBTM_RES_D_Columb2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Columb2.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "Coulomb"
        Dim chekster As Boolean

        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionCaquot_Click(False, 1, False, UseCheck)
        chekster = True


        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)


        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same order as the Coulomb handler: general friction is enabled, then the Caquot helper runs
    ''' with True.
    ''' </summary>
    Private Sub RBTM_RES_D_Caquot2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Caquot2.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "Caquot"
        Dim chekster As Boolean
        chekster = True


        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionCaquot_Click(True, 1, False, UseCheck)


        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enables resisting friction at index 1, then selects the DM7.2 method through its own helper.
    ''' </summary>
    Private Sub RBTM_RES_D2_DM72_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D2_DM72.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "NAVFAC DM7.2"
        Dim chekster As Boolean
        chekster = True


        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionDM72_Click(True, 1, False, UseCheck)


        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Index 0 version of the DM7.2 handler; it writes to RibbonDrop_RES_FrictionMode rather than
    ''' the drop-down ending in 2.
    ''' </summary>
    Private Sub RBTM_RES_D_DM72_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_DM72.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "NAVFAC DM7.2"
        Dim chekster As Boolean
        chekster = True


        TLSTR_ResFriction_Click(True, 0, UseCheck)
        TLSTR_ResFrictionDM72_Click(True, 0, False, UseCheck)


        RibbonDrop_RES_FrictionMode.Text = CStr(RibbonDrop_RES_FrictionMode.Tag & " " & SaxaStr)


        Try
            refreshViews()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Index 0 EC7 handler. The last argument, 80, is the only difference from the Orr handler,
    ''' which passes 81 to the same helper.
    ''' </summary>
    Private Sub RBTM_RES_EC7_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_EC7.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "EC7 Analytical"
        Dim chekster As Boolean
        chekster = True

        TLSTR_ResFriction_Click(True, 0, UseCheck)
        TLSTR_ResFrictionEC7_Click(True, 0, False, UseCheck, 80)

        RibbonDrop_RES_FrictionMode.Text = CStr(RibbonDrop_RES_FrictionMode.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as the EC7 handler at index 0 but passes 81, so the two buttons share
    ''' TLSTR_ResFrictionEC7_Click.
    ''' </summary>
    Private Sub RBTM_RES_EC7_ORR_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_EC7_Orr.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "EC7-Orr"
        Dim chekster As Boolean
        chekster = True

        TLSTR_ResFriction_Click(True, 0, UseCheck)
        TLSTR_ResFrictionEC7_Click(True, 0, False, UseCheck, 81)

        RibbonDrop_RES_FrictionMode.Text = CStr(RibbonDrop_RES_FrictionMode.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Index 1 counterpart of the EC7 handler; it passes 80 and updates
    ''' RibbonDrop_RES_FrictionMode2.
    ''' </summary>
    Private Sub RBTM_RES_EC72_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_EC72.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "EC7 Analytical"
        Dim chekster As Boolean
        chekster = True

        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionEC7_Click(True, 1, False, UseCheck, 80)


        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Index 1 counterpart of the EC7-Orr handler; it passes 81 and updates
    ''' RibbonDrop_RES_FrictionMode2.
    ''' </summary>
    Private Sub RBTM_RES_EC72_ORR_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_EC7_Orr2.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "EC7-Orr"
        Dim chekster As Boolean
        chekster = True

        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionEC7_Click(True, 1, False, UseCheck, 81)


        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Enables resisting friction at index 1, then selects the Lancellotta method through its
    ''' helper before setting the caption.
    ''' </summary>
    Private Sub RBTM_RES_D_Lancellotta2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_RES_D_Lancellotta2.Click
        Dim UseCheck As Boolean
        UseCheck = False
        Dim SaxaStr As String = "Lancellotta"
        Dim chekster As Boolean
        chekster = True

        TLSTR_ResFriction_Click(True, 1, UseCheck)
        TLSTR_ResFrictionLancellotta_Click(True, 1, False, UseCheck)
        RibbonDrop_RES_FrictionMode2.Text = CStr(RibbonDrop_RES_FrictionMode2.Tag & " " & SaxaStr)

        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the driving pressure to Ka through DriveKaToolStripMenuItem_Click. vbCrLf puts the
    ''' option name on a second caption line below the Tag.
    ''' </summary>
    Private Sub RBTM_Drive_Ka_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drive_Ka.Click

        Dim UseCheck As Boolean
        UseCheck = False
        DriveKaToolStripMenuItem_Click()
        Dim SaxaStr As String = "Active"
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        ' UseCheck stays False in this handler, so the hint block is skipped. Only Peck and
        ' Trapezoid set it True.
        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."

            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            ' sender is late-bound, so Width and height are looked up at run time. Width / 2 gives
            ' a Double that is converted back to Integer. With group X = 100 and Width = 80, X
            ' becomes 100 + 40 - 20 = 120; with Height = 60, Y moves down by 90. The tooltip then
            ' shows for 1000 ms.
            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        ' Invalidate makes the form repaint after the views refresh.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the Ka handler, calling DriveKaKoToolStripMenuItem_Click and naming "Ka-Ko" in
    ''' the caption. The hint stays off.
    ''' </summary>
    Private Sub BTN_Drive_KaKo_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Drive_KaKo.Click
        Dim UseCheck As Boolean
        UseCheck = False
        DriveKaKoToolStripMenuItem_Click()
        Dim SaxaStr As String = "Ka-Ko"
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."

            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the Ka handler, calling DriveKaMultToolStripMenuItem_Click with the caption "Ka
    ''' * LF". UseCheck stays False.
    ''' </summary>
    Private Sub BTN_Drive_KaMULT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_DRIVE_KaMULT.Click

        Dim UseCheck As Boolean
        UseCheck = False
        DriveKaMultToolStripMenuItem_Click()
        Dim SaxaStr As String = "Ka * LF"
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."

            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same flow as the Ka handler, calling DriveKoToolStripMenuItem_Click with the caption
    ''' "At-rest". UseCheck stays False.
    ''' </summary>
    Private Sub RBTM_Drive_Ko_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drive_Ko.Click
        Dim UseCheck As Boolean
        UseCheck = False
        DriveKoToolStripMenuItem_Click()
        Dim SaxaStr As String = "At-rest"
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub RBTM_Drive_Peck_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drive_Peck.Click
        Dim UseCheck As Boolean
        UseCheck = False
        DrivePeckToolStripMenuItem_Click()
        Dim SaxaStr As String = "Peck"
        ' UseCheck is set True after the model call, so the screen tip and the "double click" hint
        ' are always shown for Peck.
        UseCheck = True
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    Private Sub RBTM_Drive_CustomTrap_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drive_CustomTrap.Click
        Dim UseCheck As Boolean
        UseCheck = False
        DriveCustomTrapezoidalToolStripMenuItem_Click()
        Dim SaxaStr As String = "Trapezoid"
        ' As with Peck, UseCheck is forced True, so the hint about double-clicking for more
        ' options always appears after choosing Trapezoid.
        UseCheck = True
        RibbonDrop_Drive.Text = CStr(RibbonDrop_Drive.Tag & vbCrLf & SaxaStr)

        If UseCheck Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim Pnt As New Point
            Pnt = RibbonGroup_Conventional_Methods.Location

            Pnt.X = Pnt.X + (sender.Width / 2 - 20)
            Pnt.Y = Pnt.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, Pnt, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub
End Class
End Namespace
