' Moves the data of one wall between a WallInstance and this dialog's controls, and keeps a live
' preview and an equivalent-thickness readout in step with the chosen section. UpdateMyWallForm
' loads the controls from a wall; GetWall reads them back into a wall, its retaining-wall section
' and, on request, the design section's stage data. UpdateWallList fills the section combo from
' either the ordinary wall sections or the retaining-wall sections, depending on the
' retaining-wall check box. The combo handlers rebuild the shared temporaries WtempI, Rtemp and
' Wtemp through GetWall, then refresh thickness and drawing in that order. OK validates the
' length, asks before discarding computed results, sets Getvalues and hides the form, so its state
' stays readable after it closes.
Namespace DEEPEX2014
Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every editable property of W1 into the controls. The design section is taken from the
    ''' form's nDS, and the retaining-wall index from MyWindex.
    ''' </summary>
    Private Sub UpdateMyWallForm(ByVal W1 As WallInstance, ByRef WallSecN As Integer, ByRef RT_wallSecN As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep)


        TXT_Name.Text = W1.Name
        TXT_Top.Text = W1.Top
        TXT_Y.Text = W1.Y
        TXT_Xwall.Text = W1.X


        ' The bottom is shown as top minus length and is read-only. For example, Top 0 and L 12
        ' give -12.
        TXT_Bottom.Text = W1.Top - W1.L
        TXT_Bottom.Enabled = False
        CHK_IsSlave.Checked = W1.IsSlave

        CHK_WallIsInclined.Checked = W1.WallIsInclined
        TXT_BetaWall.Text = W1.BetaWall

        GRB_WallRot.Enabled = True
        ' Strip footings force all four end fixities to True on W1 before the check boxes are set.
        ' The fixity group is also disabled, so these cannot be changed here.
        If P3.DesignSections(nDS).ShapeType = ShapeEnum.STRIP_FOOTING Then
            EfgGroupBox7.Enabled = False

            W1.FIX_ROT_bot = True
            W1.FIX_ROT_top = True
            W1.FIX_TR_bot = True
            W1.FIX_TR_top = True

        End If
        CHK_BotROT.Checked = W1.FIX_ROT_bot
        CHK_TopROT.Checked = W1.FIX_ROT_top
        CHK_BotTR.Checked = W1.FIX_TR_bot
        CHK_TopTR.Checked = W1.FIX_TR_top

        TXT_AdhesionSu.Text = W1.adhesionPerSu
        GRB_UndrainedSu.Enabled = True
        GRB_UndrainedSu.Visible = True
        TXT_BaseDelta.Text = W1.BaseDeltaPercent
        ' In retaining-wall mode the length box shows the height H of the design section's
        ' retaining wall, not W1.L.
        If W1.UseRT_Wall = False Then
            TXT_Lwall.Text = W1.L
            CHK_UseRT.Checked = False
        Else
            TXT_Lwall.Text = P3.DesignSections(nDS).RT_Wal(MyWindex).H
            CHK_UseRT.Checked = True
        End If

        GroupBox14.Visible = True
        ' If the passive elevation cannot be read, the box falls back to the wall bottom (Top -
        ' L).
        Try
            CHK_UsePassiveEL.Checked = W1.UseElPass
            TXT_PassElev.Text = W1.ELpass
        Catch ex As Exception

            TXT_PassElev.Text = W1.Top - W1.L
        End Try


        TXT_Wnd.Text = W1.Nd

        ' Values 0, 1 and 2 select the matching friction radio button. Any other value leaves the
        ' radio buttons as they were.
        Select Case W1.DFrictionType
            Case 0
                RB_IgnoreDFR.Checked = True
            Case 1
                RB_UseDpercentage.Checked = True
            Case 2
                RB_UseSetD.Checked = True
        End Select

        TXT_DFRpercent.Text = W1.DFRP
        TXT_DFR.Text = W1.DFR

        TXT_AdhesionPER.Text = W1.adhesionPer

        Dim Sec1 As New Wall
        Dim eT As Double
        Dim El As Double
        ' Computes the equivalent thickness of the wall's section after default materials are
        ' applied. Any failure leaves LAB_EQT unchanged.
        Try


            Sec1 = Project3D.WallSections(W1.MyWallIndex)
            WINPARA_SetDefaultWallMaterial(Sec1,
                                           Windex,
                                           "",
                                           El,
                                           Project3D.Concrete,
                                           Project3D.Steel,
                                           P3.DesignSections(nSec).ShapeType,
                                           Project3D.Timber, Project3D.RebarSteel
            )

            eT = PAR_GEN_WALL_TH(Sec1,
                                 El,
                                 Project3D.GeneralInfo.UnitSystem,
                                 Project3D.GeneralInfo,
                                  "",
                                  " ", False,
                                 P3.DesignSections(nSec).ShapeType, W1, Project3D,
                                 P3.DesignSections(nSec).IgnoreWallHoopAction
                                 )
            LAB_EQT.Text = Math.Round(eT, 3)
        Catch ex As Exception

        End Try


        Try

            ' Timber walls display the thickness t of the section's first user beam instead of the
            ' computed value.
            If W1.WallType = WallType_Enum.ENUM_TIMBER Then
                LAB_EQT.Text = Math.Round(Sec1.UserBeams(0).t, 3)
            End If
        Catch ex As Exception
        End Try

        TXT_eccMin.Text = W1.CIRC_TOL.TOL_MIN
        TXT_eccPercent.Text = W1.CIRC_TOL.TOL_PERCENT

        TXT_FootThick.Text = W1.BaseFoot.T
        TXT_FootWidth.Text = W1.BaseFoot.Width
        CHK_HasBaseFooting.Checked = W1.HasBaseFooting

    End Sub
    ''' <summary>
    ''' Rebuilds CBX_Wall from scratch. Ordinary sections come from the WallSections array, bounded
    ''' by GetUpperBound. Retaining-wall sections come from RT_WallSections, bounded by Count - 1.
    ''' An exception stops the filling silently, and the items already added stay in the list.
    ''' </summary>
    Private Sub UpdateWallList(ByVal UseRT As Boolean)

        Dim i As Integer
        Dim nm As String
        Try
            CBX_Wall.Items.Clear()
        Catch ex As Exception
        End Try

        If (UseRT = False) Then
            Try
                Dim nW As Integer
                nW = Project3D.WallSections.GetUpperBound(0)

                For i = 0 To nW
                    nm = Project3D.WallSections(i).Name
                    CBX_Wall.Items.Add(nm)
                Next
            Catch ex As Exception
            End Try
        Else

            Try
                Dim nW As Integer
                nW = Project3D.RT_WallSections.Count - 1
                For i = 0 To nW
                    nm = Project3D.RT_WallSections(i).Name
                    ' Unnamed retaining-wall sections get a default name written back into the
                    ' project, e.g. "Retaining wall 2" for index 2. The combo therefore never
                    ' lists an empty name for them.
                    If nm = "" Then
                        Project3D.RT_WallSections(i).Name = "Retaining wall " & i
                        nm = Project3D.RT_WallSections(i).Name
                    End If
                    CBX_Wall.Items.Add(nm)
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same filling as the single-argument overload, but it targets the combo passed in instead of
    ''' CBX_Wall.
    ''' </summary>
    Private Sub UpdateWallList(ByVal UseRT As Boolean, ByRef CBX As Elegant.Ui.ComboBox)

        Dim i As Integer
        Dim nm As String
        Try
            CBX.Items.Clear()
        Catch ex As Exception
        End Try

        If (UseRT = False) Then
            Try
                Dim nW As Integer
                nW = Project3D.WallSections.GetUpperBound(0)

                For i = 0 To nW
                    nm = Project3D.WallSections(i).Name
                    CBX.Items.Add(nm)
                Next
            Catch ex As Exception
            End Try
        Else

            Try
                Dim nW As Integer
                nW = Project3D.RT_WallSections.Count - 1
                For i = 0 To nW
                    nm = Project3D.RT_WallSections(i).Name
                    If nm = "" Then
                        Project3D.RT_WallSections(i).Name = "Retaining wall " & i
                        nm = Project3D.RT_WallSections(i).Name
                    End If
                    CBX.Items.Add(nm)
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click


        Dim mytexT As String
        Dim i As Integer
        Dim u As Integer

        'Get wall length in case of retaining wall
        Try
            Dim LL As Double
            ' If the text cannot be converted, or no section is selected, a warning is shown and the
            ' dialog stays open.
            LL = CDbl(TXT_Lwall.Text)

            ' In retaining-wall mode the typed length is replaced by the selected section's height
            ' H. With no selection, SelectedIndex is -1, which leads to the invalid-value message.
            If CHK_UseRT.Checked = True Then
                LL = Project3D.RT_WallSections(CBX_Wall.SelectedIndex).H
            End If

            If LL <= 0 Then

                mytexT = "Wall length value must be greater than zero."

                MsgBox(mytexT, MsgBoxStyle.OkOnly, MyProgName & ": WARNING")



                Exit Sub
            End If

        Catch ex As Exception
            MsgBox("Wall length value is not valid.", MsgBoxStyle.OkOnly, MyProgName & ": WARNING")
            Exit Sub
        End Try

        ' Once results exist, changing the wall invalidates them, so the user must confirm. The
        ' message is in Italian when LangNumber is 1 and in English otherwise.
        If (IsCalculated = True) Then


            If LangNumber = 1 Then
                mytexT = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                mytexT += "Si desidera procedere?"

                Beep()
                u = MsgBox(mytexT, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")

            Else
                mytexT = "This action will reset project results." & vbCrLf
                mytexT += "Do you want to proceed?"

                Beep()
                u = MsgBox(mytexT, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If

            ' A result of 1 is MsgBoxResult.Ok. Only then are Getvalues set and the calculated
            ' flags cleared for stages 0 through GetNumberOfStages inclusive of staging 0.
            If (u = 1) Then
                Me.Getvalues = True
                IsCalculated = False
                With Project3D
                    For i = 0 To .DesignSections(nDS).GetNumberOfStages
                        .DesignSections(nDS).Staging(0).S(i).IsCalculated = False
                    Next
                End With
            End If

        Else
            Me.Getvalues = True
        End If

        ' The form is hidden, not closed, in every path that gets this far. A declined
        ' confirmation therefore hides it without setting Getvalues.
        Me.Hide()

    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click


        Me.Hide()

    End Sub

    ''' <summary>
    ''' Runs when EfgGroupBox2 is validated and refills the section list to match the current
    ''' retaining-wall mode.
    ''' </summary>
    Private Sub CHK_UseRT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles EfgGroupBox2.Validated

        GroupBox14.Visible = True

        Try
            UpdateWallList(CHK_UseRT.Checked)
        Catch ex As Exception
        End Try

        Try
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Reads the controls into W1. In retaining-wall mode it also reads the selected retaining-wall
    ''' section into RT1, and when GetDSdata is True it writes the mode and section indices into
    ''' stage nW of DS. CDbl and CInt throw on text that does not convert. Fields assigned before
    ''' the failing line keep their new values, and the exception reaches the caller.
    ''' </summary>
    Private Sub GetWall(ByRef W1 As WallInstance, ByRef RT1 As RT_Wall, ByVal nW As Integer, ByVal nST As Integer, ByRef DS As DesignSection, ByVal GetDSdata As Boolean)

        Dim ig As Integer = 0
        Dim u As Integer = 0
        Dim iy As Integer

        Dim PBD As Double = 12
        If (Project3D.GeneralInfo.UnitSystem >= UnitsType_ENUM.English_Tons_ft) Then
            PBD = Project3D.GeneralInfo.ConvLD
        End If

        ' RT1 is created here if the caller passed Nothing, so the ByRef argument always comes
        ' back set.
        If RT1 Is Nothing Then
            RT1 = New RT_Wall
        End If

        iy = Me.CBX_Wall.SelectedIndex

        ' With no selected index, the typed combo text is matched against the items and the first
        ' equal item is used. If none matches, iy stays negative.
        If iy < 0 Then
            For u = 0 To Me.CBX_Wall.Items.Count - 1
                If Me.CBX_Wall.Text = Me.CBX_Wall.Items(u).ToString Then
                    iy = u
                    GoTo Usec
                End If
            Next

        End If

Usec:

        W1.UseRT_Wall = Me.CHK_UseRT.Checked
        W1.BetaWall = TXT_BetaWall.Text
        W1.WallIsInclined = CHK_WallIsInclined.Checked

        If Not Me.CHK_UseRT.Checked Then
            W1.MyWallIndex = iy
        Else
            Dim L As Double
            Dim ZMIN As Double
            Dim ZMAX As Double

            ' The project's section is copied into RT1, not shared, before its path is set from
            ' the stage's wall. The later changes touch only the copy.
            Copy_RT_Wall(Project3D.RT_WallSections(iy), RT1)
            Set_RT_WallPath(RT1, DS.Staging(nW).MyWall, DS.ProjectInfo, Project3D)
            ZMAX = Array_FindMax(RT1.y)
            ZMIN = Array_FindMin(RT1.y)
            ' The length is the span of the section's y values. For type 13 with UserHasKey it
            ' runs from y(0) to the maximum instead. For y = {2, 0, 5} the span is 5; with the key
            ' it is 5 - 2 = 3.
            L = ZMAX - ZMIN

            If RT1.Type = 13 Then
                If RT1.UserHasKey Then
                    L = ZMAX - RT1.y(0)
                End If
                W1.L = L
            End If


            ' Helical piles on the section get their plate positions generated from the project's
            ' helical anchor data.
            For Each item As FootingPile In RT1.Piles

                If (item.MyPile.IsHelical) Then

                    item.MyPile.MyPile.GeneratePlatePositions(Project3D.HelicalAnchors)

                End If

            Next


        End If

        W1.FIX_ROT_bot = CHK_BotROT.Checked
        W1.FIX_ROT_top = CHK_TopROT.Checked
        W1.FIX_TR_bot = CHK_BotTR.Checked
        W1.FIX_TR_top = CHK_TopTR.Checked

        W1.IsSlave = CHK_IsSlave.Checked


        With Project3D
            ' Strip footings override whatever the fixity check boxes say, matching the forcing
            ' done when the form is loaded.
            If (.DesignSections(nDS).ShapeType = ShapeEnum.STRIP_FOOTING) Then
                W1.FIX_ROT_bot = True
                W1.FIX_ROT_top = True
                W1.FIX_TR_bot = True
                W1.FIX_TR_top = True
            End If
        End With

        W1.CIRC_TOL.TOL_MIN = CDbl(TXT_eccMin.Text)
        W1.CIRC_TOL.TOL_PERCENT = CDbl(TXT_eccPercent.Text)
        W1.Name = TXT_Name.Text
        W1.L = CDbl(TXT_Lwall.Text)
        W1.Nd = CInt(TXT_Wnd.Text)
        W1.Top = CDbl(TXT_Top.Text)
        W1.Y = CDbl(TXT_Y.Text)
        W1.X = CDbl(TXT_Xwall.Text)

        W1.UseElPass = CHK_UsePassiveEL.Checked
        ' An unreadable passive elevation defaults to the wall bottom, Top - L, using the L just
        ' read from the form.
        Try
            W1.ELpass = CDbl(TXT_PassElev.Text)
        Catch ex As Exception
            W1.ELpass = W1.Top - W1.L
        End Try

        ' The radio buttons map back to 0, 1 and 2, the same codes UpdateMyWallForm reads.
        If (RB_IgnoreDFR.Checked) Then W1.DFrictionType = 0
        If (RB_UseDpercentage.Checked) Then W1.DFrictionType = 1
        If (RB_UseSetD.Checked) Then W1.DFrictionType = 2

        W1.DFR = CDbl(TXT_DFR.Text)
        W1.DFRP = CDbl(TXT_DFRpercent.Text)
        W1.adhesionPer = CDbl(TXT_AdhesionPER.Text)
        W1.adhesionPerSu = CDbl(TXT_AdhesionSu.Text)

        W1.BaseDeltaPercent = CDbl(TXT_BaseDelta.Text)


        ' Retaining-wall types get their path set again, this time from W1 as now filled, so it
        ' reflects the form's values.
        If W1.WallType = WallType_Enum.RETAINING_WALL Then

            Set_RT_WallPath(RT1, W1, DS.ProjectInfo, Project3D)

        End If

        W1.BaseFoot.T = CDbl(TXT_FootThick.Text)
        W1.BaseFoot.Width = CDbl(TXT_FootWidth.Text)
        W1.HasBaseFooting = CHK_HasBaseFooting.Checked

        If GetDSdata = True Then
            DS.Staging(nW).MyWall.UseRT_Wall = Me.CHK_UseRT.Checked
            ' The combo index is shifted down by one, so item 0 is stored as -1, item 1 as 0, and
            ' so on.
            DS.EmbankmentEffectOnPiles = CBX_EmbankPiles.SelectedIndex - 1
            ' The selected index goes into the index field for the active mode. The other index is
            ' set to 0.
            If (DS.UseRT_Wall(nW) = False) Then

                DS.Staging(nW).MyWall.MyWallIndex = iy
                DS.Staging(nW).MyWall.MyRT_WallIndex = 0
            Else

                DS.Staging(nW).MyWall.MyWallIndex = 0
                DS.Staging(nW).MyWall.MyRT_WallIndex = iy


            End If

        End If
    End Sub

    ''' <summary>
    ''' When the combo loses focus, the temporary wall is rebuilt from the form, then the wall type,
    ''' thickness and preview are refreshed. Errors from the first two steps are swallowed.
    ''' </summary>
    Private Sub CBX_WALL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Wall.Validated


        Dim MyGr As Graphics

        Try
            GetWall(WtempI, Rtemp, 0, 0, Project3D.DesignSections(nDS), False)

        Catch ex As Exception
        End Try


        Try
            RB_WallType_CheckedChanged(Wtemp)
        Catch ex As Exception
        End Try

        UpdateWallThickness()

        ' The picture box is cleared at once through a short-lived Graphics, disposed immediately.
        ' Invalidate then asks the form to repaint.
        MyGr = PIC_Draw1.CreateGraphics
        MyGr.Clear(Me.PIC_Draw1.BackColor)
        MyGr.Dispose()


        Me.CBX_Wall.SelectedIndex = Me.CBX_Wall.SelectedIndex
        Invalidate()

    End Sub

    Private Sub CBX_WALL_SelectedIndex(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Wall.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Recomputes LAB_EQT, rounded to three decimals, only for ordinary sections outside
    ''' retaining-wall mode. The selected section is copied into Wtemp first, and default materials
    ''' are set before the thickness is computed. Any failure leaves the label unchanged.
    ''' </summary>
    Private Sub UpdateWallThickness()

        Try
            If CHK_UseRT.Checked = False And Wtemp.WallType <> WallType_Enum.RETAINING_WALL Then
                Try

                    Dim Sec1 As Wall
                    Dim eT As Double
                    Dim El As Double

                    Sec1 = Project3D.WallSections(WtempI.MyWallIndex)

                    CopyWallSection(Sec1, Wtemp, True, False, False)

                    WINPARA_SetDefaultWallMaterial(Wtemp,
                                                   MyWindex,
                                                  "",
                                                   El,
                                                   Project3D.Concrete,
                                                   Project3D.Steel,
                                                  Project3D.DesignSections(nDS).ShapeType,
                                                   Project3D.Timber, Project3D.RebarSteel
                                                        )

                    eT = PAR_GEN_WALL_TH(Wtemp,
                                         El,
                                         Project3D.GeneralInfo.UnitSystem,
                                         Project3D.GeneralInfo,
                                          "",
                                           " ", False,
                                         Project3D.DesignSections(nDS).ShapeType, WtempI, Project3D,
                                         Project3D.DesignSections(nDS).IgnoreWallHoopAction
                                         )
                    LAB_EQT.Text = Math.Round(eT, 3)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the user commits a combo choice and does nothing while IsInitializing is set. The
    ''' order matters: GetWall refreshes WtempI and Rtemp, the wall-type handler receives Wtemp, and
    ''' only then are thickness and drawing updated.
    ''' </summary>
    Private Sub CBX_WALL_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Wall.SelectionChangeCommitted

        Dim mystr As String
        Dim i As Integer

        If IsInitializing = True Then
            Exit Sub
        End If

        i = CInt(Me.CBX_Wall.SelectedIndex)

        mystr = Me.CBX_Wall.Items(i).ToString

        Try

            GetWall(WtempI, Rtemp, 0, 0, Project3D.DesignSections(nDS), False)

        Catch ex As Exception

        End Try


        Try
            RB_WallType_CheckedChanged(Wtemp)
        Catch ex As Exception
        End Try

        UpdateWallThickness()


        ' The selected item's text is written back as both ValueMember and Text.
        Me.CBX_Wall.ValueMember = mystr
        Me.CBX_Wall.Text = mystr


        UpdateDrawWallSec(i)

        Invalidate()

    End Sub

    ''' <summary>
    ''' Chooses which section to draw. In element-edit mode it is always the section at iSec. In
    ''' retaining-wall mode it is the current Wtemp. Otherwise it is section n1, clamped so that -1
    ''' becomes 0.
    ''' </summary>
    Private Sub UpdateDrawWallSec(ByRef n1 As Integer)

        If OptionEditWallElementB = True Then

            ' Wtemp is overwritten by a copy of the section before drawing, so later thickness
            ' updates see the section that is shown.
            CopyWallSection(Project3D.WallSections(iSec), Wtemp, True, False, False)

            DrawToWalLToBMP(Project3D.WallSections(iSec), WtempI)

        Else

            If Me.CHK_UseRT.Checked = True Then
                DrawToWalLToBMP(Wtemp, WtempI)
            Else
                CopyWallSection(Project3D.WallSections(Math.Max(n1, 0)), Wtemp, True, False, False)


                DrawToWalLToBMP(Project3D.WallSections(Math.Max(n1, 0)), WtempI)

            End If
        End If
    End Sub
End Class
End Namespace
