' Shows a modal start-up chooser and hands the user's choice back through public fields once
' construction returns. The constructor sets unit-dependent defaults, builds the full paths of the
' 2D and 3D example files, then blocks in ShowDialog. Radio-button handlers swap the visible tab
' page and set SelectedOption. Action buttons fill in the matching detail (wizard kind, example
' file path or prompt text), set GetVals and Hide the form, which ends ShowDialog. When no action
' button was used, GetVals stays False and the constructor resets SelectedOption to -1, so callers
' should test GetVals or SelectedOption before reading the other fields.
Namespace DEEPEX2014
Public Class FRM_GetStartedDeepEX

    ''' <summary>
    ''' Becomes True only through an action button; BTNCancel and closing the window leave it False.
    ''' </summary>
    Public GetVals As Boolean = False
    ''' <summary>
    ''' Values 0 to 5 follow the radio buttons from wizard to open-file; -1 means no choice was
    ''' confirmed.
    ''' </summary>
    Public SelectedOption As Integer = -1
    ''' <summary>
    ''' Only meaningful when SelectedOption is 0: 0 general, 1 from BTN_WIZ_CAT, 2 tunnels, 3
    ''' embankment.
    ''' </summary>
    Public SelectedWizardOption As Integer = 0
    ''' <summary>
    ''' Holds a full path from Files2D or Files3D, or "" when a button's Tag indexes past the end of
    ''' its list.
    ''' </summary>
    Public SelectedExampleFile As String = ""
    Public SelectedPrompt As String = ""
    Public Files2D As New List(Of String)
    Public Files3D As New List(Of String)
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        UpdateFRM(MOD_3D_Project.Project3D.GeneralInfo)
        ' Setting Checked raises CheckedChanged only when the value actually changes, so this is
        ' what shows TabPage1 and sets SelectedOption to 0.
        RB_WIZARD.Checked = True
        ' Each page copies the form's background, so the picture stays visible whichever single
        ' page is added to TBC.
        Me.TabPage1.BackgroundImage = Me.BackgroundImage
        Me.TabPage2.BackgroundImage = Me.BackgroundImage
        Me.TabPage3.BackgroundImage = Me.BackgroundImage
        Me.TabPage4.BackgroundImage = Me.BackgroundImage
        Me.TabPage5.BackgroundImage = Me.BackgroundImage

        ' The lists must be filled before ShowDialog, because the example-button handlers index
        ' them as soon as the user clicks.
        Files2D = Me.Populate2Dfiles
        Files3D = Me.Populate3Dfiles

        RB_WIZARD.Checked = True
        ' Blocks until a handler calls Hide, so the caller sees the results only after the user
        ' has acted.
        Me.ShowDialog()

        ' A cancelled dialog forgets the radio choice. SelectedWizardOption, SelectedExampleFile
        ' and SelectedPrompt keep whatever they last held.
        If Me.GetVals Then
        Else
            SelectedOption = -1
        End If

    End Sub
    ''' <summary>
    ''' UnitSystem 2 gives TXT_H "10" and "meter". UnitSystem 0 or 1 gives "30" and "foot". The
    ''' integer is converted to Text implicitly.
    ''' </summary>
    Private Sub UpdateFRM(ByRef MyI As MODprojectInfo.ProjectInformation)
        Me.LAB_L1.Text = "foot"
        If MyI.UnitSystem > 1 Then
            Me.TXT_H.Text = 10
            Me.LAB_L1.Text = "meter"
        Else
            Me.TXT_H.Text = 30
        End If
    End Sub

    Private Sub RB_WIZARD_CheckedChanged(sender As Object, e As EventArgs) Handles RB_WIZARD.CheckedChanged
        ' The handler does not test Checked, so it also runs when this button becomes unchecked.
        ' The page and SelectedOption left in place are those set by whichever handler runs last.
        TBC.TabPages.Clear()
        TBC.TabPages.Add(Me.TabPage1)
        SelectedOption = 0
    End Sub

    Private Sub RB_EXAMPLE2D_CheckedChanged(sender As Object, e As EventArgs) Handles RB_EXAMPLE2D.CheckedChanged
        TBC.TabPages.Clear()
        TBC.TabPages.Add(Me.TabPage2)
        SelectedOption = 1
    End Sub

    Private Sub RB_Examples3D_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Examples3D.CheckedChanged
        TBC.TabPages.Clear()
        TBC.TabPages.Add(Me.TabPage3)
        SelectedOption = 2
    End Sub

    Private Sub RB_PROMPT_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PROMPT.CheckedChanged
        TBC.TabPages.Clear()
        TBC.TabPages.Add(Me.TabPage4)
        Me.SelectedOption = 3
    End Sub

    Private Sub RB_AI_CheckedChanged(sender As Object, e As EventArgs) Handles RB_AI.CheckedChanged
        TBC.TabPages.Clear()
        TBC.TabPages.Add(Me.TabPage5)
        Me.SelectedOption = 4
    End Sub

    Private Sub RB_OPEN_FILE_CheckedChanged(sender As Object, e As EventArgs) Handles RB_OPEN_FILE.CheckedChanged
        ' Unlike the other options, this leaves the tab control showing the previous page.
        SelectedOption = 5
    End Sub

    Private Sub BTN_WIZ_GEN_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_GEN.Click
        SelectedOption = 0 : SelectedWizardOption = 0 : GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_WIZ_CAT_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_CAT.Click
        SelectedOption = 0 : SelectedWizardOption = 1 : GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_WIZ_TUNNELS_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_TUNNELS.Click
        SelectedOption = 0 : SelectedWizardOption = 2 : GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_WIZ_EMBANKMENT_Click(sender As Object, e As EventArgs) Handles BTN_WIZ_EMBANKMENT.Click
        SelectedOption = 0 : SelectedWizardOption = 3 : GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting GetVals, so the constructor turns SelectedOption into -1.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_PROMPT_GENERATE_Click(sender As Object, e As EventArgs) Handles BTN_GenModelPrompt.Click

        ' Label3 follows the unit. Label2 ends in a space, so two spaces follow it. TXT_H is passed
        ' as typed, without a check.
        Dim PromptCombined As String = Me.Label2.Text & " " & Me.TXT_H.Text & " " & Me.LAB_L1.Text & " " & Me.Label3.Text & " "
        ' Each checked option's text is appended directly, with no separator. With TXT_H "30" and
        ' no option checked, the result is Label2, a space, "30 foot", then Label3 and a trailing
        ' space.
        If RB_PROMPT_TIEBACKS.Checked Then PromptCombined = PromptCombined & Me.RB_PROMPT_TIEBACKS.Text
        If RB_PROMPT_SLABS.Checked Then PromptCombined = PromptCombined & Me.RB_PROMPT_SLABS.Text
        If RB_PROMPT_RAKERS.Checked Then PromptCombined = PromptCombined & Me.RB_PROMPT_RAKERS.Text
        If RB_PROMPT_WITH_STRUTS.Checked Then PromptCombined = PromptCombined & Me.RB_PROMPT_WITH_STRUTS.Text
        SelectedPrompt = PromptCombined
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' List order is part of the contract: a button's Tag is the index read back in Get2Dfile.
    ''' Entries 0 to 9 are English/AASHTO and 10 to 19 are SI. The EX8 name appears at both 7 and
    ''' 17, so those two tags open the same file.
    ''' </summary>
    Private Function Populate2Dfiles() As List(Of String)

        Dim Files2D As New List(Of String) From {
                             "EX1_CANTILEVER_SECANT_PILE_WALL_ENGLISH_UNITS",
                    "EX2_DEADMAN_WALL_ENGLISH_UNITS",
                    "EX3_ANCHORED_SOLDIER_PILE_WALL_ENGLISH_UNITS",
                    "EX4_COFFERDAM_SHEET_PILES_2D_3D_ENGLISH_UNITS",
                    "EX5_TOP_DOWN_DIAPHRAGMS_ENGLISH_UNITS",
                    "EX6_TBM_TUNNEL_SEGMENTAL_LININGS_ENGLISH_UNITS",
                    "EX7_CONCRETE_SECANT_PILES_WITH_RAKERS_ENGLISH_UNITS",
                    "EX8_BRACED_EXCAVATION_AASHTO_LRFD_9_COMBINATIONS",
                    "EX9_GRAVITY_WALL_AASHTO_LRFD_9_COMBINATIONS",
                    "EX10_QUAY_WALL_CAISSON_ENGLISH_UNITS",
                    "EX1_CANTILEVER_SECANT_PILE_WALL_SI_UNITS",
                    "EX2_DEADMAN_WALL_SI_UNITS",
                    "EX3_ANCHORED_SOLDIER_PILE_WALL_SI_UNITS",
                    "EX4_COFFERDAM_SHEET_PILES_2D_3D_SI_UNITS",
                    "EX5_TOP_DOWN_DIAPHRAGMS_SI_UNITS",
                    "EX6_TBM_TUNNEL_SEGMENTAL_LININGS_SI_UNITS",
                    "EX7_CONCRETE_SECANT_PILES_WITH_RAKERS_SI_UNITS",
                    "EX8_BRACED_EXCAVATION_AASHTO_LRFD_9_COMBINATIONS",
                    "EX9_GRAVITY_WALL_EUROCODE_7_COMBINATIONS",
                    "EX10_QUAY_WALL_CAISSON_SI_UNITS"}

        ' Joined by plain concatenation, so ParentDirectory must already end with a path
        ' separator.
        Dim FolderExamples As String = ModMain.ParentDirectory & "Examples\2D\"

        For i As Integer = 0 To Files2D.Count - 1
            ' Rewrites each entry in place. Index 1 becomes ParentDirectory &
            ' "Examples\2D\EX2_DEADMAN_WALL_ENGLISH_UNITS.deep".
            Files2D.Item(i) = FolderExamples & Files2D.Item(i) & ".deep"
        Next

        Return Files2D

    End Function

    ''' <summary>
    ''' Tag 12 selects the SI soldier-pile example. Tag 20 is past the last index, 19, so the catch
    ''' leaves "". GetVals is still set either way. CInt runs outside the Try, so a Tag that cannot
    ''' be converted throws from the click handler instead.
    ''' </summary>
    Private Sub Get2Dfile(ByRef sender As Object)
        Dim TagIn As Integer
        TagIn = CInt(sender.Tag)
        Try
            SelectedExampleFile = Files2D.Item(TagIn)
        Catch ex As Exception
            SelectedExampleFile = ""
        End Try
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Each of these handlers only forwards its sender. The file chosen depends on the button's
    ''' Tag, not on its name.
    ''' </summary>
    Private Sub BTN_EX2D_STRUTS_Click(sender As Object, e As EventArgs) Handles BTN_EX2D_STRUTS.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Get2Dfile(sender)
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Get2Dfile(sender)
    End Sub

    Private Sub BTN_EX2D_TIEBACKS_US_Click(sender As Object, e As EventArgs) Handles BTN_EX2D_TIEBACKS_US.Click
        Get2Dfile(sender)
    End Sub

#Region "3D FILES"
    ''' <summary>
    ''' Twelve entries: US models at 0 to 4, metric at 5 to 9, then two verification models. The
    ''' doubled spaces must match the file names on disk exactly.
    ''' </summary>
    Private Function Populate3Dfiles() As List(Of String)

        Dim Files3D As New List(Of String) From {
                             "Example3D 01  (US)",
                             "Example3D 02 CIRCULAR (US)",
                             "Example3D 03 BUILDING  (US)",
                             "Example3D 04  TUNNEL CUT (US)",
                             "Example3D 05 (US)",
                             "Example3D 01  (METRIC)",
                             "Example3D 02 CIRCULAR (METRIC)",
                             "Example3D 03 BUILDING  (METRIC)",
                             "Example3D 04  TUNNEL CUT (METRIC)",
                             "Example3D 05 (METRIC)",
                             "Example3d Berlin Verification",
                             "Example3D Salzburg V4-Z1 Verification"}

        Dim FolderExamples As String = ModMain.ParentDirectory & "Examples\3D\"

        For i As Integer = 0 To Files3D.Count - 1
            Files3D.Item(i) = FolderExamples & Files3D.Item(i) & ".deep"
        Next

        Return Files3D
    End Function
    ''' <summary>
    ''' Works like Get2Dfile over Files3D, so any Tag of 12 or more yields "".
    ''' </summary>
    Private Sub Get3Dfile(ByRef sender As Object)
        Dim TagIn As Integer
        TagIn = CInt(sender.Tag)
        Try
            SelectedExampleFile = Files3D.Item(TagIn)
        Catch ex As Exception
            SelectedExampleFile = ""
        End Try
        GetVals = True
        Me.Hide()
    End Sub
#End Region
    ''' <summary>
    ''' One handler serves twelve buttons, one per entry in Files3D, and each is told apart only by
    ''' its Tag.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click, Button20.Click, Button21.Click, Button22.Click, Button23.Click, Button24.Click, Button25.Click, Button26.Click, Button27.Click, Button28.Click, Button30.Click, Button31.Click
        Get3Dfile(sender)
    End Sub
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        ' Checking the radio button lets its CheckedChanged handler set SelectedOption to 5 before
        ' the form hides.
        RB_OPEN_FILE.Checked = True
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' SelectedOption is left as the radio handlers set it, which is 4 when RB_AI is checked.
    ''' </summary>
    Private Sub BTN_AI_CHAT_Click(sender As Object, e As EventArgs) Handles BTN_AI_CHAT.Click
        GetVals = True
        Me.Hide()
    End Sub

End Class
End Namespace
