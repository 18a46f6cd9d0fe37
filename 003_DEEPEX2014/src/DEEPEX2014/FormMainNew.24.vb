' Handles water-level edits for the current design section's parent, undo and redo restores, and
' keyboard input for building a temporary subway line one point at a time. Each water handler
' follows the same path. It resolves the parent section with GetMyDSparent and reads the selected
' staging index SEL_i and side SEL_j. It stores a backup with MyBackUp.BackUpProject before
' changing anything, writes Z or Zexc on one or more stages, and then clears SEL_T and SEL_i. The
' keyboard handlers build typed text in Numberstring, toggle flags, cycle coordinatesSelection,
' and on E push a Node3D built from SubwayX, SubwayY and SubwayZ into TempSubwayLine.
#Region "Imports"

Imports MOD_DesignSectionClass
Imports DeepEx2014.MOD_UNDO

#End Region

Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits UserControl

    ''' <summary>
    ''' Edits one water elevation of the selected staging at the current stage. SEL_j picks the
    ''' side: 1 reads Zexc, and any other value reads Z. That value seeds the input dialog. The
    ''' backup is stored before the dialog opens, so it is kept even when getValue comes back empty
    ''' and nothing is written. A non-numeric entry makes CDbl throw.
    ''' </summary>
    Private Sub MNU_WaterEditWaterLevelsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MNU_WaterEditWaterLevelsToolStripMenuItem.Click
        Dim Ngs As Integer = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Dim DSX = Project3D.DesignSections(Ngs)
        Dim StageCur = DSX.StageCur
        Dim i As Integer
        Dim j As Integer
        i = SEL_i
        j = SEL_j
        Dim ZFromUser As Double
        ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Z
        If j = 1 Then
            ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Zexc
        End If
        Dim nwalls As Integer = Project3D.DesignSections(Ngs).GetNumberOfWalls
        Dim nstages As Integer = Project3D.DesignSections(Ngs).GetNumberOfStages
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, Ngs))
        Dim s As New FRM_GenericInput("Water EL", "Enter new water elevation", CStr(ZFromUser))
        s.ShowDialog()
        If s.getValue <> "" Then
            ZFromUser = CDbl(s.getValue)

            With DSX
                ' Cases are tested in order, so when nwalls is 0 an index-0 selection takes the
                ' first branch and honours j. Only the nwalls case uses j. Index 0 always writes
                ' Z. A middle index writes Zexc, and also copies the value into Z of staging i + 1
                ' when StageCur <= nwalls.
                Select Case i
                    Case nwalls
                        If j = 1 Then
                            .Staging(i).S(StageCur).Water.Zexc = ZFromUser
                        Else
                            .Staging(i).S(StageCur).Water.Z = ZFromUser
                        End If
                    Case 0
                        .Staging(i).S(StageCur).Water.Z = ZFromUser
                    Case Else
                        .Staging(i).S(StageCur).Water.Zexc = ZFromUser
                        If StageCur <= nwalls Then
                            .Staging(i + 1).S(StageCur).Water.Z = ZFromUser
                        End If
                End Select
            End With
        End If
        SEL_T = SEL_ITEM_NOTHING
        SEL_i = -1
    End Sub

    ''' <summary>
    ''' Copies the currently shown elevation of the selected staging to every stage from 0 through
    ''' nstages inclusive, so S must hold nstages + 1 entries. The value is read as in the edit
    ''' handler, but no dialog is shown. Unlike the edit handler, a middle index writes Z of staging
    ''' i and Zexc of staging i - 1, and the nwalls case writes Zexc whatever j is.
    ''' </summary>
    Private Sub MNU_WaterMatchLevelForAllStagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MNU_WaterMatchLevelForAllStagesToolStripMenuItem.Click
        Dim Ngs As Integer = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Dim DSX = Project3D.DesignSections(Ngs)
        Dim StageCur = DSX.StageCur
        Dim i As Integer
        Dim j As Integer
        i = SEL_i
        j = SEL_j
        Dim ZFromUser As Double
        ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Z
        If j = 1 Then
            ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Zexc
        End If
        Dim nwalls As Integer = Project3D.DesignSections(Ngs).GetNumberOfWalls
        Dim nstages As Integer = Project3D.DesignSections(Ngs).GetNumberOfStages
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, Ngs))
        With DSX
            Select Case i
                Case nwalls
                    For si = 0 To nstages
                        .Staging(i).S(si).Water.Zexc = ZFromUser
                    Next
                Case 0
                    For si = 0 To nstages
                        .Staging(i).S(si).Water.Z = ZFromUser
                    Next
                Case Else
                    For si = 0 To nstages
                        .Staging(i).S(si).Water.Z = ZFromUser
                        .Staging(i - 1).S(si).Water.Zexc = ZFromUser
                    Next
            End Select
            ' When staging 0 uses a custom surface at the current stage, every other stage of
            ' staging 0 is switched to a custom surface too. Copy is then called on the current
            ' stage's surface with that stage's surface as its argument. The current stage is
            ' skipped, so its surface is never passed to its own Copy.
            If .Staging(0).S(StageCur).Water.UseCustomSurface Then
                For si = 0 To nstages
                    If si <> StageCur Then
                        .Staging(0).S(si).Water.UseCustomSurface = True
                        .Staging(0).S(StageCur).Water.CustomSurface.Copy(.Staging(0).S(si).Water.CustomSurface)
                    End If
                Next
            End If
        End With
        SEL_T = SEL_ITEM_NOTHING
        SEL_i = -1
    End Sub

    ''' <summary>
    ''' Applies the same per-index rules as the all-stages handler, limited to stages after the
    ''' current one.
    ''' </summary>
    Private Sub MNU_WaterMatchLevelForNextStagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MNU_WaterMatchLevelOnNextStagesToolStripMenuItem.Click
        Dim Ngs As Integer = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Dim DSX = Project3D.DesignSections(Ngs)
        Dim StageCur = DSX.StageCur
        Dim i As Integer
        Dim j As Integer
        i = SEL_i
        j = SEL_j
        Dim ZFromUser As Double
        ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Z
        If j = 1 Then
            ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Zexc
        End If
        Dim nwalls As Integer = Project3D.DesignSections(Ngs).GetNumberOfWalls
        Dim nstages As Integer = Project3D.DesignSections(Ngs).GetNumberOfStages
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, Ngs))
        ' Gives the first stage after the current one, clamped to the last stage. With StageCur 2
        ' and nstages 5, the loops cover stages 3 to 5. With StageCur 5, NextStages is 5, so the
        ' current stage itself is rewritten and its surface's Copy receives its own surface.
        Dim NextStages As Integer = Math.Min(StageCur + 1, nstages)
        With DSX
            Select Case i
                Case nwalls
                    For si = NextStages To nstages
                        .Staging(i).S(si).Water.Zexc = ZFromUser
                    Next
                Case 0
                    For si = NextStages To nstages
                        .Staging(i).S(si).Water.Z = ZFromUser
                    Next
                Case Else
                    For si = NextStages To nstages
                        .Staging(i).S(si).Water.Z = ZFromUser
                        .Staging(i - 1).S(si).Water.Zexc = ZFromUser
                    Next
            End Select
            If .Staging(0).S(StageCur).Water.UseCustomSurface Then
                For si = NextStages To nstages
                    .Staging(0).S(si).Water.UseCustomSurface = True
                    .Staging(0).S(StageCur).Water.CustomSurface.Copy(.Staging(0).S(si).Water.CustomSurface)
                Next
            End If
        End With
        SEL_T = SEL_ITEM_NOTHING
        SEL_i = -1
    End Sub

    ''' <summary>
    ''' Copies the current elevation to the single stage before the current one, using the same
    ''' per-index rules as the other match handlers. Each loop runs exactly once.
    ''' </summary>
    Private Sub MatchLevelOnPreviousStageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MatchLevelOnPreviousStageToolStripMenuItem.Click
        Dim Ngs As Integer = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Dim DSX = Project3D.DesignSections(Ngs)
        Dim StageCur = DSX.StageCur
        Dim i As Integer
        Dim j As Integer
        i = SEL_i
        j = SEL_j
        Dim ZFromUser As Double
        ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Z
        If j = 1 Then
            ZFromUser = Project3D.DesignSections(Ngs).Staging(i).S(StageCur).Water.Zexc
        End If
        Dim nwalls As Integer = Project3D.DesignSections(Ngs).GetNumberOfWalls
        Dim nstages As Integer = Project3D.DesignSections(Ngs).GetNumberOfStages
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, Ngs))
        ' With StageCur 3, only stage 2 is written. On stage 0, PrevStage clamps to 0 and the
        ' handler returns early. By then the backup above has already been stored, and SEL_T and
        ' SEL_i are left uncleared.
        Dim PrevStage As Integer = Math.Max(StageCur - 1, 0)
        If PrevStage = StageCur Then Exit Sub
        With DSX
            Select Case i
                Case nwalls
                    For si = PrevStage To PrevStage
                        .Staging(i).S(si).Water.Zexc = ZFromUser
                    Next
                Case 0
                    For si = PrevStage To PrevStage
                        .Staging(i).S(si).Water.Z = ZFromUser
                    Next
                Case Else
                    For si = PrevStage To PrevStage
                        .Staging(i).S(si).Water.Z = ZFromUser
                        .Staging(i - 1).S(si).Water.Zexc = ZFromUser
                    Next
            End Select
            If .Staging(0).S(StageCur).Water.UseCustomSurface Then
                For si = PrevStage To PrevStage
                    .Staging(0).S(si).Water.UseCustomSurface = True
                    .Staging(0).S(StageCur).Water.CustomSurface.Copy(.Staging(0).S(si).Water.CustomSurface)
                Next
            End If
        End With
        SEL_T = SEL_ITEM_NOTHING
        SEL_i = -1
    End Sub

    ''' <summary>
    ''' Steps the backup one level back, then sets UpdateTabStagesNow and repaints both the parent
    ''' form and this control so the restored project is shown.
    ''' </summary>
    Private Sub HandleRestoreFromPrevious()
        MyBackUp.RestoreFromPreviousLevel(Project3D)
        UpdateTabStagesNow = True
        ParentForm.Invalidate()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Steps the backup one level forward. The stage count is read from DSX before and after the
    ''' restore. If the count grew, the tab at index nstages2 is selected; for example, growing from
    ''' 3 to 4 stages selects tab 4.
    ''' </summary>
    Private Sub HandleRestoreFromNext()
        Dim Ngs As Integer = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        Dim DSX = Project3D.DesignSections(Ngs)
        Dim nstages As Integer = DSX.GetNumberOfStages
        MyBackUp.RestoreFromNextLevel(Project3D)
        Dim nstages2 As Integer = DSX.GetNumberOfStages
        UpdateTabStagesNow = True
        ParentForm.Invalidate()
        Me.Refresh()
        If nstages2 > nstages Then
            ' Any exception from setting SelectedIndex is swallowed, so the redo still finishes
            ' even when that tab index does not exist.
            Try
                TBC_Stages.SelectedIndex = nstages2
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Shows the coordinate box at the last mouse position and writes the three values into its
    ''' first three items, which must already exist. The ByRef parameters are only read.
    ''' </summary>
    Public Sub ShowxyzAxis(ByRef xValue As Integer, ByRef yValue As Double, ByRef z As Double)
        CoordinatesSelectionBox.Visible = True
        Dim thelocation As Point = New Point()
        thelocation.X = MouseCur.X
        thelocation.Y = MouseCur.Y
        CoordinatesSelectionBox.Location = thelocation

        CoordinatesSelectionBox.Items(0) = "Point x = " & xValue
        CoordinatesSelectionBox.Items(1) = "Point y = " & yValue
        CoordinatesSelectionBox.Items(2) = "Point z = " & z
    End Sub

    ''' <summary>
    ''' Stores a typed value in the coordinate chosen by coordinatesSelection (0 for x, 1 for y, 2
    ''' for z) and shows it in the matching box item. Val parses the leading numeric part, so
    ''' "-12.5" gives -12.5 and an empty or non-numeric string gives 0, while the box still shows
    ''' the raw text.
    ''' </summary>
    Public Sub ChangeValuexyz(ByRef number As String)
        Dim coord As String = ""
        Select Case coordinatesSelection
            Case 0
                coord = "Point x = "
                SubwayX = Val(number)
            Case 1
                coord = "Point y = "
                SubwayY = Val(number)
            Case 2
                coord = "Point z = "
                SubwayZ = Val(number)
        End Select
        CoordinatesSelectionBox.Items(coordinatesSelection) = coord & number
        CoordinatesSelectionBox.Refresh()
    End Sub
    ''' <summary>
    ''' Interprets one key-down for the subway line editor. Top-row or number-pad digits append to
    ''' Numberstring. P toggles showpoints, and A or L set alignmenttype to 1 or 0. Only the first
    ''' matching branch of the chain runs. The E check and the Control check sit outside the chain
    ''' and are tested on every call.
    ''' </summary>
    Public Sub CheckIfKeyIsNUmber(ByRef e As KeyEventArgs, CheckTempStation As Boolean)
        Dim NumberPressed As Integer = -1
        If e.KeyCode = Keys.D0 Or e.KeyCode = Keys.NumPad0 Then
            NumberPressed = 0
        ElseIf e.KeyCode = Keys.D1 Or e.KeyCode = Keys.NumPad1 Then
            NumberPressed = 1
        ElseIf e.KeyCode = Keys.D2 Or e.KeyCode = Keys.NumPad2 Then
            NumberPressed = 2
        ElseIf e.KeyCode = Keys.D3 Or e.KeyCode = Keys.NumPad3 Then
            NumberPressed = 3
        ElseIf e.KeyCode = Keys.D4 Or e.KeyCode = Keys.NumPad4 Then
            NumberPressed = 4
        ElseIf e.KeyCode = Keys.D5 Or e.KeyCode = Keys.NumPad5 Then
            NumberPressed = 5
        ElseIf e.KeyCode = Keys.D6 Or e.KeyCode = Keys.NumPad6 Then
            NumberPressed = 6
        ElseIf e.KeyCode = Keys.D7 Or e.KeyCode = Keys.NumPad7 Then
            NumberPressed = 7
        ElseIf e.KeyCode = Keys.D8 Or e.KeyCode = Keys.NumPad8 Then
            NumberPressed = 8
        ElseIf e.KeyCode = Keys.D9 Or e.KeyCode = Keys.NumPad9 Then
            NumberPressed = 9
        ElseIf e.KeyCode = Keys.P Then
            If showpoints = True Then
                showpoints = False
            Else
                showpoints = True
            End If
        ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
            ' Toggles a leading minus sign: "" becomes "-", "-" becomes "", "-12" becomes "12",
            ' and "12" becomes "-12".
            If Numberstring = "-" Then
                Numberstring = ""

            ElseIf Numberstring = "" Then
                Numberstring = "-"
            ElseIf Numberstring(0) = "-" Then
                Dim stringtemp As String = ""
                For i = 1 To Numberstring.Length - 1
                    stringtemp &= Numberstring(i)
                Next
                Numberstring = stringtemp
            Else
                Numberstring = "-" + Numberstring.Substring(0, Numberstring.Length)
            End If
        ElseIf e.KeyCode = Keys.A Then
            alignmenttype = 1
        ElseIf e.KeyCode = Keys.L Then
            alignmenttype = 0
        ElseIf e.KeyCode = Keys.OemPeriod Then
            ' Sets comasign half a step below CartesianValues.Count, so 3 entries give 2.5. The
            ' period is then appended to the typed text.
            comasign = CartesianValues.Count - 0.5
            Numberstring &= "."
        ElseIf e.KeyCode = Keys.Z And controllpressed = True Then
            TempSubwayLine.removeLastPoint()
            Refresh()
        ElseIf e.KeyCode = Keys.Oemcomma Then
            ' The comma key cycles the active coordinate through 0, 1 and 2, then back to 0.
            If coordinatesSelection < 2 Then
                coordinatesSelection += 1
            Else
                coordinatesSelection = 0
            End If
        ElseIf (e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back) And Numberstring.Length - 1 >= 0 Then
            Numberstring = Numberstring.Substring(0, (Numberstring.Length - 1))
        End If


        If NumberPressed > -1 Then
            Numberstring &= NumberPressed
        End If

        ' When CheckTempStation is False, E adds a point built from the current coordinates and
        ' alignmenttype. SubwayX, SubwayY and SubwayZ are then reset to 0 for the next point.
        If CheckTempStation = False Then
            If e.KeyCode = Keys.E Then

                Dim nuovapt As New MOD_RC_Slab.Node3D
                nuovapt.X = SubwayX
                nuovapt.Y = SubwayY
                nuovapt.Z = SubwayZ
                TempSubwayLine.AddPoint(nuovapt, alignmenttype)
                SubwayX = 0
                SubwayY = 0
                SubwayZ = 0
            End If
        End If
        ' The flag is set after the chain, so the Control key must arrive in its own earlier event
        ' before Z can use it.
        If e.KeyCode = Keys.Control Or e.KeyCode = Keys.LControlKey Or e.KeyCode = Keys.RControlKey Or e.KeyCode = Keys.ControlKey Then
            controllpressed = True
        End If
    End Sub


    ''' <summary>
    ''' Character-based counterpart of the key-down overload. It compares a numeric code with fixed
    ''' values, branch by branch, in the same order and with the same actions.
    ''' </summary>
    Public Sub CheckIfKeyIsNUmber(ByRef e As KeyPressEventArgs, CheckTempStation As Boolean)
        Dim NumberPressed As Integer = -1
        ' Asc returns the character's code, so each test below matches the character produced
        ' rather than the physical key.
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 48 Or KeyAscii = 96 Then
            NumberPressed = 0
        ElseIf KeyAscii = 49 Or KeyAscii = 97 Then
            NumberPressed = 1
        ElseIf KeyAscii = 50 Or KeyAscii = 98 Then
            NumberPressed = 2
        ElseIf KeyAscii = 51 Or KeyAscii = 99 Then
            NumberPressed = 3
        ElseIf KeyAscii = 52 Or KeyAscii = 100 Then
            NumberPressed = 4
        ElseIf KeyAscii = 53 Or KeyAscii = 101 Then
            NumberPressed = 5
        ElseIf KeyAscii = 54 Or KeyAscii = 102 Then
            NumberPressed = 6
        ElseIf KeyAscii = 55 Or KeyAscii = 103 Then
            NumberPressed = 7
        ElseIf KeyAscii = 56 Or KeyAscii = 104 Then
            NumberPressed = 8
        ElseIf KeyAscii = 57 Or KeyAscii = 105 Then
            NumberPressed = 9
        ElseIf KeyAscii = 80 Then
            If showpoints = True Then
                showpoints = False
            Else
                showpoints = True
            End If
        ElseIf KeyAscii = 109 Or KeyAscii = 189 Then
            If Numberstring = "-" Then
                Numberstring = ""

            ElseIf Numberstring = "" Then
                Numberstring = "-"
            ElseIf Numberstring(0) = "-" Then
                Dim stringtemp As String = ""
                For i = 1 To Numberstring.Length - 1
                    stringtemp &= Numberstring(i)
                Next
                Numberstring = stringtemp
            Else
                Numberstring = "-" + Numberstring.Substring(0, Numberstring.Length)
            End If
        ElseIf KeyAscii = 65 Then
            alignmenttype = 1
        ElseIf KeyAscii = 76 Then
            alignmenttype = 0
        ElseIf KeyAscii = 46 Then
            comasign = CartesianValues.Count - 0.5
            Numberstring &= "."
        ElseIf KeyAscii = 90 And controllpressed = True Then
            TempSubwayLine.removeLastPoint()
            Refresh()
        ElseIf KeyAscii = 188 Then
            If coordinatesSelection < 2 Then
                coordinatesSelection += 1
            Else
                coordinatesSelection = 0
            End If
        ElseIf (KeyAscii = 127 Or KeyAscii = 8) And Numberstring.Length - 1 >= 0 Then
            Numberstring = Numberstring.Substring(0, (Numberstring.Length - 1))
        End If
        If NumberPressed > -1 Then
            Numberstring &= NumberPressed

        End If

        ' Performs the same point-adding step as the key-down overload, triggered by a character
        ' code instead of Keys.E.
        If CheckTempStation = False Then
            If KeyAscii = 69 Then
                Dim nuovapt As New MOD_RC_Slab.Node3D
                nuovapt.X = SubwayX
                nuovapt.Y = SubwayY
                nuovapt.Z = SubwayZ
                TempSubwayLine.AddPoint(nuovapt, alignmenttype)
                SubwayX = 0
                SubwayY = 0
                SubwayZ = 0
            End If
        End If
        ' Sets controllpressed when the code equals any of the four listed values, one of which is
        ' SEL_ITEM_TUNNEL.
        If KeyAscii = Keys.Control Or KeyAscii = 162 Or KeyAscii = 163 Or KeyAscii = SEL_ITEM_TUNNEL Then
            controllpressed = True
        End If
    End Sub


End Class
End Namespace
