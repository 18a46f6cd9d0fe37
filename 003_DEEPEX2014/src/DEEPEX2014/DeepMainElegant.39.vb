' Ribbon menu handlers on the main form that switch calculation options for driving pressure,
' resisting pressure, support modelling, cantilever embedment and the pressure below subgrade.
' Most handlers hand the actual change to an existing menu routine or to DeepCommandCenter, then
' rewrite the owning ribbon drop-down caption from its Tag plus a short label, and then redraw.
' The drive and resist handlers also pop a short hint asking for a double click on the drop-down.
' The MSE and CALTRANS handlers work directly on Project3D.DesignSections. They resolve the parent
' of ModMain.nDesignSection, apply a numbered method at the current stage, and then call
' ExamineAllLinks so that linked design sections follow the parent.
Option Explicit On

Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports System.Math
Imports ZedGraph
Imports DEEPEX2014.MOD_DeepCommandCenter
Imports MathNet.Numerics
Imports dxfNet
Imports DEEPEX2014.MOD_CommandCenter
Imports DEEPEX2014.Reports
Imports DEEPEX2014.MOD_DesignSectionWall
Imports System.Deployment.Application
Imports DEEPEX2014.mod2D3D
Imports DEEPEX2014.MOD3DLayoutClass
Imports System.ComponentModel.Design
Imports Microsoft.Office.Interop
Imports DEEPEX2014.MOD_FixDxF
Imports System.Timers
Imports Triangle.Meshing
Imports Triangle
Imports b2d2b
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.TriangulationHelper
Imports System.Net.WebRequestMethods
Imports TopoMarkMapProjectionX
Imports DEEPEX2014.MOD_DesignSection_BoundingBox
Imports System.Timers.Timer
Imports System.Speech.Synthesis
Imports DEEPEX2014.DeepEXCloudClass
Imports Elegant.Ui
Imports Newtonsoft.Json


