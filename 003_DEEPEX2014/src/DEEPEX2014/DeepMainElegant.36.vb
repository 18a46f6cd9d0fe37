' Ribbon event handlers for the main form that write the user's choices into the current design
' section, `Project3D.DesignSections(nDesignSection)`. The choices covered are the seismic
' pressure method, the analysis type, the soil design code and the drained mode. Each handler
' updates a ribbon drop-down caption, built from the drop-down's Tag plus a text picked by
' `LangNumber`, and for analysis type and soil code it also copies the clicked button's images
' onto the drop-down. Handlers that change model data then call `ResetCalculatedDesignSection`,
' `refreshViews` and `Invalidate`, in that order, so stale results are cleared before the views
' redraw. `SetAnalysisTypeButton` holds the shared analysis-type logic, including the redirect to
' a parent design section and link propagation.
Imports Elegant.Ui
Imports MOD_3D_Project
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drop-down whose caption and default images follow the analysis-type button last used; its
    ''' Tag is the fixed caption prefix that `SetAnalysisTypeButton` appends to.
    ''' </summary>
    Friend WithEvents RibbonDrop_AnalysisType As Global.Elegant.Ui.SplitButton
    ''' <summary>
    ''' Label whose text is rebuilt as Tag plus the chosen soil-code name by each soil-code handler.
    ''' </summary>
    Friend WithEvents LABEL_SOILCODE As Global.Elegant.Ui.Label

    ''' <summary>
    ''' Selects seismic method index 1, the only handler in this file that enables `RTXT_EQ_B`; it
    ''' also disables `RibbonGroupPanel_EQ4`, as only the WoodAuto handler also does.
    ''' </summary>
    Private Sub RBTM__EQ_RichardsShi_Click(sender As System.Object, e As System.EventArgs) Handles RBTM__EQ_RichardsShi.Click
        TLST_EQMethod_Select(1, RBTM__EQ_RichardsShi.Name.ToString)
        Dim MyText As String
        ' Both language branches are the same, so the caption does not depend on `LangNumber`.
        MyText = CType(IIf(LangNumber = 1, "Richards-shi", "Richards-shi"), String)

        RTXT_EQ_B.Enabled = True
        RTXT_EQ_B.Enabled = True
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = False

        ' Caption is the Tag prefix joined directly with no separator; a Tag of "Method: " would
        ' give "Method: Richards-shi".
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' Selects seismic method index 3, disables the `RTXT_EQ_B` input and enables
    ''' `RibbonGroupPanel_EQ4`.
    ''' </summary>
    Private Sub RBTM_EQ_User_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_EQ_User.Click

        TLST_EQMethod_Select(3, RBTM_EQ_User.Name.ToString)
        Dim MyText As String
        MyText = CType(IIf(LangNumber = 1, "Utente", "User"), String)

        RTXT_EQ_B.Enabled = False
        RTXT_EQ_B.Enabled = False
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = True
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' Selects seismic method index 4; like the index-1 handler it leaves `RibbonGroupPanel_EQ4`
    ''' disabled, but it also disables `RTXT_EQ_B`.
    ''' </summary>
    Private Sub RBTM_EQ_WoodAuto_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_EQ_WoodAuto.Click
        TLST_EQMethod_Select(4, RBTM_EQ_WoodAuto.Name.ToString)
        Dim MyText As String
        MyText = CType(IIf(LangNumber = 1, "Auto", "Wood, Auto"), String)

        RTXT_EQ_B.Enabled = False
        RTXT_EQ_B.Enabled = False
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = False
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' Bound to PressedChanged rather than Click, so it runs on every change of the button's
    ''' pressed state in either direction; each run selects index 6 and rewrites the caption.
    ''' </summary>
    Private Sub RBTM_EQ_WoodManual_PressedChanged(sender As System.Object, e As System.EventArgs) Handles RBTM_EQ_WoodManual.PressedChanged
        TLST_EQMethod_Select(6, RBTM_EQ_WoodManual.Name.ToString)
        Dim MyText As String
        MyText = CType(IIf(LangNumber = 1, "Auto+Utente", "Wood, manual"), String)

        RTXT_EQ_B.Enabled = False
        RTXT_EQ_B.Enabled = False
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = True
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' Selects seismic method index 5 with the same enable pattern as the user and manual handlers.
    ''' </summary>
    Private Sub RBTM_EQ_Mononobe_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_EQ_Mononobe.Click
        TLST_EQMethod_Select(5, RBTM_EQ_Mononobe.Name.ToString)
        Dim MyText As String
        MyText = CType(IIf(LangNumber = 1, "MO", "Mononobe"), String)

        RTXT_EQ_B.Enabled = False
        RTXT_EQ_B.Enabled = False
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = True
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' Uses the separate `TLST_EQMethod_SelectRigid` routine, which takes only the button name and
    ''' no method index.
    ''' </summary>
    Private Sub RBTM_EQ_Rigid_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_EQ_Rigid.Click
        TLST_EQMethod_SelectRigid(RBTM_EQ_Rigid.Name.ToString)
        Dim MyText As String
        MyText = CType(IIf(LangNumber = 1, "Wood", "Rigid (Wood)"), String)

        RTXT_EQ_B.Enabled = False
        RTXT_EQ_B.Enabled = False
        CHK_EQ_FromHexc.Enabled = True
        RibbonGroupPanel_EQ4.Enabled = True
        RibbonDrop_EQ_Method.Text = RibbonDrop_EQ_Method.Tag & MyText
    End Sub

    ''' <summary>
    ''' The five analysis-type handlers pass the flags (LEM, springs, FE). Conventional is (T,F,F),
    ''' Paratie (F,T,F), Both (T,T,F), FEM (F,F,T) and FEM_LEM (T,F,T). The last argument is the
    ''' caption text.
    ''' </summary>
    Private Sub RBTM_Analysis_Conventional_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Analysis_Conventional.Click
        SetAnalysisTypeButton(True, False, False, RBTM_Analysis_Conventional, "Conventional")
    End Sub
    Private Sub RBTM_Analysis_Paratie_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Analysis_Paratie.Click
        SetAnalysisTypeButton(False, True, False, RBTM_Analysis_Paratie, "Non-linear")
    End Sub
    Private Sub RBTM_Analysis_Both_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Analysis_Both.Click
        SetAnalysisTypeButton(True, True, False, RBTM_Analysis_Both, "Conv. - Nonlinear")
    End Sub
    Private Sub RBTM_Analysis_FEM_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Analysis_FEM.Click
        SetAnalysisTypeButton(False, False, True, RBTM_Analysis_FEM, "Finite Elements")
    End Sub
    Private Sub RBTM_Analysis_FEM_LEM_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Analysis_FEM_LEM.Click
        SetAnalysisTypeButton(True, False, True, RBTM_Analysis_FEM_LEM, "LEM + FEM")
    End Sub

    ''' <summary>
    ''' Applies an analysis type to a design section. It first chooses the target section: the
    ''' current one if it is linked but keeps its own analysis type, otherwise the parent returned
    ''' by `GetMyDSparent`. It then stores the three flags, toggles the conventional ribbons,
    ''' rewrites the caption, clears calculated results and, unless the first case applied,
    ''' propagates through `ExamineAllLinks`. The ByRef parameters are only read here.
    ''' </summary>
    Private Sub SetAnalysisTypeButton(ByRef UseLEM As Boolean, ByRef USE_BEF As Boolean, ByRef Use_FE As Boolean, ByRef MyBTN As Button, ByRef MyDescribe As String)
        Dim Mymsg As String
        Dim myAns As Boolean = False

        '-------------------------------------------------------------------------------------------
        '-----------------------check if analysis is linked to another design section
        Dim i As Integer = nDesignSection
        ' A linked section flagged `DoNotLinkAnalysisType` keeps its own index; the user sees a
        ' message naming it, and `myAns` records this case so link propagation is skipped below.
        If (Project3D.DesignSections(i).LinkToDesignSection) And (Project3D.DesignSections(i).DoNotLinkAnalysisType) Then
            Mymsg = lstr(5166) & Project3D.DesignSections(i).Name
            MsgBox(Mymsg, 0, lstr(5167))
            myAns = True
        Else
            ' In every other case the change is applied to the section's parent, so the flags
            ' below land on that section rather than on `nDesignSection` when the two differ.
            i = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, i)
        End If

        Mymsg = MyDescribe
        ' Local copies of the flags; everything below uses only these.
        Dim ULEM As Boolean = UseLEM
        Dim UBef As Boolean = USE_BEF
        Dim UFE As Boolean = Use_FE

        '-------------------------------------------------------------------------------------------
        With RibbonDrop_AnalysisType
            ' Only the Default-state images are copied, so the drop-down shows the icon of the
            ' chosen type.
            .SmallImages.SetImage(RibbonGroupState.Default, MyBTN.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, MyBTN.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Any exception while writing the flags is swallowed and execution continues with the
        ' ribbon and caption updates.
        Try

            Project3D.DesignSections(i).UseConventional = ULEM
            Project3D.DesignSections(i).UseSprings = UBef
            Project3D.DesignSections(i).UseFE = UFE
        Catch ex As Exception

        End Try

        ' Only the LEM flag drives which conventional-analysis ribbons are enabled; the springs
        ' and FE flags play no part here.
        EnableConventionalRibbons(ULEM, Project3D.DesignSections(i))

        ' Unlike the seismic captions, a space separates prefix and text, for example Tag & " " &
        ' "LEM + FEM".
        RibbonDrop_AnalysisType.Text = RibbonDrop_AnalysisType.Tag & " " & Mymsg
        ' Results computed under the old analysis type are cleared so nothing stale is displayed
        ' or reused.
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(i), False)


        ' Propagation starts from the resolved index `i`, which can be the parent section.
        If Not myAns Then MOD_DesignSections.ExamineAllLinks(i, Project3D.DesignSections)
        Try
            ' Refresh failures are swallowed so the form is still invalidated and repainted.
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Shared by a button and the soil-code drop-down's main click. It builds
    ''' `FRM_QuickCalcOptions` for the current stage of the current section with the arguments -1
    ''' and 15. Any exception from reading the stage or building the form is swallowed, and the
    ''' views are refreshed either way.
    ''' </summary>
    Private Sub BTN_SelectSoilCode_Click(sender As System.Object, e As System.EventArgs) Handles BTN_SelectSoilCode.Click, RibbonDrop_SCODE.ButtonClick
        Try
            Dim i As Integer = Project3D.DesignSections(nDesignSection).StageCur
            Dim ss As FRM_QuickCalcOptions = New FRM_QuickCalcOptions(i, -1, nDesignSection, 15)
        Catch ex As Exception

        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Clears the soil design code. The first two arguments are 0, both flags are False and the
    ''' Yes/No answer is passed through, while the label shows "None".
    ''' </summary>
    Private Sub RBTM_SCODE_None_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_None.Click
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "None"
        ' The MsgBoxResult is stored as an Integer, Yes giving 6 and No giving 7; this value goes
        ' unchanged to `AnalisysCodeSelection` as its third argument.
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        UseCB = False
        USEMULTI = False
        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_None.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_None.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Argument order is code, sub-option, prompt answer, `UseCB`, `USEMULTI`; here code and
        ' sub-option are both 0.
        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(i1, i2, ans, UseCB, USEMULTI)


        ' Results are cleared after the code change so later views do not use results from the
        ' previous code.
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)
        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Selects code 2 with sub-option 0 and `UseCB` True, after the same Yes/No prompt as the other
    ''' fixed-code handlers.
    ''' </summary>
    Private Sub RBTM_SCODE_EUR1_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_EUR1.Click

        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "EC7-07, DA-1/1"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        UseCB = True
        USEMULTI = False
        ii = 0
        ii = 2 'code 2 = eurocode 7-07 *03/05/2018
        i1 = 0
        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_EUR1.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_EUR1.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Receives `ii` = 2 and `i1` = 0; the prompt answer goes third.
        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i1, ans, UseCB, USEMULTI)

        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)

        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same code 2 as the previous handler but sub-option 1, passed through `i2`.
    ''' </summary>
    Private Sub RBTM_SCODE_EUR2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_EUR2.Click

        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "EC7-07, DA-1/2"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        ii = 1

        ii = 2 'code 2 = eurocode 7-07 *03/05/2018
        i2 = 1
        UseCB = True
        USEMULTI = False

        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_EUR2.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_EUR2.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Receives `ii` = 2 and `i2` = 1.
        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i2, ans, UseCB, USEMULTI)
        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Code 3, sub-option 0, with the `UseCB` flag set.
    ''' </summary>
    Private Sub RBTM_SCODE_ITA1_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_ITA1.Click

        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "DM08-ITA: APP1-A"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        ii = 3 'DM-ITA1
        i2 = 0 'APP1-A *04/05/2018
        UseCB = True
        USEMULTI = False

        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA1.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA1.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Receives `ii` = 3 and `i2` = 0.
        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i2, ans, UseCB, USEMULTI)
        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)

        refreshViews()
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Code 3, sub-option 1.
    ''' </summary>
    Private Sub RBTM_SCODE_ITA2_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_ITA2.Click
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "DM08-ITA: APP1-B"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        ii = 3 'DM-ITA1
        i2 = 1 'APP1-B *04/05/2018
        UseCB = True
        USEMULTI = False
        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA2.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA2.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i2, ans, UseCB, USEMULTI)

        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)

        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Code 3, sub-option 2.
    ''' </summary>
    Private Sub RBTM_SCODE_ITA3_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_ITA3.Click
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "DM08-ITA: EQK"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        ii = 3 'DM-ITA
        i2 = 2
        UseCB = True
        USEMULTI = False

        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA3.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA3.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i2, ans, UseCB, USEMULTI)

        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Code 3, sub-option 4.
    ''' </summary>
    Private Sub RBTM_SCODE_ITA5_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_ITA5.Click
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ans As Integer = 0
        Dim MSgSc As String
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim SCODE_DRIVEPATH As String = "DM08-ITA: EQK-STR"
        ans = MsgBox(lstr(5168), MsgBoxStyle.YesNo, lstr(5000))
        ii = 3 'DM-ITA
        i2 = 4
        UseCB = True
        USEMULTI = False
        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA5.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_ITA5.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(ii, i2, ans, UseCB, USEMULTI)
        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SCODE_DRIVEPATH
        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)

        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Switches to user-defined soil codes without any prompt. `USEMULTI` is True and `UseCB`
    ''' False, then the user code lists are examined starting from the last entry of
    ''' `UserSoilCodes`.
    ''' </summary>
    Private Sub RBTM_SCODE_UseMulti_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_SCODE_UseMulti.Click
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim ii As Integer = -1
        Dim UseCB As Boolean = False
        Dim USEMULTI As Boolean = False
        Dim MY_Type As Integer = 0
        Dim SOIL_DRIVEPATH As String = "User"
        Dim i As Integer = 0
        i1 = 2
        ii = 6
        UseCB = False
        USEMULTI = True

        With RibbonDrop_SCODE
            .SmallImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_UseMulti.SmallImages.GetImage(RibbonGroupState.Default))
            .LargeImages.SetImage(RibbonGroupState.Default, RBTM_SCODE_UseMulti.LargeImages.GetImage(RibbonGroupState.Default))
        End With


        ' Argument slots here are code 0 (`i2`), sub-option 0 (`MY_Type`) and `ii` = 6 in the slot
        ' the other handlers fill with the prompt answer; 6 is the value MsgBoxResult.Yes converts
        ' to.
        Project3D.DesignSections(nDesignSection).AnalisysCodeSelection(i2, MY_Type, ii, UseCB, USEMULTI)
        LABEL_SOILCODE.Text = LABEL_SOILCODE.Tag & SOIL_DRIVEPATH
        i1 = Project3D.DesignSections(nDesignSection).Return_CurrentUserSoilCode 'get current selected code
        '-------------------------------------------------------------------------------------------------------------------------------
        i = UserSoilCodes.Count - 1
        Try
            ' The index is `UserSoilCodes.Count - 1`, which is -1 when the collection is empty;
            ' any exception from this call is swallowed before results are reset.
            Project3D.DesignSections(nDesignSection).ExamineUserCodeLists(i)
        Catch ex As Exception

        End Try

        MOD_DesignSections.ResetCalculatedDesignSection(Project3D.DesignSections(nDesignSection), False)
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Bound to both the edit drop-down click and a separate settings button. `FRM_SoilCodeSummary`
    ''' is built for the current section with False and disposed right away, so any interaction
    ''' happens inside its constructor; errors are swallowed and the views are refreshed.
    ''' </summary>
    Private Sub RBTN_SCODES_EDIT_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_SCODES_EDIT.ButtonClick, BTN_CurrentSoilCodeSettings.Click
        Try
            Dim frmxXy As FRM_SoilCodeSummary = New FRM_SoilCodeSummary(nDesignSection, False)
            frmxXy.Dispose()
        Catch ex As Exception

        End Try
        refreshViews()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Delegates the drained switch to `DRAIN_DrainedToolStripMenuItem1_Click`, then sets the
    ''' caption with a space separator. Unlike the other handlers it neither resets results nor
    ''' invalidates the form here.
    ''' </summary>
    Private Sub RBTM_Drained_Drained_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drained_Drained.Click
        Dim sMsg = CType(IIf(LangNumber = 1, "Drenato", "Drained"), String)
        DRAIN_DrainedToolStripMenuItem1_Click()
        RibbonDrop_DrainedMode.Text = RibbonDrop_DrainedMode.Tag & " " & sMsg
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Undrained counterpart of the drained handler; only the refresh is guarded against
    ''' exceptions.
    ''' </summary>
    Private Sub RBTM_Drained_Undrained_Click(sender As System.Object, e As System.EventArgs) Handles RBTM_Drained_Undrained.Click
        Dim sMsg = CType(IIf(LangNumber = 1, "Non drenato", "Undrained"), String)
        DRAIN_UndrainedToolStripMenuItem_Click()
        RibbonDrop_DrainedMode.Text = RibbonDrop_DrainedMode.Tag & " " & sMsg

        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
