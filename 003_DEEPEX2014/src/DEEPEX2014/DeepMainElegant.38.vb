' Ribbon click handlers that choose how driving pressures are computed for the current design
' section, then bring the ribbon's drive drop-down and the views up to date. Most handlers resolve
' the parent section with GetMyDSparent, read the current stage from the selected section
' nDesignSection, and apply a numeric method code to each wall ticked in CHK_UseWall for that
' stage only. ExamineAllLinks then runs on the parent section. Each handler then copies its icon
' and label onto RibbonDrop_Drive, shows a short tooltip below RibbonGroup_Conventional_Methods,
' calls refreshViews with errors swallowed, and invalidates the form. The Adaptive Apparent and
' FHWA handlers hand the calculation to other methods and change only the caption and tip.
Imports GeometryLibNet
Imports System.Math
Imports DEEPEX2014.MathNetExtension
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clause on RBTN_DriveFluidPressures_Click can bind to this
    ''' button's Click event.
    ''' </summary>
    Friend WithEvents RBTN_DriveFluidPressures As Elegant.Ui.Button

    ''' <summary>
    ''' Leaves all calculation to DriveAdaptiveApparent_Click and does not swap the drop-down icons.
    ''' The caption puts the method name on a new line with vbCrLf, while the later handlers join it
    ''' with a space.
    ''' </summary>
    Private Sub RBTM_Drive_AdaptiveApparent_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_AdaptiveApparent.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False

        DriveAdaptiveApparent_Click()

        ' drvMethod and blnShowTips are set to constants here, so the tooltip branch below always
        ' runs.
        drvMethod = "Adaptive Apparent"
        blnShowTips = True

        ' Tag is an Object, and & treats Nothing as an empty string, so this line does not need
        ' Tag to be set.
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag & vbCrLf & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            ' The tip is placed at the group's location, shifted by the size of the clicked
            ' control. For example, with the group at (400, 90) and a sender 80 wide and 22 high,
            ' X = 400 + (40 - 20) = 420 and Y = 90 + (22 + 30) = 142.
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            ' sender is typed Object, so Width and height are resolved late at run time. The /
            ' gives a Double that is rounded back into the Integer X when assigned: a width of 81
            ' gives 420.5, which rounds to 420.
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ' Positioned relative to the form (Me) and hidden after 1000 milliseconds.
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        ' Any exception from refreshViews is discarded, so a failed redraw never stops the handler
        ' and Invalidate below still runs.
        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Same pattern as the Adaptive Apparent handler, but the work is delegated to
    ''' FHWAApparentToolStripMenuItem_Click.
    ''' </summary>
    Private Sub RBTM_Drive_FHWA_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_FHWA.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False

        FHWAApparentToolStripMenuItem_Click()

        drvMethod = "FHWA"
        blnShowTips = True

        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag & vbCrLf & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies method code 1012 to each ticked wall, plus a wall-friction step, then updates the
    ''' links and the ribbon.
    ''' </summary>
    Private Sub BTN_Drive_AASHTO_Click(sender As Object, e As EventArgs) Handles BTN_Drive_AASHTO.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        ' Methods are written to the parent section DSO, while the stage index below is read from
        ' the selected section nDesignSection.
        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "AASHTO GSBTW-2"
        blnShowTips = True

        ' The same stage is passed as both start and end, so only the current stage is changed.
        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' The upper bound is inclusive, so GetNumberOfWalls = 1 visits walls 0 and 1. CHK_UseWall
        ' must therefore hold at least GetNumberOfWalls + 1 items, or GetItemCheckState throws an
        ' out-of-range exception.
        For wl As Integer = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1012, Project3D.DesignSections(DSO), wl, nStageCur, nStageCur)
                ' This call takes the whole section rather than the wall index, so it runs once
                ' for every ticked wall.
                DeepCommandCenter.Apply_AASHTO17_GSBTW2_WallFriction(Project3D.DesignSections(DSO), True)
            End If
        Next wl
        ' Runs after every ticked wall has been updated, so linked sections see the finished state
        ' of DSO.
        ExamineAllLinks(DSO, Project3D.DesignSections)

        ' The clicked button's Normal-state images are copied so the drop-down shows the method
        ' now in use.
        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_AASHTO.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_AASHTO.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        ' Unlike the & form in the first two handlers, Tag.ToString needs Tag to be set.
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Uses Apply_DrivingPressureMethods with code 1013, whose arguments run section, code, start
    ''' stage, end stage, then wall, unlike Apply_CalculationMethod.
    ''' </summary>
    Private Sub RBTN_DriveFluidPressures_Click(sender As Object, e As EventArgs) Handles RBTN_DriveFluidPressures.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer
        Dim wl As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "Fluid"
        blnShowTips = True
        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur

        ' wl is declared outside the loop here, but the range is the same as in the other
        ' handlers: 0 through GetNumberOfWalls inclusive.
        For wl = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_DrivingPressureMethods(Project3D.DesignSections(DSO), 1013, nStageCur, nStageCur, wl)
            End If
        Next wl

        ' Only stage 0, element 0 of the parent section is examined. When both fluid values there
        ' are zero, the fluid-pressure form is built for DSO and the current stage, with -1 as the
        ' third argument.
        If Project3D.DesignSections(DSO).Staging(0).S(0).mDriveFluid_GWT = 0 And Project3D.DesignSections(DSO).Staging(0).S(0).mDriveFluid_AboveGWT = 0 Then
            ' The new form is neither kept nor shown in this method, so any effect comes from its
            ' constructor.
            Dim tmpfrm As New FRM_DriveFluidPressures(DSO, nStageCur, -1)
        End If
        ' Links are examined after the fluid check, so any values set while building the form are
        ' included.
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTN_DriveFluidPressures.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTN_DriveFluidPressures.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Applies method code 1078 to each ticked wall for the current stage only; otherwise identical
    ''' to the AASHTO handler without the wall-friction step.
    ''' </summary>
    Private Sub BTN_Drive_GermanEAB_Click(sender As Object, e As EventArgs) Handles BTN_Drive_GermanEAB.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "EAB"
        blnShowTips = True

        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        For wl As Integer = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1078, Project3D.DesignSections(DSO), wl, nStageCur, nStageCur)
            End If
        Next wl
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_GermanEAB.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_GermanEAB.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies method code 1082 to each ticked wall for the current stage only, with the same
    ''' ribbon and tooltip updates.
    ''' </summary>
    Private Sub BTN_Drive_Schnabel1982_Click(sender As Object, e As EventArgs) Handles BTN_Drive_Schnabel1982.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "Schnabel 1982"
        blnShowTips = True

        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        For wl As Integer = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1082, Project3D.DesignSections(DSO), wl, nStageCur, nStageCur)
            End If
        Next wl
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_Schnabel1982.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_Schnabel1982.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies method code 1079 to each ticked wall for the current stage only, with the same
    ''' ribbon and tooltip updates.
    ''' </summary>
    Private Sub BTN_Drive_WMATA_Click(sender As Object, e As EventArgs) Handles BTN_Drive_WMATA.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "WMATA"
        blnShowTips = True

        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        For wl As Integer = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1079, Project3D.DesignSections(DSO), wl, nStageCur, nStageCur)
            End If
        Next wl
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_WMATA.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_Drive_WMATA.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies method code 1081 to each ticked wall. The screen tip and tooltip text differ from
    ''' the other handlers and report that there are no further options.
    ''' </summary>
    Private Sub BTN_DriveCTA_Click(sender As Object, e As EventArgs) Handles BTN_DriveCTA.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "CTA 2017"
        blnShowTips = True

        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        For wl As Integer = 0 To Project3D.DesignSections(DSO).GetNumberOfWalls
            If CHK_UseWall.GetItemCheckState(wl) = CheckState.Checked Then
                DeepCommandCenter.Apply_CalculationMethod(1081, Project3D.DesignSections(DSO), wl, nStageCur, nStageCur)
            End If
        Next wl
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_DriveCTA.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, BTN_DriveCTA.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            ' The screen tip is replaced on every click, so choosing another method afterwards
            ' restores "Double click options."
            RibbonDrop_Drive.ScreenTip.Text = "No further options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("CTA 2017 does not have any additional options.", Me, myPoint, 1000)
        End If

        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Applies method code 1080 without a loop. At most walls 0 and 1 are considered, whatever
    ''' GetNumberOfWalls returns.
    ''' </summary>
    Private Sub RBTM_Drive_NYCDEP_Click(sender As Object, e As EventArgs) Handles RBTM_Drive_NYC_DEP.Click
        Dim drvMethod As String
        Dim blnShowTips As Boolean = False
        Dim DSO As Integer

        DSO = GetMyDSparent(Project3D.DesignSections, nDesignSection)

        drvMethod = "NYC-DEP"
        blnShowTips = True

        Dim nStageCur As Integer = Project3D.DesignSections(nDesignSection).StageCur
        ' When the section reports more than zero walls, items 0 and 1 of CHK_UseWall are read, so
        ' the list must have at least two items.
        If Project3D.DesignSections(DSO).GetNumberOfWalls > 0 Then
            If CHK_UseWall.GetItemCheckState(0) = CheckState.Checked Then DeepCommandCenter.Apply_CalculationMethod(1080, Project3D.DesignSections(DSO), 0, nStageCur, nStageCur)
            If CHK_UseWall.GetItemCheckState(1) = CheckState.Checked Then DeepCommandCenter.Apply_CalculationMethod(1080, Project3D.DesignSections(DSO), 1, nStageCur, nStageCur)
        Else
            ' With GetNumberOfWalls = 0, wall 0 gets the method without checking its box.
            DeepCommandCenter.Apply_CalculationMethod(1080, Project3D.DesignSections(DSO), 0, nStageCur, nStageCur)
        End If

        ' As in the other handlers, links are examined only after the method has been applied.
        ExamineAllLinks(DSO, Project3D.DesignSections)

        RibbonDrop_Drive.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_NYC_DEP.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.LargeImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, RBTM_Drive_NYC_DEP.LargeImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))
        RibbonDrop_Drive.Text = RibbonDrop_Drive.Tag.ToString & " " & drvMethod
        If blnShowTips = True Then
            RibbonDrop_Drive.ScreenTip.Text = "Double click options."
            Dim myPoint As New Drawing.Point(0, 0)
            myPoint = RibbonGroup_Conventional_Methods.Location
            myPoint.X = myPoint.X + (sender.Width / 2 - 20)
            myPoint.Y = myPoint.Y + (sender.height + 30)
            ToolTip1.Show("Double click on the drop down button" & vbCrLf & "for more options", Me, myPoint, 1000)
        End If

        ' As in every handler, refresh failures are ignored and the form is invalidated
        ' afterwards.
        Try
            refreshViews()
        Catch ex As Exception

        End Try
        Me.Invalidate()
    End Sub

End Class
End Namespace
