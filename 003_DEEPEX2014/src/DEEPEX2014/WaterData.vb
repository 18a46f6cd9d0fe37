' Edits the groundwater settings for the construction stages of one design section in a modal
' dialog. The working constructor fills the controls from the section's stage holders through
' UpdateMyWaterForm and shows the dialog. Only when the OK handler has set GetValues does it write
' the controls back through GetWater over the chosen stage range. It then derives groundwater
' elevations, copies levels from wall index 1 to wall index 2, and re-examines section links.
' Validation handlers stop the user leaving a numeric box that holds bad text, and the other
' handlers only enable or show related inputs.
Imports MODwater

Imports MOD_StageClass
Imports MOD_StageHolders
Imports MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Stages
Namespace DEEPEX2014
#Region "ERROR PROVIDER"

Public Class WaterData

    ''' <summary>
    ''' Set True only by the OK handler, after any reset warning is accepted. The constructor reads
    ''' it once ShowDialog returns to decide whether to save.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Wall index whose Mode and Type are shown when the form opens. Most other displayed values
    ''' are read from wall 0 or wall 1 directly.
    ''' </summary>
    Dim nW1 As Integer
    ''' <summary>
    ''' Stage the dialog was opened for. It is used to clear that stage's calculated flag and is
    ''' passed to the custom pressure forms.
    ''' </summary>
    Dim StageCur As Integer
    ''' <summary>
    ''' Index into Project3D.DesignSections. Every method reads the section through it, so it must
    ''' be set before UpdateMyUnits or the stage lists run.
    ''' </summary>
    Dim nSectionCur As Integer

    ''' <summary>
    ''' Builds the form only to register its controls in the localization XML. No section data is
    ''' loaded and the dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        Call InitFormLocale()
        Call MOD_Localization.AddControlFormToXml(CType(Me, Form), xDoc, node)
    End Sub

    ''' <summary>
    ''' The whole edit runs inside this constructor: load, modal display, save and dispose. When it
    ''' returns to the caller, the form is already disposed. The untyped arguments are converted
    ''' with CInt where an integer is needed.
    ''' </summary>
    Public Sub New(ByRef UseRSide, ByVal nW, ByVal nSectionCur1, ByVal MyN, ByRef Sender)
        nSectionCur = CInt(nSectionCur1)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        Call UpdateMyUnits(Project3D.DesignSections(nSectionCur).MyInfo)
        StageCur = CInt(MyN)
        Me.Text = Me.Text & " Stage: " & MyN
        nW1 = nW
        ' All three stage lists are filled from wall 0's stage holder, so a selected index means
        ' the same stage in each list and in every wall's S list.
        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nSectionCur).Staging(0).S, CBX_ApplyStage)
        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nSectionCur).Staging(0).S, CBX_Stage1)
        MOD_Stages.UpdateStageListComboBox(Project3D.DesignSections(nSectionCur).Staging(0).S, CBX_Stage2)
        CBX_ApplyStage.SelectedIndex = MyN
        CBX_Stage1.SelectedIndex = 0
        ' The default range runs from index 0 to the index equal to GetNumberOfStages, the same
        ' upper bound used for "apply to all" in GetWater.
        CBX_Stage2.SelectedIndex = Project3D.DesignSections(nSectionCur).GetNumberOfStages()

        ' With a right wall, the second wall group is shown and the right group is relabelled as
        ' the centre region, in Italian when LangNumber is 1.
        If Project3D.DesignSections(nSectionCur1).UseRightWall = False Then
        Else
            GRB_WALL2.Visible = True
            GRB_R.Text = "Center Region Water"
            If LangNumber = 1 Then GRB_R.Text = "Acqua zona centrale"
        End If

        Dim UseRWALL As Boolean = False
        If nW1 = 1 Then UseRWALL = True
        Call Me.UpdateMyWaterForm(Project3D.DesignSections(nSectionCur1).Staging, MyN, UseRWALL, nW1, Project3D.DesignSections(nSectionCur))
        ' Blocks until OK or Cancel hides the form. Hiding, not closing, ends the modal loop and
        ' keeps the controls readable for GetWater.
        Me.ShowDialog()

        If GetValues = True Then
            ' GetWater must run first, because Set_GroundWaterEL and PassWaterToNextWall work from
            ' the Z, Zexc and Dexc values it has just stored.
            Call Me.GetWater(Me, Project3D.DesignSections(nSectionCur1).Staging, MyN, nW1, Project3D.DesignSections(nSectionCur))
            ' Any exception in the elevation steps is swallowed. The values already written by
            ' GetWater stay in place, and ExamineAllLinks still runs.
            Try
                Call Set_GroundWaterEL(Project3D.DesignSections(nSectionCur1).Staging(0).Water, 0, Project3D.DesignSections(nSectionCur).GetNumberOfStages(), Project3D.DesignSections(nSectionCur), 0)
                If Project3D.DesignSections(nSectionCur1).UseRightWall Then
                    Call Set_GroundWaterEL(Project3D.DesignSections(nSectionCur1).Staging(1).Water, 0, Project3D.DesignSections(nSectionCur).GetNumberOfStages(), Project3D.DesignSections(nSectionCur), 1)
                    If Project3D.DesignSections(nSectionCur1).GetNumberOfWalls() > 1 Then
                        Call PassWaterToNextWall(1, 2, Project3D.DesignSections(nSectionCur1))
                    End If
                End If
            Catch ex As Exception

            End Try

            Call MOD_DesignSections.ExamineAllLinks(nSectionCur, Project3D.DesignSections)


        End If

        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Rejects empty, non-numeric or negative text by throwing. The message becomes the error text.
    ''' For example, "-2" passes the numeric test but fails the sign test.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")
        End If

        Dim Text As String = sender.Text
        Dim IsNumber As Boolean = IsNumeric(Text)

        If Not IsNumber Then
            Throw New System.Exception("Enter a numeric value")
        End If

        If IsNumber Then
            Dim Value As Long = CLng(sender.Text)

            If CDbl(sender.Text) < 0 Then
                Throw New System.Exception("Enter a positive value")
            End If

        End If
    End Sub

    ''' <summary>
    ''' A blank box is turned into "0" instead of being rejected, so an empty elevation saves as
    ''' zero. Negative values are accepted.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim Text As String = sender.Text
            Dim IsNumber As Boolean = IsNumeric(Text)
            If Not IsNumber Then
                Throw New System.Exception("Enter a numeric value")
            End If
        End If

    End Sub


    Private Sub TXThydrostaticwater_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXBhydrostaticWater.Validated, TXT_Wexc.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    ''' <summary>
    ''' Shared by the water-level and excavation-level boxes. Setting e.Cancel keeps focus in the
    ''' box until its text is numeric, and Validated then clears the error icon.
    ''' </summary>
    Private Sub TXThydrostaticwater_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXBhydrostaticWater.Validating, TXT_Wexc.Validating
        Try
            ValidateNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXTgw_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTgw.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    ''' <summary>
    ''' The unit weight box uses the stricter check, so it cannot be left empty or negative.
    ''' </summary>
    Private Sub TXTgw_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXTgw.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        LAB_g.Text = MyI.UnitDS
        Lab_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
    End Sub

    ''' <summary>
    ''' Copies stored water data into the controls. Mode and Type come from wall nW1, while
    ''' elevations, dewatering depth, check boxes and flow boundaries come from wall 0 or wall 1.
    ''' </summary>
    Private Sub UpdateMyWaterForm(ByRef ST As List(Of StageHolder), ByVal MyN As Integer, ByVal UseRWALL As Boolean, ByVal nW1 As Integer, ByRef DS As DesignSection)

        ' Sets a default first, so the hydrostatic option stays selected when Mode is outside 1 to
        ' 5.
        RBwaterHydrostatic.Checked = True
        Select Case ST(nW1).S(MyN).Water.Mode
            Case 1
                RBwaterHydrostatic.Checked = True
            Case 2
                RBwaterSimple.Checked = True
            Case 3
                RBwaterFull.Checked = True
            Case 4
                RB_User.Checked = True
            Case 5
                RBwaterBalanced.Checked = True
        End Select

        ' The unit weight is kept once per wall holder rather than per stage.
        TXTgw.Text = ST(0).Water.g
        TXBhydrostaticWater.Text = ST(0).S(MyN).Water.Z

        Select Case ST(nW1).S(MyN).Water.Type
            Case 0
                RB_GWTatSubgrade.Checked = True
            Case 1
                RB_Dewater.Checked = True
            Case 2
                RB_GWTgeneral.Checked = True
        End Select

        TXT_Dewater.Text = ST(0).S(MyN).Water.Dexc
        TXT_Wexc.Text = ST(0).S(MyN).Water.Zexc

        ' The right-hand excavation level is read only when a second wall holder exists, that is,
        ' when GetNumberOfWalls is above zero.
        If DS.GetNumberOfWalls() > 0 Then TXT_ELR.Text = ST(1).S(MyN).Water.Zexc
        CHK_UpdateL.Checked = ST(0).S(MyN).Water.UpdatePressures
        CHK_UseLining.Checked = ST(0).S(MyN).Water.UseLining

        If DS.UseSprings = False Then
            CHK_UpdateL.Visible = False
            CHK_UpdateR.Visible = False
        End If

        If DS.UseRightWall And DS.DontUseWalls = False Then
            CHK_CenterEL.Checked = DS.Staging(1).S(MyN).UseDifferentCenterWaterEL
            TXT_ELC.Text() = ST(1).S(MyN).Water.Z
            CHK_UpdateR.Checked = ST(1).S(MyN).Water.UpdatePressures
        Else
            ' Without a separate centre region, the form is narrowed to end 25 pixels past the
            ' right group.
            Me.Width = GRB_R.Left() + GRB_R.Width() + 25
        End If

        If DS.DontUseWalls = True Then GRB_R.Enabled = False

        CHK_ConstantHead.Checked = ST(0).S(MyN).Water.ConstantHead
        CHK_DewaterBothSides.Checked = ST(0).Water.OptionDewaterOnBothSides

        CBX_FlowLeft.SelectedIndex = DS.Staging(0).S(MyN).Water.FlowBoundaryLeft
        CBX_FlowRight.SelectedIndex = DS.Staging(0).S(MyN).Water.FlowBoundaryRight
        CBX_FlowCenter.SelectedIndex = DS.Staging(0).S(MyN).Water.FlowBoundaryBottom

    End Sub

    ''' <summary>
    ''' Writes the controls into every wall holder from index 0 to GetNumberOfWalls inclusive, for
    ''' each stage in the selected range. Wall 0 and wall 1 also get their own elevations.
    ''' </summary>
    Private Sub GetWater(ByRef Sender As WaterData, ByRef ST As List(Of StageHolder), ByVal MyN As Integer, ByVal nW1 As Integer, ByRef DS As DesignSection)
        Dim i As Integer
        Dim nW2 As Integer
        Dim j As Integer
        Dim nStage1 As Integer = CBX_Stage1.SelectedIndex
        Dim nStage2 As Integer = CBX_Stage2.SelectedIndex

        ' Nstages is refreshed before use, so the "apply to all" bound matches the current stage
        ' count.
        Project3D.DesignSections(nSectionCur).Nstages = Project3D.DesignSections(nSectionCur).GetNumberOfStages()


        Dim UpLimit As Integer
        Dim nstages As Integer = Project3D.DesignSections(nSectionCur).Nstages
        ' Range rules: by default the From/To lists are used, "apply to all" covers 0 to Nstages,
        ' and "apply to stage" covers a single stage.
        If RB_ApplyToAll.Checked Then
            nStage1 = 0
            nStage2 = Project3D.DesignSections(nSectionCur).Nstages
        End If
        If RB_Apply_ToStage.Checked Then
            nStage1 = CBX_ApplyStage.SelectedIndex
            nStage2 = nStage1
        End If


        ' Walls are processed in ascending order. As a result, wall 0's Zexc for a stage is
        ' already updated when wall 1 copies it as its centre level.
        For nW2 = 0 To DS.GetNumberOfWalls()

            ST(nW2).Water.OptionDewaterOnBothSides = CHK_DewaterBothSides.Checked

            ST(nW2).Water.g = Sender.TXTgw.Text
            For i = nStage1 To nStage2

                If Sender.RBwaterHydrostatic.Checked Then ST(nW2).S(i).Water.Mode = 1
                If Sender.RBwaterSimple.Checked Then ST(nW2).S(i).Water.Mode = 2
                If Sender.RBwaterFull.Checked Then ST(nW2).S(i).Water.Mode = 3
                If Sender.RB_User.Checked Then ST(nW2).S(i).Water.Mode = 4
                If Sender.RBwaterBalanced.Checked Then ST(nW2).S(i).Water.Mode = 5

                If Sender.RB_GWTatSubgrade.Checked Then ST(nW2).S(i).Water.Type = 0
                If Sender.RB_Dewater.Checked Then ST(nW2).S(i).Water.Type = 1
                If Sender.RB_GWTgeneral.Checked Then ST(nW2).S(i).Water.Type = 2


                ST(nW2).S(i).Water.UseLining = CHK_UseLining.Checked

                ST(nW2).S(i).Water.UpdatePressures = CHK_UpdateL.Checked

                ST(nW2).S(i).Water.ConstantHead = CHK_ConstantHead.Checked
                If nW2 = 0 Then
                    ST(nW2).S(i).Water.Z = Sender.TXBhydrostaticWater.Text
                    ST(nW2).S(i).Water.Dexc = TXT_Dewater.Text
                    ST(nW2).S(i).Water.Zexc = ST(nW2).S(i).Water.Z
                    If DS.DontUseWalls Then
                        ST(nW2).S(i).Water.Zexc = ST(nW2).S(i).Water.Z
                    End If
                    ' The excavation level is capped at the lowest point of the stage's SurfaceR.
                    ' For example, with Z 10 and surface Y values 5 and 3, Zexc becomes 3.
                    If RB_GWTatSubgrade.Checked Then
                        UpLimit = Project3D.DesignSections(nSectionCur).Stages(i).SurfaceR.GetUpperBound(0)
                        For j = 0 To UpLimit
                            ST(nW2).S(i).Water.Zexc = Math.Min(ST(nW2).S(i).Water.Zexc, Project3D.DesignSections(nSectionCur).Stages(i).SurfaceR(j).Y)
                        Next
                    End If
                    ' Same cap, but lowered by the dewatering depth. With Z 10, surface Y values 5
                    ' and 3 and Dexc 1, Zexc becomes 2.
                    If RB_Dewater.Checked Then
                        UpLimit = Project3D.DesignSections(nSectionCur).Stages(i).SurfaceR.GetUpperBound(0)
                        For j = 0 To UpLimit
                            ST(nW2).S(i).Water.Zexc = Math.Min(ST(nW2).S(i).Water.Zexc, Project3D.DesignSections(nSectionCur).Stages(i).SurfaceR(j).Y - ST(nW2).S(i).Water.Dexc)
                        Next
                    End If
                    ' For the general option, the typed excavation level replaces any derived
                    ' value.
                    If RB_GWTgeneral.Checked Then ST(nW2).S(i).Water.Zexc = TXT_Wexc.Text
                End If
                ' Wall 1 takes its excavation level from the right-hand box. Its centre level Z
                ' either follows wall 0's excavation level or, when CHK_CenterEL is checked, uses
                ' the typed centre value.
                If nW2 = 1 Then
                    ST(nW2).S(i).Water.UpdatePressures = CHK_UpdateR.Checked
                    ST(nW2).S(i).Water.UseLining = CHK_UseLining.Checked

                    ST(nW2).S(i).Water.UseCustomSurface = ST(nW2).S(i).Water.UseCustomSurface
                    ST(nW2).S(i).Water.Dexc = ST(nW2).S(i).Water.Dexc
                    ST(nW2).S(i).Water.Zexc = TXT_ELR.Text
                    ST(nW2).S(i).UseDifferentCenterWaterEL = CHK_CenterEL.Checked
                    If CHK_CenterEL.Checked = False Then
                        ST(nW2).S(i).Water.Z = ST(nW2 - 1).S(i).Water.Zexc
                    Else
                        ST(nW2).S(i).Water.Z = TXT_ELC.Text
                    End If
                    If DS.DontUseWalls Then
                        ST(nW2).S(i).Water.Zexc = ST(nW2).S(i).Water.Z
                    End If

                End If


                ' The flow boundary choices are copied to every wall, not only wall 0.
                ST(nW2).S(i).Water.FlowBoundaryLeft = CBX_FlowLeft.SelectedIndex
                ST(nW2).S(i).Water.FlowBoundaryRight = CBX_FlowRight.SelectedIndex
                ST(nW2).S(i).Water.FlowBoundaryBottom = CBX_FlowCenter.SelectedIndex
            Next

        Next

    End Sub

    ''' <summary>
    ''' Uses the same stage range rules as GetWater. For each stage it sets iW2's water level to
    ''' iW1's excavation level and copies the dewatering depth, so the wall at iW2 starts from the
    ''' level left by the wall at iW1.
    ''' </summary>
    Private Sub PassWaterToNextWall(ByRef iW1 As Integer, ByRef iW2 As Integer, ByRef DS As DesignSection)
        Dim nStage1 As Integer = CBX_Stage1.SelectedIndex
        Dim nStage2 As Integer = CBX_Stage2.SelectedIndex
        Project3D.DesignSections(nSectionCur).Nstages = Project3D.DesignSections(nSectionCur).GetNumberOfStages()
        Dim nstages As Integer = Project3D.DesignSections(nSectionCur).Nstages
        If RB_ApplyToAll.Checked Then
            nStage1 = 0
            nStage2 = Project3D.DesignSections(nSectionCur).Nstages
        End If
        If RB_Apply_ToStage.Checked Then
            nStage1 = CBX_ApplyStage.SelectedIndex
            nStage2 = nStage1
        End If
        Dim i As Integer
        For i = nStage1 To nStage2
            DS.Staging(iW2).S(i).Water.Z = DS.Staging(iW1).S(i).Water.Zexc          'STAGE DATA UPDATING
            DS.Staging(iW2).S(i).Water.Dexc = DS.Staging(iW1).S(i).Water.Dexc
        Next

    End Sub


    ''' <summary>
    ''' If results already exist, the user must confirm. A return value of 1 from MsgBox is OK. On
    ''' OK, GetValues is set and the section's and current stage's calculated flags are cleared. On
    ''' Cancel nothing is saved, but the form still hides.
    ''' </summary>
    Private Sub BTNok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        If IsCalculated Then
            Dim Ms As String
            If LangNumber = 1 Then
                Ms = "Questa azione cancellerà i risultati dell' analisi precedente." & vbNewLine
                Ms = Ms & "Si desidera procedere?"
                Beep()
                Dim rsp As Integer = MsgBox(Ms, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
                If rsp = 1 Then
                    GetValues = True
                    Project3D.DesignSections(nSectionCur).IsCalculated = False
                    Project3D.DesignSections(nSectionCur).Stages(StageCur).IsCalculated = False
                End If
            Else
                Ms = "This action will reset project results." & vbNewLine
                Ms = Ms & "Do you want to proceed?"
                Beep()
                Dim rsp As Integer = MsgBox(Ms, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
                If rsp = 1 Then
                    GetValues = True
                    Project3D.DesignSections(nSectionCur).IsCalculated = False
                    Project3D.DesignSections(nSectionCur).Stages(StageCur).IsCalculated = False
                End If
            End If
        Else
            GetValues = True
        End If
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting GetValues, so the constructor skips saving.
    ''' </summary>
    Private Sub BTNcancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()

    End Sub

    Private Sub RB_GWTatSubgrade_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_GWTatSubgrade.CheckedChanged
        If RB_GWTatSubgrade.Checked Then
            TXT_Dewater.Enabled = False
            TXT_Wexc.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The "dewater on both sides" option can be used only while the dewatering option is selected.
    ''' </summary>
    Private Sub RB_Dewater_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Dewater.CheckedChanged
        If RB_Dewater.Checked Then
            TXT_Dewater.Enabled = True
            TXT_Wexc.Enabled = False
        End If
        CHK_DewaterBothSides.Enabled = RB_Dewater.Checked

    End Sub

    Private Sub RB_GWTgeneral_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_GWTgeneral.CheckedChanged
        If RB_GWTgeneral.Checked Then
            TXT_Dewater.Enabled = False
            TXT_Wexc.Enabled = True
        End If
    End Sub

    Private Sub BNT_User_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UserNew.Click
        ' The custom pressure form is created with the current stage, False and the section index,
        ' then disposed. Any exception from the disposal is ignored.
        Dim MyForm As New FRM_CustomUpress(StageCur, False, nSectionCur)
        Try

            MyForm.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(CType(Me, Form))
    End Sub


    Private Sub RB_User_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_User.CheckedChanged
        BTN_UserNew.Enabled = RB_User.Checked
        BTN_2ndWallUser.Enabled = RB_User.Checked

    End Sub

    Private Sub BNT_User2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_2ndWallUser.Click
        Dim MyWall2 As Boolean = False

        ' This button opens the custom pressure form only when the section has more than zero
        ' walls, and passes True where the first button passes False.
        If Project3D.DesignSections(nSectionCur).GetNumberOfWalls() > 0 Then

            Dim MyForm As New FRM_CustomUpress(StageCur, True, nSectionCur)
            Try

                MyForm.Dispose()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the centre elevation box, its labels and its panel only while a separate centre level
    ''' is chosen.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_CenterEL.CheckedChanged
        TXT_ELC.Visible = CHK_CenterEL.Checked
        LAB_L5.Visible = CHK_CenterEL.Checked
        LAB_W2_ELC.Visible = CHK_CenterEL.Checked
        Panel3.Visible = CHK_CenterEL.Checked
    End Sub

    ''' <summary>
    ''' The constant head option is shown only for the mode stored as 3.
    ''' </summary>
    Private Sub RBwaterFull_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBwaterFull.CheckedChanged
        CHK_ConstantHead.Visible = RBwaterFull.Checked
    End Sub

    ''' <summary>
    ''' Shows both update check boxes whenever lining changes, even if UpdateMyWaterForm hid them
    ''' because the section does not use springs.
    ''' </summary>
    Private Sub CHK_UseLining_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseLining.CheckedChanged
        CHK_UpdateL.Visible = True
        CHK_UpdateR.Visible = True
    End Sub

    Private Sub RB_Apply_ToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_ToStage.CheckedChanged
        CBX_ApplyStage.Enabled = RB_Apply_ToStage.Checked
    End Sub

    Private Sub RB_Apply_FromStageToStage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Apply_FromStageToStage.CheckedChanged
        PAN_ApplyToStages.Enabled = RB_Apply_FromStageToStage.Checked

    End Sub

    ''' <summary>
    ''' VoiceOffForForm is set while the form loads and cleared in Form_VisibleChanged when the form
    ''' is hidden.
    ''' </summary>
    Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub


    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
#End Region
End Namespace
