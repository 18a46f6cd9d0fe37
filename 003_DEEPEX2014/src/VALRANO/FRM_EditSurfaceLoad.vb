' Provides a modal dialog for editing one surcharge load of a design section for one stage. The
' second constructor runs the whole edit cycle. It copies the stored surcharge into MySD and
' derives coordinate limits from the wall and surface geometry. It then fills the controls and
' blocks in ShowDialog. When OK has set GetValues, it writes the controls back through
' GetSurchargeForm. The Validating handlers check each text box against the limits and stage range
' computed by the constructor and flag errors through ErrorProvider1. The XML constructor only
' builds the form and registers its controls for localization.
Namespace DEEPEX2014
Public Class FRM_EditSurfaceLoad
    ''' <summary>
    ''' Set True only by BTNOk_Click, either when no results exist or when the user confirms the
    ''' reset. The constructor reads it after ShowDialog returns to decide whether the stored
    ''' surcharge is overwritten.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Working copy filled by Copy in the constructor and used only to populate the controls. The
    ''' write-back reads the controls, not this object.
    ''' </summary>
    Private MySD As New Surcharge
    Private MyP1 As Point
    'If this SS: Scroll will be bound
    Private MySPIndex As Integer = 0 'If this SS: Scroll will be bound
    ''' <summary>
    ''' Range bounds read by the X/X2 and Z/Z2 Validating handlers. They are set once in the
    ''' constructor. For loads on a wall, the X bounds keep their default of 0, but the X boxes are
    ''' disabled, so no X range check runs.
    ''' </summary>
    Private MyXmin, MyXmax, MyZmin, MyZmax As Double
    ''' <summary>
    ''' Index of the parent design section after GetMyDSparent. The constructor, the stage
    ''' validators, BTNOk_Click and GetSurchargeForm all address Project3D.DesignSections through
    ''' it.
    ''' </summary>
    Private nSectionCur As Integer

    ''' <summary>
    ''' Builds and localizes the form and adds its controls to xDoc under node. It neither loads a
    ''' surcharge nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        '---LOCALE---
        'figure out where this form is called from and based on window ID set node and add.
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Load surface load
    ''' </summary>
    ''' <param name="MyCurrentSP">If this SS:scroll will be bound</param>
    ''' <param name="MyStage">Stage</param>
    ''' <param name="nSectionCur1">Section index</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef MyCurrentSP As Integer, ByVal MyStage As Integer, ByVal nSectionCur1 As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        With Project3D
            ' The passed section index is replaced by its parent's index, so all reads and the
            ' final write-back go to the parent section's surcharge list.
            nSectionCur = nSectionCur1
            nSectionCur = MOD_DesignSections.GetMyDSparent(.DesignSections, nSectionCur)
            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)
            ' The stored surcharge is left untouched until GetSurchargeForm runs after OK. Cancel
            ' therefore discards edits without any restore step.
            .DesignSections(nSectionCur).Surcharges(MyCurrentSP).Copy(MySD)
            ' Appends the stage number to the "all stages" option label, e.g. text ending in ": 3"
            ' for stage 3.
            RB_PrestALL.Text = RB_PrestALL.Text & ": " & MyStage
            ' An empty name is shown as a single space. GetSurchargeForm applies the same rule
            ' when writing back.
            If MySD.Name = "" Then MySD.Name = " "
            TXT_Name.Text = MySD.Name
            LoadType.UpdateComboBox(CBX_LOAD_TYPE)
            'get limits for coordinates
            Dim nWindex As Integer = .DesignSections(nSectionCur).Surcharges(MyCurrentSP).WallIndex

            ' For loads on a wall, Z limits first come from wall 0's static geometry: Top=0 and
            ' L=10 give Zmin=-10 and Zmax=0. The stage-dependent top and bottom then replace them
            ' when that call succeeds. An exception leaves the static values in place.
            If MySD.IsOnWall Then
                MyZmax = .DesignSections(nSectionCur).Staging(0).MyWall.Top
                MyZmin = MyZmax - .DesignSections(nSectionCur).Staging(0).MyWall.L
                Try
                    MyZmax = .DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWindex), .DesignSections(nSectionCur).WallElements, nWindex)
                    MyZmin = .DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWindex), .DesignSections(nSectionCur).WallElements, nWindex)
                Catch ex As Exception
                    'don't worry, it may happen to see this at the first code execution (I suspect it's not initialized yet)
                End Try
                ' A load on the second wall repeats the same two-step limit calculation with
                ' Staging(1), overwriting the wall-0 limits.
                If MySD.WallIndex = 1 Then
                    MyZmax = .DesignSections(nSectionCur).Staging(1).MyWall.Top
                    MyZmin = MyZmax - .DesignSections(nSectionCur).Staging(1).MyWall.L
                    nWindex = 1
                    Try
                        MyZmax = .DesignSections(nSectionCur).WallElements(0).WallElementTopCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWindex), .DesignSections(nSectionCur).WallElements, nWindex)
                        MyZmin = .DesignSections(nSectionCur).WallElements(0).WallElementBottomCurrentStage(MyStage, .DesignSections(nSectionCur).Staging(nWindex), .DesignSections(nSectionCur).WallElements, nWindex)
                    Catch ex As Exception
                        'don't worry, it may happen to see this at the first code execution (I suspect it's not initialized yet)
                    End Try
                End If
                ' On-wall loads keep X fixed and offer no surface, cut-off, keep-back or field
                ' options. Disabling TXT_X also turns off the X range checks in both X validators.
                TXT_X.Enabled = False
                TXT_X2.Enabled = False
                CHK_Cut.Visible = False
                CHK_Surface.Enabled = False
                CHK_KeepFromWall.Enabled = False
                TXT_XkeepBack.Enabled = False
                CHK_IsFieldSurcharge.Visible = False
            End If
            ' Ground loads take their X limits from the side of the wall on which the first point
            ' lies.
            If MySD.IsOnWall = False Then
                If .DesignSections(nSectionCur).OptUseDistributionSurchargeApproachLEM = 6 Then
                    PAN_WMATA.Visible = True
                End If
                ' Wall faces default to X and X+W. For example, X=5 and W=1 give faces at 5 and 6.
                Dim MyXwallLeft As Double = .DesignSections(nSectionCur).Staging(0).MyWall.X
                Dim MyXwallRight As Double = .DesignSections(nSectionCur).Staging(0).MyWall.X + .DesignSections(nSectionCur).Staging(0).MyWall.W
                If .DesignSections(nSectionCur).Staging(0).MyWall.UseRT_Wall Then
                    With .DesignSections(nSectionCur)
                        ' For an embankment-type wall, the faces become the last point of the left
                        ' surface and the first point of the right surface at the section's
                        ' current stage.
                        If .RT_Wal(0).Type = StratumType.ST_Embankment Then
                            MyXwallLeft = .Staging(0).S(.StageCur).SurfaceL(.Staging(0).S(.StageCur).SurfaceL.GetUpperBound(0)).X
                            MyXwallRight = .Staging(0).S(.StageCur).SurfaceR(0).X
                        End If
                    End With
                End If
                ' With faces 5 and 6, x(0)=3 gives [GlobalXY.Xmin, 5], while x(0)=5.5 falls to the
                ' else branch and gives [6, GlobalXY.Xmax].
                If MySD.x(0) <= MyXwallLeft Then
                    MyXmin = .DesignSections(nSectionCur).GlobalXY.Xmin
                    MyXmax = MyXwallLeft
                    ' A load that starts left of the wall and reaches past it may extend to
                    ' GeneralInfo.Right when the base wall is inactive at this stage.
                    If MySD.x(1) > MyXwallLeft Then
                        If .DesignSections(nSectionCur).Staging(0).S(MyStage).BaseWallIsActive = False Then
                            'if base wall is not active then base the load limit on the length of the base
                            MyXmax = .GeneralInfo.Right
                        End If
                    End If
                Else
                    MyXmin = MyXwallRight
                    MyXmax = .DesignSections(nSectionCur).GlobalXY.Xmax
                    ' With a right wall, loads right of the main wall may not pass the right
                    ' wall's X.
                    If .DesignSections(nSectionCur).UseRightWall Then
                        MyXmax = .DesignSections(nSectionCur).Staging(1).MyWall.X
                    End If
                End If
                If .DesignSections(nSectionCur).UseRightWall Then
                    ' A load starting at or beyond the first point of the right wall's right
                    ' surface is limited to that surface's X span for this stage, replacing the
                    ' limits set above.
                    If .DesignSections(nSectionCur).Surcharges(MyCurrentSP).x(0) >= .DesignSections(nSectionCur).StagesR(MyStage).SurfaceR(0).X Then
                        MyXmin = .DesignSections(nSectionCur).StagesR(MyStage).SurfaceR(0).X
                        MyXmax = .DesignSections(nSectionCur).StagesR(MyStage).SurfaceR(.DesignSections(nSectionCur).StagesR(MyStage).SurfaceR.GetUpperBound(0)).X
                    End If
                End If
                ' With several walls, the wall found at x(0) decides the limits, overriding
                ' everything above. One match uses that wall and two matches use the second one.
                ' Any other count keeps the earlier limits.
                If .DesignSections(nSectionCur).GetNumberOfWalls > 1 Then
                    Dim MyIndexes As New List(Of Integer)
                    MyIndexes = .DesignSections(nSectionCur).ListOfWallsAtX(MySD.x(0), MyStage)
                    Select Case MyIndexes.Count - 1 'number of walls
                        Case 0
                            Dim nW As Integer = MyIndexes.Item(0)
                            ' Same left/right rule as for the single wall. The right-side upper
                            ' bound comes from the stage's GetRightXLimit instead of the global
                            ' extent.
                            If MySD.x(0) <= .DesignSections(nSectionCur).Staging(nW).MyWall.X Then
                                MyXmin = .DesignSections(nSectionCur).GlobalXY.Xmin
                                MyXmax = .DesignSections(nSectionCur).Staging(nW).MyWall.X
                                If MySD.x(1) > .DesignSections(nSectionCur).Staging(nW).MyWall.X Then
                                    If .DesignSections(nSectionCur).Staging(nW).S(MyStage).BaseWallIsActive = False Then
                                        'if base wall is not active then base the load limit on the length of the base
                                        MyXmax = .GeneralInfo.Right
                                    End If
                                End If
                            Else
                                MyXmin = .DesignSections(nSectionCur).Staging(nW).MyWall.X + .DesignSections(nSectionCur).Staging(nW).MyWall.W
                                MyXmax = .DesignSections(nSectionCur).Staging(nW).S(MyStage).GetRightXLimit
                            End If
                        Case 1
                            Dim nW As Integer = MyIndexes.Item(1)
                            If MySD.x(0) <= .DesignSections(nSectionCur).Staging(nW).MyWall.X Then
                                MyXmin = .DesignSections(nSectionCur).GlobalXY.Xmin
                                MyXmax = .DesignSections(nSectionCur).Staging(nW).MyWall.X
                                If MySD.x(1) > .DesignSections(nSectionCur).Staging(nW).MyWall.X Then
                                    If .DesignSections(nSectionCur).Staging(nW).S(MyStage).BaseWallIsActive = False Then
                                        'if base wall is not active then base the load limit on the length of the base
                                        MyXmax = .GeneralInfo.Right
                                    End If
                                End If
                            Else
                                MyXmin = .DesignSections(nSectionCur).Staging(nW).MyWall.X + .DesignSections(nSectionCur).Staging(nW).MyWall.W
                                MyXmax = .DesignSections(nSectionCur).Staging(nW).S(MyStage).GetRightXLimit
                            End If
                    End Select
                End If
                CHK_KeepFromWall.Checked = MySD.KeepBehindWall
                ' If XkeepBack cannot be shown as text, the box shows 0 instead.
                Try
                    TXT_XkeepBack.Text = MySD.XkeepBack
                Catch ex As Exception
                    TXT_XkeepBack.Text = 0
                End Try
                ' Ground loads may take any elevation within the section's global Y extent.
                MyZmax = .DesignSections(nSectionCur).GlobalXY.Ymax
                MyZmin = .DesignSections(nSectionCur).GlobalXY.Ymin
            End If
            ' Coordinates are shown for the stage being edited, since z depends on the stage.
            TXT_X.Text = MySD.x(0)
            TXT_Z.Text = MySD.z(0, MyStage)
            TXT_X2.Text = MySD.x(1)
            TXT_Z2.Text = MySD.z(1, MyStage)
            CHK_Cut.Checked = MySD.CutOffAboveElevation
            LAB_Windex.Text = LAB_Windex.Text & " " & MySD.WallIndex
            CBX_LOAD_CALC_TYPE.SelectedIndex = MySD.LoadCalcType
            ' Surface loads get their elevations from the ground surface in GetSurchargeForm, so
            ' the Z boxes are disabled and their range checks skipped.
            If MySD.IsSurface Then
                TXT_X.Enabled = True
                TXT_Z.Enabled = False
                TXT_X2.Enabled = True
                TXT_Z2.Enabled = False
            End If
            TXT_Px.Text = MySD.Qx(0, MyStage)
            TXT_Pz.Text = MySD.Qz(0, MyStage)
            TXT_Px2.Text = MySD.Qx(1, MyStage)
            TXT_Pz2.Text = MySD.Qz(1, MyStage)
            ' Changing Checked raises CHK_Surface_CheckedChanged. That handler sets the Z boxes
            ' and the cut-off option again from the checkbox state.
            CHK_Surface.Checked = MySD.IsSurface
            '2/22/2023 for some reason, this is set to zero, so modify this value
            TXT_Pr2.Text = .DesignSections(nSectionCur).Nstages
            CHK_Active.Checked = MySD.IsActive(MyStage)
            CBX_LOAD_TYPE.SelectedIndex = MySD.Type
            ' The field-surcharge option exists only for ground loads. Setting its Checked state
            ' next can raise CHK_IsFieldSurcharge_CheckedChanged, which adjusts the cut-off
            ' controls.
            If MySD.IsOnWall = False Then
                CHK_IsFieldSurcharge.Visible = True
            Else
                CHK_IsFieldSurcharge.Visible = False
            End If
            CHK_IsFieldSurcharge.Checked = MySD.IsFieldSurcharge
            CBX_WMATA.SelectedIndex = MySD.WMATA_Method
            ' Blocks until OK or Cancel hides the form. GetValues then tells which button ended
            ' the dialog.
            ShowDialog()
            If GetValues = True Then
                ' Only after OK does the stored surcharge receive the edits. The section's bitmaps
                ' and links are refreshed afterwards so they reflect the new load.
                GetSurchargeForm(.DesignSections(nSectionCur).Surcharges(MyCurrentSP), MyStage)
                UpdateBitmapsNow(.DesignSections, False, nSectionCur)
                ExamineAllLinks(nSectionCur, .DesignSections)
            End If
        End With
        ' The constructor disposes its own form, so the instance is unusable once New returns.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Throws with a user message that the calling handler's Catch shows through ErrorProvider1.
    ''' Empty text is rejected as required. The Long conversion rounds fractional text, so "-0.4"
    ''' becomes 0 and passes.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")
        Dim strTemp As String
        Dim bIsNumeric As Boolean
        Dim nProva As Long
        strTemp = sender.Text
        bIsNumeric = IsNumeric(strTemp)
        If bIsNumeric = False Then Throw New Exception("Enter a numeric value")
        If bIsNumeric = True Then
            nProva = CType(sender.Text, Long)
            If nProva < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub
    ''' <summary>
    ''' Blank text is rewritten to "0", so an empty box counts as zero rather than an error.
    ''' Non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim strTemp As String
            Dim bIsNumeric As Boolean
            strTemp = sender.Text
            bIsNumeric = IsNumeric(strTemp)
            If bIsNumeric = False Then Throw New Exception("Enter a numeric value")
        End If
    End Sub
    Private Sub TXT_X_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the value is valid. With MyXmin=6 and
    ''' MyXmax=40, an entry of 50 shows "X must be between 6 &amp; 40".
    ''' </summary>
    Private Sub TXT_X_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
            If TXT_X.Enabled Then
                If v < MyXmin Or v > MyXmax Then Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Z_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Same pattern as the X check, applied to MyZmin..MyZmax and only while the Z box is enabled.
    ''' </summary>
    Private Sub TXT_Z_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
            If TXT_Z.Enabled Then
                If v < MyZmin Or v > MyZmax Then Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The start stage must lie in [0, min(TXT_Pr2, Nstages)]. Example: Pr2=3 and Nstages=5 allow 0
    ''' to 3.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr1.Validating
        ' The text is rewritten as the Integer value, e.g. "2.0" becomes "2". If TXT_Pr2 does not
        ' hold a number, CInt throws and that conversion message is shown instead.
        Try
            ValidatePositiveNumber(sender)
            Dim v As Integer
            v = CType(sender.Text, Integer)
            sender.Text = v
            Dim MyMax, MyMin As Integer
            Dim p As String
            'changed 5/12/23, NSTage is the maximum, the count of stages is NSTages + 1. The last stage is 0% of H
            MyMax = CInt(TXT_Pr2.Text)
            With Project3D
                MyMax = Math.Min(MyMax, .DesignSections(nSectionCur).Nstages)
            End With
            MyMin = 0
            If v < MyMin Or v > MyMax Then
                p = "Enter a stage between " & MyMin & " and " & MyMax
                Throw New Exception(p)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pr2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pr2.Validating
        ' The end stage must lie in [max(0, Pr1), Nstages]. With Pr1=2 and Nstages=5, the allowed
        ' values are 2 to 5.
        Try
            ValidatePositiveNumber(sender)
            Dim v As Integer
            v = CType(sender.Text, Integer)
            sender.Text = v
            Dim MyMax, MyMin As Integer
            Dim p As String
            With Project3D
                'changed 5/12/23, NSTage is the maximum, the count of stages is NSTages + 1. The last stage is 0% of H
                MyMax = .DesignSections(nSectionCur).Nstages
                MyMin = CInt(TXT_Pr1.Text)
                MyMin = Math.Max(0, MyMin)
            End With
            If v < MyMin Or v > MyMax Then
                p = "Enter a stage between " & MyMin & " and " & MyMax
                Throw New Exception(p)
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub


    Private Sub TXT_Px_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Px.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Loads may be any sign; only numeric text is required, and a blank becomes 0.
    ''' </summary>
    Private Sub TXT_Px_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Px.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Pz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pz.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Pz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pz.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_XkeepBack_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_XkeepBack.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The keep-back distance is required and must not be negative.
    ''' </summary>
    Private Sub TXT_XkeepBack_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_XkeepBack.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
            If TXT_X.Enabled Then
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub

    Private Sub TXT_X2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The range check depends on TXT_X.Enabled, which the constructor switches together with
    ''' TXT_X2.
    ''' </summary>
    Private Sub TXT_X2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_X2.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
            If TXT_X.Enabled Then
                If v < MyXmin Or v > MyXmax Then Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    Private Sub TXT_Z2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Z2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' The range check depends on TXT_Z.Enabled, which is always switched together with TXT_Z2.
    ''' </summary>
    Private Sub TXT_Z2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Z2.Validating
        Try
            ValidateNumber(sender)
            Dim v As Double
            v = CType(sender.Text, Double)
            If TXT_Z.Enabled Then
                If v < MyZmin Or v > MyZmax Then Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
            End If
        Catch exc As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, exc.Message)
        End Try
    End Sub
    ''' <summary>
    ''' If results already exist, the user must confirm resetting them. Choosing Cancel still closes
    ''' the dialog with GetValues False, so the edits are dropped.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        'control
        With Project3D
            ' The global results flag and the current stage's flag are cleared together, so the
            ' project is treated as needing recalculation.
            If IsCalculated = True Then
                Dim MyMsg As String
                Dim MyAnswer As Integer
                If LangNumber = 1 Then
                    MyMsg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbNewLine
                    MyMsg &= "Si desidera procedere?"
                    MyAnswer = CInt(MsgBox(MyMsg, vbOKCancel, MyProgName & ":  Avviso"))
                Else
                    MyMsg = "This action will reset project results." & vbNewLine
                    MyMsg &= "Do you want to proceed?"
                    MyAnswer = CInt(MsgBox(MyMsg, vbOKCancel, MyProgName & ": WARNING"))
                End If
                If MyAnswer = vbOK Then
                    GetValues = True
                    IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False
                End If
            Else
                GetValues = True
            End If
            ' Hiding ends the ShowDialog call in the constructor, which then acts on GetValues.
            Me.Hide()
        End With
    End Sub
    ''' <summary>
    ''' Leaves GetValues False, so the constructor skips the write-back.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies UnitL to the length label and UnitS to four labels.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_S1.Text = MyI.UnitS
        LAB_S2.Text = MyI.UnitS
        LAB_S3.Text = MyI.UnitS
        LAB_S4.Text = MyI.UnitS
    End Sub
    ''' <summary>
    ''' Writes the control values into MyS for stage MyN. Stage loads follow the chosen option, and
    ''' the other properties are written next. Reversed points are swapped before the location check
    ''' runs.
    ''' </summary>
    Private Sub GetSurchargeForm(ByRef MyS As Surcharge, ByVal MyN As Integer)
        Dim w1, w2, w3, w4, n, nx1, nx2 As Integer
        Dim t1 As Double
        With Project3D
            If TXT_Name.Text = "" Then
                MyS.Name = " "
            Else
                MyS.Name = TXT_Name.Text
            End If
            MyS.X1 = CDbl(TXT_X.Text)
            MyS.X2 = CDbl(TXT_X2.Text)
            ' The stage count is refreshed first so every loop below covers stages 0..Nstages
            ' inclusive.
            .DesignSections(nSectionCur).Nstages = .DesignSections(nSectionCur).GetNumberOfStages
            If RB_PrestALL.Checked = True Then
                n = .DesignSections(nSectionCur).Nstages
                For w1 = 0 To n
                    MyS.Q(w1).qX1 = CDbl(TXT_Px.Text)
                    MyS.Q(w1).qZ1 = CDbl(TXT_Pz.Text)
                    MyS.Q(w1).qX2 = CDbl(TXT_Px2.Text)
                    MyS.Q(w1).qZ2 = CDbl(TXT_Pz2.Text)
                Next w1
            End If
            ' Only the chosen range is written, with the end clipped to Nstages. Pr1=1, Pr2=9 and
            ' Nstages=4 update stages 1 to 4.
            If RB_PrestFromTo.Checked = True Then
                nx1 = CInt(TXT_Pr1.Text)
                nx2 = CInt(TXT_Pr2.Text)
                nx2 = Math.Min(nx2, .DesignSections(nSectionCur).Nstages)
                For w2 = nx1 To nx2
                    MyS.Q(w2).qX1 = CDbl(TXT_Px.Text)
                    MyS.Q(w2).qZ1 = CDbl(TXT_Pz.Text)
                    MyS.Q(w2).qX2 = CDbl(TXT_Px2.Text)
                    MyS.Q(w2).qZ2 = CDbl(TXT_Pz2.Text)
                Next w2
            End If
            If RB_PrestThisStage.Checked Then
                w3 = MyN
                MyS.Q(w3).qX1 = CDbl(TXT_Px.Text)
                MyS.Q(w3).qZ1 = CDbl(TXT_Pz.Text)
                MyS.Q(w3).qX2 = CDbl(TXT_Px2.Text)
                MyS.Q(w3).qZ2 = CDbl(TXT_Pz2.Text)
            End If
            MyS.IsSurface = CHK_Surface.Checked
            MyS.IsFieldSurcharge = CHK_IsFieldSurcharge.Checked
            ' Surface loads get their elevations from AdjustSurfaceSurcharge. Otherwise the typed
            ' Z1/Z2 are applied to every stage, whatever stage option is chosen.
            If CHK_Surface.Checked Then
                AdjustSurfaceSurcharge(MyS, .DesignSections(nSectionCur))
            Else
                n = .DesignSections(nSectionCur).GetNumberOfStages
                For w4 = 0 To n
                    MyS.Q(w4).Z1 = CDbl(TXT_Z.Text)
                    MyS.Q(w4).Z2 = CDbl(TXT_Z2.Text)
                Next w4
            End If
            If CHK_KeepFromWall.Checked Then
                MyS.KeepBehindWall = True
            Else
                MyS.KeepBehindWall = False
            End If
            Try
                ' Falls back to 0 if the text cannot be converted.
                MyS.XkeepBack = CDbl(TXT_XkeepBack.Text)
            Catch
                MyS.XkeepBack = 0
            End Try
            ' The active flag is changed only for the stage being edited.
            MyS.Q(MyN).IsActive = CHK_Active.Checked
            ' When the second point lies left of the first, X1/X2 are swapped and each stage's
            ' elevations and loads are swapped with them. X1=8 and X2=3 thus become 3 and 8, with
            ' each point keeping its own values.
            If MyS.x(1) < MyS.x(0) Then
                t1 = MyS.x(1)
                MyS.X2 = MyS.x(0)
                MyS.X1 = t1
                For n = 0 To .DesignSections(nSectionCur).Nstages
                    t1 = MyS.z(1, n)
                    MyS.Q(n).Z2 = MyS.z(0, n)
                    MyS.Q(n).Z1 = t1
                    t1 = MyS.Qx(1, n)
                    MyS.Q(n).qX2 = MyS.Qx(0, n)
                    MyS.Q(n).qX1 = t1
                    t1 = MyS.Qz(1, n)
                    MyS.Q(n).qZ2 = MyS.Qz(0, n)
                    MyS.Q(n).qZ1 = t1
                Next n
            End If
            MyS.CutOffAboveElevation = CHK_Cut.Checked
            MyS.Type = CBX_LOAD_TYPE.SelectedIndex
            ' Runs after coordinates, swapping and type are stored, so the location check sees the
            ' final geometry.
            .DesignSections(nSectionCur).ExamineWallSurchargeLocations(MyS, Project3D)
            MyS.LoadCalcType = CBX_LOAD_CALC_TYPE.SelectedIndex
            MyS.WMATA_Method = CBX_WMATA.SelectedIndex
        End With
    End Sub
    ''' <summary>
    ''' Surface loads take their elevation from the ground, so Z input and the cut-off option are
    ''' hidden. Only surface loads may be marked as field surcharges.
    ''' </summary>
    Private Sub CHK_Surface_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_Surface.CheckedChanged
        If CHK_Surface.Checked Then
            TXT_Z.Enabled = False
            TXT_Z2.Enabled = False
            CHK_IsFieldSurcharge.Enabled = True
            CHK_Cut.Visible = False
        Else
            TXT_Z.Enabled = True
            TXT_Z2.Enabled = True
            CHK_IsFieldSurcharge.Enabled = False
            CHK_Cut.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the localized texts to this form's controls.
    ''' </summary>
    Private Sub InitFormLocale()
        '---LOCALE---
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' A field surcharge hides the cut-off option and GroupBox4, and so does a surface load.
    ''' GroupBox4 is enabled only while the cut-off option is visible.
    ''' </summary>
    Private Sub CHK_IsFieldSurcharge_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_IsFieldSurcharge.CheckedChanged
        If CHK_IsFieldSurcharge.Checked Then
            CHK_Cut.Visible = False
            GroupBox4.Visible = False
        Else
            CHK_Cut.Visible = True
        End If
        If CHK_Surface.Checked Then
            CHK_Cut.Visible = False
        End If
        GroupBox4.Enabled = CHK_Cut.Visible
    End Sub
    ''' <summary>
    ''' The keep-back distance can be entered only while keeping behind the wall is selected.
    ''' </summary>
    Private Sub CHK_KeepFromWall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_KeepFromWall.CheckedChanged
        TXT_XkeepBack.Enabled = CHK_KeepFromWall.Checked
    End Sub

    ''' <summary>
    ''' The stage range boxes are editable only when the from-to option is selected.
    ''' </summary>
    Private Sub RB_PrestFromTo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_PrestFromTo.CheckedChanged
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub
    ''' <summary>
    ''' Sets the global VoiceOffForForm flag for as long as this form is shown.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    ''' <summary>
    ''' Clears the flag again when the form is hidden, e.g. by OK or Cancel.
    ''' </summary>
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
