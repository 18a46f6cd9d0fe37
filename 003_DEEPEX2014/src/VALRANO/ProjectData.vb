' Runs a modal dialog that edits a project's header data, unit system, view extents, current
' section name and angle, and the code-mode setting. The working constructor fills the controls
' from the passed project information (SetProjectData), shows the form, and only copies the edits
' back (GetProjectInfo) when OK set GetForm. Validating handlers hold the extent fields to limits
' derived from the current section's wall geometry, and the unit radio buttons rewrite the unit
' labels. State is shared through the module-level Project3D, IsCalculated, UseCodeMode,
' CodeModeIndex and GeneralCodeModes.
Imports System.Xml
Namespace DEEPEX2014
Public Class ProjectData
    ''' <summary>
    ''' Set only by the OK handler; the constructor writes the edits back only when it is True, so
    ''' Cancel or closing the window discards them.
    ''' </summary>
    Dim GetForm As Boolean = False
    ''' <summary>
    ''' Unit system number (1 to 6) last chosen, seeded from the incoming project information and
    ''' updated by the radio button clicks.
    ''' </summary>
    Private tempU As Integer
    ''' <summary>
    ''' Index into Project3D.DesignSections of the section whose name, angle, walls and surfaces
    ''' this dialog reads and edits.
    ''' </summary>
    Private nSectionCur As Integer

    ''' <summary>
    ''' Builds the form without showing it and registers its controls into the given XML node
    ''' through MOD_Localization.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Does the whole edit session: fill, show modally, write back on OK, then dispose, so callers
    ''' need only construct it. MyI must expose the ProjectInformation members, since it is passed
    ''' on to SetProjectData and GetProjectInfo.
    ''' </summary>
    Public Sub New(ByRef MyI As Object, ByRef nSectionCur1 As Object)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        nSectionCur = nSectionCur1
        tempU = MyI.UnitSystem
        SetProjectData(Me, MyI)
        ' In code mode the form grows 100 pixels to make room for the code-mode group box.
        If MOD_DesignSections.UseCodeMode Then
            Me.Height = Me.Height + 100
            GroupBox1.Visible = True
        End If
        ' Blocks until a button handler hides the form; hiding a modal form ends ShowDialog.
        Me.ShowDialog()
        If GetForm = True Then
            GetProjectInfo(Me, MyI)
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Accepting is free when no results exist; otherwise the user must confirm, because accepting
    ''' clears IsCalculated and resets the stored results of stage 0 of the current section.
    ''' </summary>
    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        Dim strText As String
        If IsCalculated = True Then
            ' LangNumber 1 selects the Italian text; every other value uses English.
            If LangNumber = 1 Then
                strText = "Questa azione cancellerà i risultati dell' analisi precedente." & ControlChars.NewLine
                strText &= "Si desidera procedere?"
                If MessageBox.Show(strText, MyProgName & ":  Avviso", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                    GetForm = True
                    IsCalculated = False
                    ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, 0, True)
                Else
                    GetForm = False
                End If
            Else
                strText = "This action will reset project results." & ControlChars.NewLine
                strText &= "Do you want to proceed?"
                If MessageBox.Show(strText, MyProgName & ": WARNING", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                    GetForm = True
                    IsCalculated = False
                    ResetCalculated(Project3D.DesignSections(nSectionCur).Staging(0).S, 0, True)
                Else
                    GetForm = False
                End If
            End If
        Else
            GetForm = True
        End If
        ' Hiding returns control to the constructor after ShowDialog, which then checks GetForm.
        Me.Hide()
    End Sub

    Private Sub BTNcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Selects the radio button matching the stored unit system number; a value outside 1 to 6
    ''' leaves every button unchecked.
    ''' </summary>
    Private Sub SetProjectData(ByRef MyP As ProjectData, ByVal MyI As MODprojectInfo.ProjectInformation)
        If MyI.UnitSystem = 1 Then MyP.rbtEnglish.Checked = True
        If MyI.UnitSystem = 2 Then MyP.rbtMetric.Checked = True
        If MyI.UnitSystem = 3 Then MyP.rbtMetric1.Checked = True
        If MyI.UnitSystem = 4 Then MyP.rbtMetric2.Checked = True
        If MyI.UnitSystem = 5 Then MyP.rbtMetric3.Checked = True
        If MyI.UnitSystem = 6 Then MyP.rbtMetric4.Checked = True

        MyP.TXT_ProjectName.Text = MyI.Name
        MyP.TXT_FileNumber.Text = MyI.FileNumber
        MyP.TXT_Engineer.Text = MyI.Engineer
        MyP.TXT_ProjectDescription.Text = MyI.Description
        MyP.TXT_Bot.Text = MyI.Bottom
        MyP.TXT_Top.Text = MyI.Top
        MyP.TXT_Left.Text = MyI.Left
        MyP.TXT_Right.Text = MyI.Right

        MyP.TXT_UnitsD.Text = MyI.UnitD
        MyP.TXT_UnitsDS.Text = MyI.UnitDS
        MyP.TXT_UnitsF.Text = MyI.UnitF
        MyP.TXT_UnitsL.Text = MyI.UnitL
        MyP.TXT_UnitsS.Text = MyI.UnitS


        MyP.TXT_SectionName.Text = Project3D.DesignSections(nSectionCur).Name
        MyP.TXT_Yangle.Text = Project3D.DesignSections(nSectionCur).AngleFromY

        ' Fills the combo box from GeneralCodeModes before it is selected, so the index set below
        ' refers to the fresh list.
        GeneralCodeModes(0).UpdateList(CBX_CodeModeIndex, GeneralCodeModes)
        CHK_UseCode.Checked = UseCodeMode
        ' An out-of-range CodeModeIndex is ignored and leaves the combo box at its existing
        ' selection.
        Try
            CBX_CodeModeIndex.SelectedIndex = CodeModeIndex
        Catch ex As Exception
        End Try

        Dim cm As Boolean = False
        ' Any failure in the applicability check, for example a bad index, counts as not
        ' applicable.
        Try
            cm = GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, GeneralCodeModes(CodeModeIndex), False)
        Catch ex As Exception
            cm = False
        End Try
        ' The combo box is only touched when code mode is on, so with it off it keeps its enabled
        ' state.
        If UseCodeMode Then CBX_CodeModeIndex.Enabled = cm

    End Sub
    ''' <summary>
    ''' Copies the controls back into MyI, stamps today's date as the calculation date, and
    ''' propagates name, file number and engineer to both info records of every design section. The
    ''' extent and unit fields are assigned from text, relying on implicit conversion to the member
    ''' types.
    ''' </summary>
    Private Sub GetProjectInfo(ByVal MyP As ProjectData, ByRef MyI As MODprojectInfo.ProjectInformation)
        MyI.Name = MyP.TXT_ProjectName.Text
        MyI.FileNumber = MyP.TXT_FileNumber.Text
        MyI.Engineer = MyP.TXT_Engineer.Text
        MyI.CalcDate = Date.Today
        MyI.Description = MyP.TXT_ProjectDescription.Text
        MyI.Left = MyP.TXT_Left.Text
        MyI.Right = MyP.TXT_Right.Text
        MyI.Top = MyP.TXT_Top.Text
        MyI.Bottom = MyP.TXT_Bot.Text
        MyI.UnitD = MyP.TXT_UnitsD.Text
        MyI.UnitDS = MyP.TXT_UnitsDS.Text
        MyI.UnitF = MyP.TXT_UnitsF.Text
        MyI.UnitL = MyP.TXT_UnitsL.Text
        MyI.UnitS = MyP.TXT_UnitsS.Text


        ' Each check is separate; the radio buttons are expected to leave exactly one checked,
        ' which decides the stored number.
        If rbtEnglish.Checked = True Then MyI.UnitSystem = 1
        If rbtMetric.Checked = True Then MyI.UnitSystem = 2
        If rbtMetric1.Checked = True Then MyI.UnitSystem = 3
        If rbtMetric2.Checked = True Then MyI.UnitSystem = 4
        If rbtMetric3.Checked = True Then MyI.UnitSystem = 5
        If rbtMetric4.Checked = True Then MyI.UnitSystem = 6

        Dim i, j, k, m As Integer
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            Project3D.DesignSections(i).ProjectInfo.Name = MyI.Name
            Project3D.DesignSections(i).MyInfo.Name = MyI.Name
            Project3D.DesignSections(i).ProjectInfo.FileNumber = MyI.FileNumber
            Project3D.DesignSections(i).MyInfo.FileNumber = MyI.FileNumber
            Project3D.DesignSections(i).ProjectInfo.Engineer = MyI.Engineer
            Project3D.DesignSections(i).MyInfo.Engineer = MyI.Engineer
        Next


        ' Only with walls present, and when the new right extent lies past the right wall
        ' (Staging(1)) edge X + W, the right surface of every stage is stretched to the new
        ' extent.
        If Project3D.DesignSections(nSectionCur).GetNumberOfWalls > 0 Then
            If MyI.Right > Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W Then
                For i = 0 To Project3D.DesignSections(nSectionCur).GetNumberOfStages
                    ' k is the last index, so only the final point moves to the new right
                    ' coordinate.
                    k = Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceR.GetUpperBound(0)
                    Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceR(k).X = MyI.Right
                Next
                ' Repeats a scan that removes the first interior point whose X is not left of the
                ' last point. Erasing shifts the array, so the scan restarts from the top via the
                ' jump. Example: X values 0, 5, 12, 10 give m = 3; point 2 (12 >= 10) is erased,
                ' then 0, 5, 10 passes and the loop exits.
                Try
                    While True
                        For i = 0 To Project3D.DesignSections(nSectionCur).GetNumberOfStages
                            m = Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceR.GetUpperBound(0)
                            If m > 1 Then
                                For j = 1 To m - 1
                                    If Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceR(j).X >= Project3D.DesignSections(nSectionCur).Staging(1).S(i).SurfaceR(m).X Then
                                        Erase_SurfacePoint(Project3D.DesignSections(nSectionCur).Staging(1).S(i), j, False)
                                        GoTo 1000
                                    End If
                                Next
                            End If
                        Next
                        ' Reached only when a full pass erases nothing.
                        Exit While
