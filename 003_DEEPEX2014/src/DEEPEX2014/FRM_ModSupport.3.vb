' Edits one support of a design section at one construction stage in a modal dialog that opens and
' closes inside its constructors. Each constructor finds the parent design section, sets unit
' captions, the elevation range and the localized texts, then fills the controls through
' UpdateSupportForm and UpdateResults and calls ShowDialog. After the dialog closes, and only if
' GetValues returns True, GetSupport writes the edits back and follow-up checks run before the
' form is disposed. The first constructor works on an entry of a section's Supports list by index.
' The second takes any support-like object, may have no section at all, and also serves slab beam
' elements.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the dialog for the support at index MyCurrentSP in the given section.
    ''' ValuesAreChangedB is an output that is True only when the user's edits were accepted and
    ''' written back.
    ''' </summary>
    Public Sub New(ByRef MyCurrentSP As Integer, MyStage As Integer, nSectionCur1 As Integer, ByRef ValuesAreChangedB As Boolean)
        ' This call is required by the designer.
        Elegant.Ui.RibbonLicenser.LicenseKey = "YOUR-LICENSE-KEY"

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        MyStage1 = MyStage
        nSectionCur = nSectionCur1

        ' From here on nSectionCur is the section returned by GetMyDSparent, so the support, walls
        ' and stages below are read from that section, not from the index passed in.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)

        ' MySP feeds the controls. The edited values later go back into the same Supports entry
        ' through GetSupport.
        MySP = Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP)

        MySPindexNew = MyCurrentSP

        If LangNumber = 1 Then
            Me.SLAB_EffectI.LabelText = " Grado di incastro agli estremi (%)"
            Me.CBX_Permanent.Items(0) = "Vincolo temporaneo"
            Me.CBX_Permanent.Items(1) = "Vincolo permanente"
            Me.CHK_Slab_ApplySameLoad.Text = "Applica il carico a tutte le fasi"
        End If

        Me.Text = Me.Text & ", Stage: " & MyStage

        If Project3D.DesignSections(nSectionCur).UseSprings = False Then LAB_ParatieBehave.Visible = False
        TXT_Rfix.Visible = True
        LAB_Rfix1.Visible = True
        LAB_Rfix2.Visible = True
        PAN_Rfix.Visible = True
        LAB_FSUB.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"

        CBX_PileTypeMethod.Items.Clear()
        ' The loop starts at 2, so the first two pile type strings never appear and combo item k
        ' holds PileTypeStrings(k + 2).
        For i As Integer = 2 To PileTypeStrings.GetUpperBound(0)
            CBX_PileTypeMethod.Items.Add(PileTypeStrings(i))
        Next

        PAN_StiffnessOptions.Visible = True
        CHK_AdjustStiffness.Visible = True

        UpdateSharedSupList(Project3D.DesignSections(nSectionCur).Supports, CBX_SharedSuppIndx)

        LAB_Windex.Text = LAB_Windex.Text & " " & MySP.WallIndex & ", End: " & MySP.WallIndexEnd

        ' Clamps the wall index to the wall count, so with 2 walls an index of 5 becomes 2 before
        ' it indexes Staging below.
        If MySP.WallIndex > Project3D.DesignSections(nSectionCur).GetNumberOfWalls() Then
            MySP.WallIndex = Project3D.DesignSections(nSectionCur).GetNumberOfWalls()
        End If
        ' A negative wall index defaults to 0. It becomes 1 only when a right wall is used and the
        ' support X lies within that wall's span; with wall X = 8 and W = 3, a support at X = 10
        ' gets index 1.
        If MySP.WallIndex < 0 Then
            MySP.WallIndex = 0      ' in case of external supports along the X negative direction
            If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                If MySP.X >= Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X And MySP.X <= Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + (Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W) Then
                    MySP.WallIndex = 1
                End If
            End If

        End If
        tempMatIndex = MySP.MatIndex
        tempMatType = MySP.MatType

        ' The allowed elevation range starts as the wall itself, from its top down by its length;
        ' top 0 and L 15 give the range from -15 to 0.
        MyZmax = Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.Top
        MyZmin = MyZmax - Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.L
        ' Wall elements can only widen the range. If either stage lookup throws, the wall-only
        ' range from above is kept.
        Try
            If Project3D.DesignSections(nSectionCur).WallElements.Count <> 0 Then

                MyZmax = Math.Max(MyZmax, Project3D.DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage,
                    Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex), Project3D.DesignSections(nSectionCur).WallElements, MySP.WallIndex))

                MyZmin = Math.Min(MyZmin, Project3D.DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage,
                    Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex), Project3D.DesignSections(nSectionCur).WallElements, MySP.WallIndex))
            End If

        Catch ex As Exception

        End Try

        Try
            CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & " (" & Project3D.GeneralInfo.UnitF & ")"
            CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & " (" & Project3D.GeneralInfo.UnitM & ")"
            CorrelationValuePicker1.showPanel(False)
            DGV_SLabs.Enabled = False
            ' The moment envelope is shown only for type 3 supports when both the stage and the
            ' section are calculated. The plain And evaluates every operand, and any exception
            ' here is swallowed, leaving the controls as the designer set them.
            If Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).Type = 3 And Project3D.DesignSections(nSectionCur).Stages(MyStage).IsCalculated = True And Project3D.DesignSections(nSectionCur).IsCalculated = True Then
                CorrelationValuePicker1.Visible = True
                CorrelationValuePicker1.Enabled = True
                LAB_EnvelopeNo.Visible = False
                UpdateMomentEnv(Project3D.Slabs(Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).Index), Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).Index, Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).Fx, Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).M, Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).S, Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).FS_ULT(MyStage))
            Else
                LAB_EnvelopeNo.Visible = True
                CorrelationValuePicker1.Enabled = False
            End If
        Catch ex As Exception

        End Try

        UpdateHeelBlocks(Project3D.DesignSections(nSectionCur))
        UpdateSupportForm(MySP, MyStage)
        ' Results are read from the section index that was passed in, not from the parent section
        ' used elsewhere.
        UpdateResults(Project3D.DesignSections(nSectionCur1).Supports(MyCurrentSP), MyStage)
        MySPIndex = MySP.Index
        DisableNotApplicableItemsForTwoWalls(MySP.Type, MySP)
        tempMatIndex = MySP.MatIndex
        tempMatType = MySP.MatType

        If LangNumber = 1 Then
            Me.BTN_SlaveNo.Text = "Collega ai nodi master"
            Me.BTN_SlaveYes.Text = "Collega ai nodi Slave"
            Me.Right0DegToolStripMenuItem.Text = "Destra"
            Me.Left180DegToolStripMenuItem.Text = "Sinistra"
        End If

        If Project3D.DesignSections(nSectionCur).Staging(MySP.WallIndex).MyWall.UseRT_Wall Then TXT_X.Enabled = True

        If MySP.Type = 3 Then
            If Project3D.DesignSections(nSectionCur).ConcCodeIndex > 1 Then LAB_SLAB_ENVELOPES.Visible = True
        End If
        ' Checking and then unchecking leaves the box unchecked while raising its change event for
        ' both states, so any handler runs in both its branches.
        CHK_ChangeType.Checked = True
        CHK_ChangeType.Checked = False
        If LangNumber = 1 Then Me.CHK_ChangeType.Text = "Modifica tipo di supporto"

        ' ShowDialog blocks until the user closes the form, so everything below runs after editing
        ' is done.
        Me.ShowDialog()

        ValuesAreChangedB = False
        If Me.GetValues = True Then
            ValuesAreChangedB = True
            GetSupport(Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP), MyStage)
            ' Support lengths of the whole section are rechecked after the write-back, because the
            ' edited support can change them.
            Recheck_SupportLengths(Project3D.DesignSections(nSectionCur).Supports, Project3D.DesignSections(nSectionCur).Staging(0).S, Project3D.DesignSections(nSectionCur).ProjectInfo, Project3D.DesignSections(nSectionCur), Project3D)

            ' If the stored support still has a negative wall index, it takes the value resolved
            ' when the form opened.
            If Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).WallIndex < 0 Then Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).WallIndex = MySP.WallIndex
            Try
                If Project3D.DesignSections(nSectionCur).WaleBeams.Count <> 0 Then
                    ' Every waler beam tied to this support gets its coordinates passed again. A
                    ' failure stops the loop silently and keeps the edits already made.
                    For j As Integer = 0 To Project3D.DesignSections(nSectionCur).WaleBeams.Count - 1
                        If Project3D.DesignSections(nSectionCur).WaleBeams(j).Supportindex = MyCurrentSP Then
                            Project3D.DesignSections(nSectionCur).WaleBeams(j).PassSupportCoordinates(Project3D.DesignSections(nSectionCur), MyStage, Project3D.WaleSections, j, Project3D.HydraulicWalers, Project3D.TimberWalerSections, Project3D)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            Dim MyEFFM As Double
            Try
                ' CDbl throws on text that is not a number; MomentEffective then keeps its
                ' previous value.
                MyEFFM = CDbl(SLAB_EffectI.Value)
                Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).MomentEffective = MyEFFM
            Catch ex As Exception
            End Try

            ' Steep supports trigger the section's adjustment with a prompt before all links are
            ' examined again.
            If Project3D.DesignSections(nSectionCur).Supports(MyCurrentSP).SupportIsSteep Then Project3D.DesignSections(nSectionCur).AdjustForSteepSupportWithAsk()
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
        ' The form is disposed right after use, since it exists only for this one dialog.
        MyBase.Dispose()
    End Sub


    ''' <summary>
    ''' Editing entry point for a support or slab beam element passed as Object, so member access on
    ''' SP is late bound and resolved at run time. A negative nSectionCur1 means there is no design
    ''' section, and every section lookup below is guarded on that.
    ''' </summary>
    Public Sub New(ByRef SP As Object, MyStage As Integer, ByRef nSectionCur1 As Integer, ByRef ValuesAreChangedB As Boolean, OptEnableElev As Boolean, xMin As Double,
                   xMax As Double, OptConsiderXlimits As Boolean, OptAllowAngleChangeSlabs As Boolean,
                   ConnectionDescribe As String)   ' OptConsiderXlimits used to recalculate all changes in X for walls

        ' This call is required by the designer.
        Elegant.Ui.RibbonLicenser.LicenseKey = "YOUR-LICENSE-KEY"

        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        MyStage1 = MyStage
        nSectionCur = nSectionCur1
        ' The parent section is looked up only when a section was given; otherwise nSectionCur
        ' keeps the negative value.
        If nSectionCur1 >= 0 Then nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)


        ' Units come from the project's general info, since there may be no section to take them
        ' from.
        UpdateMyUnits(Project3D.GeneralInfo)

        MySP = SP

        If LangNumber = 1 Then
            Me.SLAB_EffectI.LabelText = " Grado di incastro agli estremi (%)"
            Me.CBX_Permanent.Items(0) = "Vincolo temporaneo"
            Me.CBX_Permanent.Items(1) = "Vincolo permanente"
            Me.CHK_Slab_ApplySameLoad.Text = "Applica il carico a tutte le fasi"
        End If

        Me.Text = Me.Text & ", Stage: " & MyStage
        If nSectionCur >= 0 Then
            If Project3D.DesignSections(nSectionCur).UseSprings = False Then LAB_ParatieBehave.Visible = False
        End If
        CBX_PileTypeMethod.Items.Clear()
        For i As Integer = 2 To PileTypeStrings.GetUpperBound(0)
            CBX_PileTypeMethod.Items.Add(PileTypeStrings(i))
        Next
        TXT_Rfix.Visible = True
        LAB_Rfix1.Visible = True
        LAB_Rfix2.Visible = True
        PAN_Rfix.Visible = True
        PAN_StiffnessOptions.Visible = True
        CHK_AdjustStiffness.Visible = True
        If nSectionCur >= 0 Then UpdateSharedSupList(Project3D.DesignSections(nSectionCur).Supports, CBX_SharedSuppIndx)
        ' The wall number caption is hidden because this path never resolves a wall index.
        LAB_Windex.Visible = False  ' We cant find wall number when we have internal (not in pairs supports

        tempMatIndex = MySP.MatIndex
        tempMatType = MySP.MatType

        If nSectionCur >= 0 Then
            ' The elevation range is the section's project top and bottom. With no section it is
            ' ±1,000,000 (10 ^ 6), which does not limit entries in practice.
            MyZmax = Project3D.DesignSections(nSectionCur).ProjectInfo.Top
            MyZmin = Project3D.DesignSections(nSectionCur).ProjectInfo.Bottom
        Else
            MyZmax = 10 ^ 6
            MyZmin = -MyZmax
        End If

        CHK_ChangeType.Visible = False
        ' The X limits and the option to apply them are stored for use while editing.
        OptionLimitX = OptConsiderXlimits
        MyXmin = xMin
        MyXmax = xMax
        Try
            CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & " (" & Project3D.GeneralInfo.UnitF & ")"
            CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & " (" & Project3D.GeneralInfo.UnitM & ")"

            CorrelationValuePicker1.showPanel(False)
            DGV_SLabs.Enabled = False
            ' AndAlso stops the check before the section and stage lookups when there is no
            ' section, and evaluates each later operand only when the earlier ones are true.
            If nSectionCur >= 0 AndAlso SP.Type = 3 AndAlso Project3D.DesignSections(nSectionCur).Stages(MyStage).IsCalculated = True AndAlso Project3D.DesignSections(nSectionCur).IsCalculated = True Then
                CorrelationValuePicker1.Visible = True
                CorrelationValuePicker1.Enabled = True
                LAB_EnvelopeNo.Visible = False
                UpdateMomentEnv(Project3D.Slabs(SP.Index), SP.Index, SP.Fx, SP.M, SP.S, SP.FS_ULT(MyStage))

            Else
                LAB_EnvelopeNo.Visible = True
                CorrelationValuePicker1.Enabled = False
            End If
        Catch ex As Exception

        End Try

        UpdateSupportForm(MySP, MyStage)
        UpdateResults(MySP, MyStage)
        MySPIndex = MySP.Index
        DisableNotApplicableItemsForTwoWalls(MySP.Type, MySP)
        tempMatIndex = MySP.MatIndex
        tempMatType = MySP.MatType

        If LangNumber = 1 Then
            Me.BTN_SlaveNo.Text = "Collega ai nodi master"
            Me.BTN_SlaveYes.Text = "Collega ai nodi Slave"
            Me.Right0DegToolStripMenuItem.Text = "Destra"
            Me.Left180DegToolStripMenuItem.Text = "Sinistra"
        End If
        If MySP.Type = 3 Then
            If nSectionCur >= 0 AndAlso Project3D.DesignSections(nSectionCur).ConcCodeIndex > 1 Then LAB_SLAB_ENVELOPES.Visible = True
        End If
        CHK_ChangeType.Checked = True
        CHK_ChangeType.Checked = False
        If LangNumber = 1 Then Me.CHK_ChangeType.Text = "Modifica tipo di supporto"
        ' X is always editable here; Z is editable only when the caller allows it.
        TXT_X.Enabled = True

        TXT_Z.Enabled = OptEnableElev
        If OptAllowAngleChangeSlabs = True Then
            GRB_5.Enabled = True
            TXT_Angle.Enabled = True
        End If
        ' A non-empty connection description shows the label with that text, even when it was
        ' hidden earlier for a section without springs.
        If ConnectionDescribe <> "" Then
            LAB_ParatieBehave.Visible = True
            LAB_ParatieBehave.Text = ConnectionDescribe
        End If
        IsSupportElement = True ' This sub is also used for slab beams(elements)

        ' Any negative section index is normalized to -1, so an input of -3 leaves nSectionCur at
        ' -1.
        If nSectionCur1 < 0 Then nSectionCur = -1

        Me.ShowDialog()

        ValuesAreChangedB = False
        ' GetValues is True only when the user confirmed the dialog with changes; otherwise SP
        ' stays untouched.
        If GetValues = True Then
            ValuesAreChangedB = True
            GetSupport(SP, MyStage)
            ' The angle text is assigned through late binding, so it is converted to the type of
            ' SP.Angle at run time.
            If OptAllowAngleChangeSlabs = True Then SP.Angle = TXT_Angle.Text
            ' The nested single-line If needs both a steep support and an existing section before
            ' it adjusts.
            If SP.SupportIsSteep() Then If nSectionCur1 >= 0 Then Project3D.DesignSections(nSectionCur).AdjustForSteepSupportWithAsk()
            If nSectionCur1 >= 0 Then ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Copies unit captions from the given project information onto the form's labels. The first
    ''' constructor passes the section's own info, the second the project's general info.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As ProjectInformation)
        Dim UnitI, UnitSxx, UnitA, UnitE, UnitM, UnitFy As String
        UnitI = MyI.UnitI
        UnitSxx = MyI.UnitSxx
        UnitA = MyI.UnitA
        UnitFy = MyI.UnitFy
        UnitE = MyI.UnitE
        UnitM = MyI.UnitM
        LAB_SP1.Text = MyI.UnitF & "/" & MyI.UnitD
        LAB_Frot.Text = MyI.UnitF & "/rad"
        LAB_S1.Text = MyI.UnitS
        LAB_FL1.Text = MyI.UnitWL
        LAB_FL2.Text = MyI.UnitWL
        LAB_WL1.Text = MyI.UnitS
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
        LAB_F5.Text = MyI.UnitF
        LAB_F6.Text = MyI.UnitF
        LAB_F7.Text = MyI.UnitF
        LAB_F8.Text = MyI.UnitF
        LAB_F9.Text = MyI.UnitF
        LAB_F10.Text = MyI.UnitF
        LAB_F11.Text = MyI.UnitF
        LAB_F12.Text = MyI.UnitF
        LAB_F13.Text = MyI.UnitF
        LAB_F14.Text = MyI.UnitF
        LAB_F15.Text = MyI.UnitF
        LAB_F16.Text = MyI.UnitF
        LAB_F17.Text = MyI.UnitF
        LAB_F22.Text = MyI.UnitF
        LAB_F25.Text = MyI.UnitF
        LAB_F26.Text = MyI.UnitF
        LAB_M1.Text = UnitM
        LAB_M2.Text = UnitM
        LAB_M3.Text = UnitM
        LAB_M4.Text = UnitM
        LAB_M5.Text = UnitM
        LAB_M7.Text = UnitM
        LAB_M8.Text = UnitM
        LAB_M9.Text = UnitM
        LAB_M10.Text = UnitM
        LAB_M11.Text = UnitM
        LAB_M12.Text = UnitM
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        ' Only unit systems above 1 change the temperature caption to C; otherwise the label keeps
        ' its designer text.
        If MyI.UnitSystem > 1 Then
            LAB_TEMP.Text = "C"
        End If
        LAB_DX20.Text = MyI.UnitD
        ' The waler load caption combines force over length units from the same information.
        LAB_WL10.Text = MyI.UnitF & "/" & MyI.UnitL
        LAB_F50.Text = MyI.UnitF
    End Sub
End Class
End Namespace