Namespace DEEPEX2014
Partial Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects the two-step rectangular driving pressure by delegating to the existing menu routine
    ''' first, so the model has changed before the caption and views are refreshed.
    ''' </summary>
    Private Sub RBTM_Drive_TwoStep_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_TwoStep.Click
        Dim MBB As String
        Dim MB As Boolean = False

        TwoStepRectToolStripMenuItem_Click()
        MBB = "2step Rect"
        MB = True
        ' The caption gets two lines: the drop-down's Tag on the first and the chosen label on the
        ' second. For example, a Tag of "Drive" gives "Drive" then "2step Rect".
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            ' sender is an Object, so Width and height are late-bound. The "/" division returns a
            ' Double, which is rounded back into the Integer X. For a sender 80 wide and 60 high,
            ' the hint sits 20 to the right of and 90 below the ribbon group's Location.
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ' This ToolTip.Show overload places the hint at myp relative to the form and hides it
            ' after 1000 milliseconds.
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        End If
        ' Any error from refreshViews is discarded so the click still completes. Invalidate then
        ' forces a repaint whether or not the refresh succeeded.
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Same flow as the two-step handler, but it calls the user variant of the two-step routine and
    ''' labels the caption "2step Rect-User".
    ''' </summary>
    Private Sub RBTM_Drive_TwoStepUser_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_TwoStepUser.Click
        Dim MBB As String
        Dim MB As Boolean = False

        TwoStepRectToolStripMenuItem_ClickUser()
        MBB = "2step Rect-User"
        MB = True
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Switches driving pressure to the user-defined option through UserToolStripMenuItem_Click,
    ''' then updates the caption, shows the hint and redraws.
    ''' </summary>
    Private Sub RBTM_Drive_User_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_User.Click
        Dim MBB As String
        Dim MB As Boolean = False

        UserToolStripMenuItem_Click()
        MBB = "User"
        MB = True
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Applies the MSE driving method straight through DeepCommandCenter instead of through a menu
    ''' routine. It then copies the MSE button's icons onto the drive drop-down so the drop-down
    ''' shows the active choice.
    ''' </summary>
    Private Sub BTN_DriveMSE_Click(sender As Object, e As EventArgs) Handles BTN_DriveMSE.Click
        Dim MBB As String
        Dim MB As Boolean = False


        Dim nParentDS As Integer
        ' Method changes are written to the parent design section, not to the section that is
        ' currently selected.
        nParentDS = GetMyDSparent(Project3D.DesignSections, ModMain.nDesignSection)

        MBB = "MSE"
        MB = True


        ' The stage comes from the currently selected section, while the walls come from the
        ' parent.
        Dim nStageCurrent As Integer = Project3D.DesignSections(ModMain.nDesignSection).StageCur

        'we need to go thru all walls and do MSE
        Dim NumOfWalls As Integer = Project3D.DesignSections(nParentDS).GetNumberOfWalls()
        ' CHK_UseWall items are read by wall index. Only checked walls get method 1083, and the
        ' same stage is passed as both start and end, so only the current stage changes.
        For i As Integer = 0 To NumOfWalls
            If CHK_UseWall.GetItemCheckState(i) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1083, Project3D.DesignSections(nParentDS), i, nStageCurrent, nStageCurrent) 'ilegal maybe - may not update the methods of the linked design sectiosn
            End If
        Next

        ' Runs once after every checked wall has been updated, so linked design sections see the
        ' final state of the parent.
        ExamineAllLinks(nParentDS, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(RibbonGroupState.Normal, BTN_DriveMSE.SmallImages.GetImage(RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(RibbonGroupState.Normal, BTN_DriveMSE.LargeImages.GetImage(RibbonGroupState.Normal))


        ' Unlike the other drive handlers, this caption stays on one line with a space between Tag
        ' and label.
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & MBB
        If MB = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Sets passive resistance to the plain Kp option. The caption label depends on LangNumber.
    ''' </summary>
    Private Sub RBTM_RES_Kp_Click(sender As Object, e As EventArgs) Handles RBTM_RES_Kp.Click
        Dim MBB As String
        Dim MB As Boolean = False

        RES_KpToolStripMenuItem_Click()
        ' When LangNumber is 1 the caption uses the coefficient symbol; any other value uses a
        ' descriptive word.
        If LangNumber = 1 Then
            MBB = "Kp"
        Else
            MBB = "Passive"
        End If
        MB = True
        RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag & vbCrLf & MBB
        If MB = True Then
            ' The screen tip text is the same in both branches, so it reads "Double click."
            ' whichever branch runs.
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        Else
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Selects at-rest resistance through RES_AtrestToolStripMenuItem_Click, with the same label
    ''' and hint steps as the Kp handler.
    ''' </summary>
    Private Sub RBTM_RES_Ko_Click(sender As Object, e As EventArgs) Handles RBTM_RES_Ko.Click
        Dim MBB As String
        Dim MB As Boolean

        RES_AtrestToolStripMenuItem_Click()
        If LangNumber = 1 Then
            MBB = "Ko"
        Else
            MBB = "At-rest"
        End If
        MB = True
        RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        Else
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Selects at-rest resistance multiplied by a factor. With LangNumber 1 the caption shows "Ko x
    ''' F", otherwise "At-rest x M".
    ''' </summary>
    Private Sub RBTM_RES_KoMult_Click(sender As Object, e As EventArgs) Handles RBTM_RES_KoMult.Click
        Dim MB As Boolean
        Dim MBB As String
        RES_KoToolStripMenuItem_Click()
        If LangNumber = 1 Then
            MBB = "Ko x F"
        Else
            MBB = "At-rest x M"
        End If
        MB = True
        RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        Else
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Selects passive resistance divided by a safety factor. The caption shows "Kp/FS", or
    ''' "Passive/FS" when LangNumber is not 1.
    ''' </summary>
    Private Sub RBTM_RES_KpDivide_Click(sender As Object, e As EventArgs) Handles RBTM_RES_KpDivide.Click
        Dim MB As Boolean
        Dim MBB As String
        RES_KpFactorToolStripMenuItem_Click()
        If LangNumber = 1 Then
            MBB = "Kp/FS"
        Else
            MBB = "Passive/FS"
        End If
        MB = True
        RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        Else
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Selects the user passive slope method. Both language branches produce the same label.
    ''' </summary>
    Private Sub BTN_Resist_PassiveSlope_Click(sender As Object, e As EventArgs) Handles BTN_Resist_PassiveSlope.Click
        Dim MB As Boolean
        Dim MBB As String
        RES_Kp_User_PassiveSlopeMethod()
        If LangNumber = 1 Then
            MBB = "User passive slope method"
        Else
            MBB = "User passive slope method"
        End If
        MB = True
        RibbonDrop_Resist.Text = RibbonDrop_Resist.Tag & vbCrLf & MBB
        If MB = True Then
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
            Dim myp As New Point
            myp = RibbonGroup_Conventional_Methods.Location
            myp.X = myp.X + (sender.Width / 2 - 20)
            myp.Y = myp.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myp, (1000))
        Else
            RibbonDrop_Resist.ScreenTip.Text = "Double click."
        End If
        Try
            refreshViews()
        Catch ex As Exception
        End Try
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' The support-model handlers only delegate, update the caption and refresh. They show no hint
    ''' and do not call Invalidate.
    ''' </summary>
    Private Sub RBTM_SupportMode_Normal_Click(sender As Object, e As EventArgs) Handles RBTM_SupportMode_Normal.Click

        Dim MBB As String
        MBB = "Normal"
        TLST_FromBeamAnalysisToolStripMenuItem_Click()

        ' The caption stays on one line: Tag, a space, then "Normal".
        RibbonDrop_SupportModel.Text = RibbonDrop_SupportModel.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Switches support loads to the tributary-area option through the existing menu routine.
    ''' </summary>
    Private Sub RBTM_SupportMode_Trib_Click(sender As Object, e As EventArgs) Handles RBTM_SupportMode_Trib.Click
        Dim MBB As String
        MBB = "Tributary"
        TLST_TributaryAreaToolStripMenuItem_Click()

        RibbonDrop_SupportModel.Text = RibbonDrop_SupportModel.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The cantilever handlers set free-earth or fixed-earth embedment through the existing menu
    ''' routines and show the choice after the drop-down's Tag.
    ''' </summary>
    Private Sub RBTM_CANT_Free_Click(sender As Object, e As EventArgs) Handles RBTM_CANT_Free.Click
        Dim MBB As String
        MBB = "Free earth"
        TLST_FreeEarth_Click()

        RibbonDropDown_Cantilever.Text = RibbonDropDown_Cantilever.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Switches cantilever embedment to the fixed-earth option and shows "Fixed earth" in the
    ''' caption.
    ''' </summary>
    Private Sub RBTM_CANT_Fixed_Click(sender As Object, e As EventArgs) Handles RBTM_CANT_Fixed.Click
        Dim MBB As String
        MBB = "Fixed earth"
        TLST_FixedEarth_Click()

        RibbonDropDown_Cantilever.Text = RibbonDropDown_Cantilever.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The toggle's Pressed state is read at click time and passed on as the on/off flag, so a
    ''' second click reverses the setting.
    ''' </summary>
    Private Sub TOG_CANT_CALTRANS_Click(sender As Object, e As EventArgs) Handles TOG_CANT_CALTRANS.Click
        Dim mybool As Boolean = TOG_CANT_CALTRANS.Pressed
        Dim nParentDS As Integer
        Dim nStageCurrent As Integer
        Dim nBackWall As Integer = 0
        Dim nMethod As Integer = -1
        Try
            nParentDS = ModMain.nDesignSection

            nParentDS = GetMyDSparent(Project3D.DesignSections, nParentDS)
            nStageCurrent = Project3D.DesignSections(nDesignSection).StageCur
            nBackWall = 0
            ' When nothing is selected, SelectedIndex is -1; Math.Max turns that into wall 0.
            nBackWall = CHK_UseWall.SelectedIndex
            nBackWall = Math.Max(nBackWall, 0)

            ' tell user you are going to push down tributary and trip surcharge
            '10/20 throw a message
            Dim MessageList As String = lstr(5123) 'trib push down option
            Dim MessageTitle As String = lstr(5124)
            Dim DoTripTrib As Boolean = False
            ' Only a Yes answer sets DoTripTrib. No, or closing the box, leaves it False.
            If MsgBox(MessageList, MsgBoxStyle.YesNo, MessageTitle) = MsgBoxResult.Yes Then DoTripTrib = True

            ' The backup is taken after the user has answered and before any change. It covers the
            ' parent and every design section linked to it.
            MyBackUp.BackUpProject(Project3D, 1, MOD_DesignSectionClass.DesignSection.ListOfLinkedDS(Project3D.DesignSections, nParentDS)) ' multi-stage backup

            nMethod = 80
            ' Method 80 is applied to the parent at the current stage, carrying the toggle state
            ' and the user's answer.
            DeepCommandCenter.Apply_CalculationCommand(Project3D.DesignSections(nParentDS), nStageCurrent, nMethod, mybool, 0, DoTripTrib, True, 0, 0)

        Catch ex As Exception

        End Try
        ' This runs outside the Try. If an earlier step threw, nParentDS keeps its last assigned
        ' value, which is ModMain.nDesignSection when GetMyDSparent did not return.
        ExamineAllLinks(nParentDS, Project3D.DesignSections)

        ' Here refreshViews is not wrapped in a Try, so an error from it leaves this handler.
        refreshViews()
    End Sub
    ''' <summary>
    ''' The below-subgrade handlers pick how pressure is treated below subgrade (normal, zero,
    ''' active or user slopes) and show the choice after the drop-down's Tag.
    ''' </summary>
    Private Sub RBTM_DR_Below_Normal_Click(sender As Object, e As EventArgs) Handles RBTM_DR_Below_Normal.Click
        Dim MBB As String
        MBB = "Normal"
        TLSTR_BS_NormalToolStripMenuItem_Click()

        RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the below-subgrade pressure option to zero through the existing menu routine.
    ''' </summary>
    Private Sub RBTM_DR_Below_Zero_Click(sender As Object, e As EventArgs) Handles RBTM_DR_Below_Zero.Click
        Dim MBB As String
        MBB = "Zero"
        TLSTR_BS_ZeroToolStripMenuItem_Click()

        RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses the active option below subgrade and labels it "Active".
    ''' </summary>
    Private Sub RBTM_DR_Below_Ka_Click(sender As Object, e As EventArgs) Handles RBTM_DR_Below_Ka.Click
        Dim MBB As String
        MBB = "Active"
        TLSTR_BS_ActiveToolStripMenuItem_Click()

        RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Selects user-defined slopes below subgrade. Like the other handlers in this group, it
    ''' swallows refresh errors and does not call Invalidate.
    ''' </summary>
    Private Sub RBTM_DR_Below_UserSlopes_Click(sender As Object, e As EventArgs) Handles RBTM_DR_Below_UserSlopes.Click
        Dim MBB As String
        MBB = "User slopes"
        TLSTR_BS_UserSlopesToolStripMenuItem_Click()

        RibbonDrop_DR_BelowSub.Text = RibbonDrop_DR_BelowSub.Tag & " " & MBB
        Try
            refreshViews()
        Catch ex As Exception

        End Try
    End Sub

End Class

End Namespace