1000:
                    End While
                Catch ex As Exception
                End Try
            End If
        End If
        Try
            ' An empty name is stored as a single space.
            If TXT_SectionName.Text = "" Then TXT_SectionName.Text = " "
            Project3D.DesignSections(nSectionCur).Name = TXT_SectionName.Text
            ' AngleFromY is assigned from the text box; a conversion failure is swallowed, leaving
            ' the name already set but the angle unchanged.
            Project3D.DesignSections(nSectionCur).AngleFromY = TXT_Yangle.Text
        Catch ex As Exception
        End Try


        Try
            UseCodeMode = CHK_UseCode.Checked
            CodeModeIndex = CBX_CodeModeIndex.SelectedIndex
            ' SelectedIndex is -1 with no selection, so the stored index is clamped to the first
            ' code mode.
            CodeModeIndex = Math.Max(CodeModeIndex, 0)
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Requires non-empty text that IsNumeric accepts and that is not negative. CLng also throws
    ''' for values outside the Long range, and that exception propagates to the caller like the
    ''' others.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim strValue As String = sender.Text
        Dim switch As Long

        Dim IsNumber As Boolean = IsNumeric(strValue)

        If Not IsNumber Then
            Throw New Exception("Enter a numeric value")
        End If
        If IsNumber Then
            switch = CLng(sender.Text)
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Empty text is turned into "0" so callers can convert it with CDbl; other non-numeric text
    ''' throws for the caller's Catch to report.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim strValue As String = sender.Text
            Dim IsNumber As Boolean = IsNumeric(strValue)
            If Not IsNumber Then
                Throw New Exception("Enter a numeric value")

            End If
        End If

    End Sub
    ''' <summary>
    ''' Raised only when Validating was not cancelled, so it clears the message left by an earlier
    ''' failed attempt.
    ''' </summary>
    Private Sub TXT_Xleft_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Left.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strValue As String = sender.text

    End Sub
    ''' <summary>
    ''' Left extent must not exceed the left wall X minus 20, or minus 5 when the rbtMetric button
    ''' is checked. Example: wall X = 0 gives -20, so -25 passes and -10 is rejected.
    ''' </summary>
    Private Sub TXT_Xleft_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Left.Validating
        Dim LeftMaxCoord As Double = -20 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
        Dim coordx As Double
        Dim strError As String


        Try
            ValidateNumber(sender)
            coordx = CDbl(sender.text)
            If rbtMetric.Checked = True Then
                LeftMaxCoord = -5 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X
            End If
            If coordx > LeftMaxCoord Then
                strError = "Left coordinate must be less than " & LeftMaxCoord
                Throw New Exception(strError)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Right_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Right.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strValue As String = sender.text
    End Sub
    ''' <summary>
    ''' Right extent must reach at least 6 past the wall edge X + W (1.5 with rbtMetric), using the
    ''' right wall Staging(1) when UseRightWall is set. Example: X = 10, W = 2 gives a minimum of
    ''' 18, so 17 is rejected.
    ''' </summary>
    Private Sub TXT_Right_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Right.Validating
        Dim RightMinCoord As Double = -20
        Dim RightMaxCoord As Double = 6 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W
        Dim coordx As Double
        Dim strError As String
        Try
            ValidateNumber(sender)
            coordx = CDbl(sender.text)

            If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                RightMaxCoord = 6 + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W
            End If

            If rbtMetric.Checked = True Then
                RightMaxCoord = 1.5 + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(0).MyWall.W
                If Project3D.DesignSections(nSectionCur).UseRightWall = True Then
                    RightMaxCoord = 1.5 + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X + Project3D.DesignSections(nSectionCur).Staging(1).MyWall.W
                End If

            End If
            If coordx < RightMaxCoord Then
                strError = "Right coordinate must be greater or equal than " & RightMaxCoord
                Throw New Exception(strError)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_TOP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Top.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strValue As String = sender.text
    End Sub
    ''' <summary>
    ''' Top extent must be at least the wall top plus 10 in English units or plus 2 in every other
    ''' system. Example: top 100 gives 110 in English and 102 otherwise.
    ''' </summary>
    Private Sub TXT_TOP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Top.Validating
        Dim TopMinCoord As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 10
        Dim coordx As Double
        Dim strError As String

        Try
            ValidateNumber(sender)
            coordx = CDbl(sender.text)
            If rbtEnglish.Checked = True Then
                TopMinCoord = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 10
                If coordx < TopMinCoord Then
                    strError = "Top coordinate must be greater or equal than " & TopMinCoord & vbNewLine
                    strError += "(top of wall + 10 ft El= " & TopMinCoord & " )"
                    Throw New Exception(strError)
                End If
            Else
                TopMinCoord = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top + 2
                If coordx < TopMinCoord Then
                    strError = "Top coordinate must be greater or equal than " & TopMinCoord & vbNewLine
                    strError += "(top of wall + 2 m El= " & TopMinCoord & " )"
                    Throw New Exception(strError)
                End If


            End If


        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    Private Sub TXT_BOT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bot.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Bottom extent must be at most the wall base (Top - L) minus 5 in English units or minus 2
    ''' otherwise. Example: Top 0 and L 30 give -35 in English and -32 otherwise.
    ''' </summary>
    Private Sub TXT_BOT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bot.Validating
        Dim botMaxCoord As Double = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 5
        Dim coordx As Double
        Dim strError As String


        Try
            ValidateNumber(sender)
            coordx = CDbl(sender.text)
            If rbtEnglish.Checked = True Then
                botMaxCoord = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 5
                If coordx > botMaxCoord Then
                    strError = "Top coordinate must be less or equal than " & botMaxCoord & vbNewLine
                    strError += "(Bottom of wall - 5 ft El= " & botMaxCoord & " )"
                    Throw New Exception(strError)
                End If
            Else
                botMaxCoord = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top - Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L - 2
                If coordx > botMaxCoord Then
                    strError = "Top coordinate must be less or equal than " & botMaxCoord & vbNewLine
                    strError += "(Bottom of wall - 2 m El= " & botMaxCoord & " )"
                    Throw New Exception(strError)
                End If

            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Yangle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Right.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Accepts angles from -359.9 to 359.9 inclusive; MaxCoord holds the lower limit and MinCoord
    ''' the upper, so 360 and -360 are both rejected.
    ''' </summary>
    Private Sub TXT_Yangle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Right.Validating
        Dim MinCoord As Double = 359.9
        Dim MaxCoord As Double = -359.9
        Dim coordx As Double
        Dim strError As String
        Try
            ValidateNumber(sender)
            coordx = CDbl(sender.text)
            If coordx < MaxCoord Then
                strError = "Angle must be greater or equal than " & MaxCoord
                Throw New Exception(strError)
            End If
            If coordx > MinCoord Then
                strError = "Angle must be smaller or equal than " & MinCoord
                Throw New Exception(strError)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only rewrites the unit label boxes; numbers already entered in other fields are not
    ''' converted. A value outside 1 to 6 changes nothing.
    ''' </summary>
    Private Sub UpdateUnitsOnForm(ByVal MyI As Integer)
        Select Case MyI
            Case 1
                TXT_UnitsD.Text = "in"
                TXT_UnitsDS.Text = "pcf"
                TXT_UnitsF.Text = "kips"
                TXT_UnitsL.Text = "ft"
                TXT_UnitsS.Text = "ksf"
            Case 2
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "kN/m3"
                TXT_UnitsF.Text = "kN"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kPa"
            Case 3
                TXT_UnitsD.Text = "mm"
                TXT_UnitsDS.Text = "N/mm3"
                TXT_UnitsF.Text = "N"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "N/mm2"
            Case 4
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "T/m3"
                TXT_UnitsF.Text = "T"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "T/m2"
            Case 5
                TXT_UnitsD.Text = "cm"
                TXT_UnitsDS.Text = "kgf/m3"
                TXT_UnitsF.Text = "kgf"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kgf/cm2"
            Case 6
                TXT_UnitsD.Text = "m"
                TXT_UnitsDS.Text = "kN/m3"
                TXT_UnitsF.Text = "kN"
                TXT_UnitsL.Text = "m"
                TXT_UnitsS.Text = "kN/m2"
        End Select


    End Sub

    ''' <summary>
    ''' Each unit button follows the same pattern: when it ends up checked it records its number in
    ''' tempU and refreshes the labels.
    ''' </summary>
    Private Sub rbtEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtEnglish.Click
        If rbtEnglish.Checked = True Then
            tempU = 1
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    Private Sub rbtMetric_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMetric.Click
        If rbtMetric.Checked = True Then
            tempU = 2
            UpdateUnitsOnForm(tempU)
        End If
    End Sub

    Private Sub rbtMetric1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMetric1.Click
        If rbtMetric1.Checked = True Then
            tempU = 3
            UpdateUnitsOnForm(tempU)
        End If

    End Sub

    Private Sub rbtMetric2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMetric2.Click
        If rbtMetric2.Checked = True Then
            tempU = 4
            UpdateUnitsOnForm(tempU)
        End If

    End Sub

    Private Sub rbtMetric3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMetric3.Click
        If rbtMetric3.Checked = True Then
            tempU = 5
            UpdateUnitsOnForm(tempU)
        End If

    End Sub

    Private Sub rbtMetric4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMetric4.Click
        If rbtMetric4.Checked = True Then
            tempU = 6
            UpdateUnitsOnForm(tempU)
        End If

    End Sub

    ''' <summary>
    ''' Sets the combo box enabled state from the applicability check for the current selection
    ''' whatever the check box state; if the check throws, cm stays False and the combo box is
    ''' disabled.
    ''' </summary>
    Private Sub CHK_UseCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCode.CheckedChanged
        Dim cm As Boolean
        Try
            Dim idx As Integer = CBX_CodeModeIndex.SelectedIndex
            cm = GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, GeneralCodeModes(idx), True)
        Catch ex As Exception
        End Try
        CBX_CodeModeIndex.Enabled = cm


    End Sub

    ''' <summary>
    ''' For a mouse click this runs after the checked state has changed, so its result decides:
    ''' unchecked always disables the combo box, checked enables it unless the check returns False.
    ''' </summary>
    Private Sub CHK_UseCode_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseCode.Click
        Dim cm As Boolean = True
        If CHK_UseCode.Checked Then
            Try
                Dim idx As Integer = CBX_CodeModeIndex.SelectedIndex
                cm = GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, GeneralCodeModes(idx), True)
            Catch ex As Exception
            End Try
        Else
            cm = False
        End If

        CBX_CodeModeIndex.Enabled = cm

    End Sub

    ''' <summary>
    ''' Raised only for user selections. A code mode that cannot be applied unchecks the check box,
    ''' which raises CheckedChanged, and disables the combo box.
    ''' </summary>
    Private Sub CBX_CodeIndex_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_CodeModeIndex.SelectionChangeCommitted
        Dim cm As Boolean = False
        Try
            Dim idx As Integer = CBX_CodeModeIndex.SelectedIndex
            cm = GeneralCodeModes(0).CodeModeCanBeApplied(Project3D.DesignSections, GeneralCodeModes(idx), True)
        Catch ex As Exception
        End Try
        If cm = False Then CHK_UseCode.Checked = cm

        CBX_CodeModeIndex.Enabled = cm

    End Sub
    ''' <summary>
    ''' Applies the localized texts to the form's controls through MOD_Localization.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub TXT_Engineer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXT_Engineer.KeyPress

    End Sub

    ''' <summary>
    ''' Every "&amp;" in the engineer name is replaced by "-" once the box passes validation; an
    ''' error here is ignored and leaves the text unchanged.
    ''' </summary>
    Private Sub TXT_Engineer_Validated(sender As Object, e As EventArgs) Handles TXT_Engineer.Validated
        Try
            Dim txt As String = sender.text
            txt = txt.Replace("&", "-")
            sender.text = txt
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
