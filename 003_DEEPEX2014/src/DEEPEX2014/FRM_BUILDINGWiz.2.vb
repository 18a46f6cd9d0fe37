' Moves a Building's data between this wizard's controls and the object, and checks numeric
' entries as the user types. UpdateMyForm fills the controls from a Building, including the
' section-activity grid and the pile options. GetMyForm parses them back into the same Building.
' BTNOk decides whether existing results must be cleared before the caller reads the form. The
' Validating handlers reject bad text and keep focus on that control, and the Validated handlers
' clear the error icon afterwards.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_BuildingWiz
    Inherits Form

    ''' <summary>
    ''' Numeric properties are assigned straight to Text and rely on VB's implicit conversion to
    ''' string. P3 is used only by Update_DGRact. Pile options are filled last, from the project's
    ''' section list.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef B As Building, ByRef P3 As Project3D_Deep)

        TXT_Name.Text = B.Name
        CHK_ShowName.Checked = B.ShowName


        ' SelectedIndex must be -1 or within the combo's item count, or WinForms throws
        ' ArgumentOutOfRangeException, so BuildingType, LoadBearingType, DamageAnalysisMode and
        ' DSindex must match the item lists.
        CBX_BuildingType.SelectedIndex = B.BuildingType
        'Characteristics
        TXT_Xo.Text = B.X0
        TXT_Yo.Text = B.Y0
        TXT_GradeEL.Text = B.GradeEL

        TXT_Xwidth.Text = B.Xwidth
        TXT_Ywidth.Text = B.Ywidth
        TXT_Theta.Text = B.THETA
        TXT_nFL.Text = B.nFloors
        TXT_nFLbase.Text = B.nBasement
        TXT_nCOLx.Text = B.nXcol
        TXT_nCOLy.Text = B.nYcol

        TXT_H.Text = B.H
        TXT_Hb.Text = B.Hb
        TXT_BaseSlabT.Text = B.FloorTBase
        TXT_FloorT.Text = B.FloorT
        TXT_FloorTbas.Text = B.FloorTB
        TXT_DLsup.Text = B.DL
        TXT_DLbas.Text = B.DLB
        TXT_LLsup.Text = B.LL
        TXT_LLbas.Text = B.LLB

        TXT_FootT.Text = B.FootT
        TXT_FootBx.Text = B.FootBx
        TXT_FootBy.Text = B.FootBy
        CHK_UseGradeBeams.Checked = B.HasGradeBeams

        CHK_FLB_Use.Checked = B.HasBeams
        TXT_FLB_A.Text = B.BeamSec.A
        TXT_FLB_Bx.Text = B.BeamSec.bx
        TXT_FLB_By.Text = B.BeamSec.by
        TXT_FLB_DENS.Text = B.BeamDENS

        TXT_GRB_A.Text = B.GradeBeam.A
        TXT_GRB_Bx.Text = B.GradeBeam.bx
        TXT_GRB_By.Text = B.GradeBeam.by

        TXT_ColSec_A.Text = B.ColSec.A
        TXT_ColSec_Bx.Text = B.ColSec.bx
        TXT_ColSec_By.Text = B.ColSec.by
        TXT_ColSec_R.Text = B.ColSec.r
        CHK_Col_Circ.Checked = B.ColSec.IsCircular
        TXT_COL_DENS.Text = B.ColDENS


        CHK_Walls_Basement.Checked = B.HasBasementWalls
        CHK_Walls_ExteriorSup.Checked = B.HasExteriorWalls
        CHK_Walls_Interior.Checked = B.HasInteriorWalls

        CBX_ExtWall_LoadBearingType.SelectedIndex = B.ExteriorWall.LoadBearingType
        CHK_ExtWall_UseMat.Checked = B.ExteriorWall.USE_MAT

        TXT_Twall_BAS.Text = B.BasementWall.T
        TXT_Twall_INT.Text = B.InteriorWall.T
        TXT_Twall_SUP.Text = B.ExteriorWall.T

        TXT_WB_Dens.Text = B.BasementWall.DENS
        TXT_WI_Dens.Text = B.InteriorWall.DENS
        TXT_WS_Dens.Text = B.ExteriorWall.DENS

        TXT_WI_PerOpen.Text = B.InteriorWall.PERcentOpen
        TXT_WS_PerOpen.Text = B.ExteriorWall.PERcentOpen

        BTN_WB_Color.BackColor = B.BasementWall.MyColor
        BTN_WS_Color.BackColor = B.ExteriorWall.MyColor
        BTN_WI_Color.BackColor = B.InteriorWall.MyColor
        CHK_ReliefLoad.Checked = B.IncludeReliefLoad

        CHK_UseMatFoundation.Checked = B.UseBaseSlab
        ' Update_DGRact also creates B.IsActive when it is missing, so after this call the
        ' Building always has an activity array matching the grid rows.
        Call Update_DGRact(B, P3)

        TOG_EXT_BOT.Pressed = B.ExteriorWallBottom_Continuous
        TOG_EXT_LEFT.Pressed = B.ExteriorWallLeft_Continuous
        TOG_EXT_R.Pressed = B.ExteriorWallRight_Continuous
        TOG_EXT_TOP.Pressed = B.ExteriorWallTop_Continuous

        ' Visibility is set only here from the stored flag, not from the check box's current
        ' state.
        GroupBox15.Visible = B.HasExteriorWalls

        CBX_DamageMode.SelectedIndex = B.DamageAnalysisMode
        CBX_DSindex.SelectedIndex = B.DSindex

        Call UpdatePileOpts(B)

    End Sub
    ''' <summary>
    ''' Each CType from text throws on non-numeric input and nothing here catches it, so a bad field
    ''' stops the copy partway. Fields earlier in the method are then already overwritten on B. The
    ''' Validating handlers exist to stop that from happening.
    ''' </summary>
    Private Sub GetMyForm(ByRef B As Building)
        Dim i As Integer
        'TIPO EDIFICIO
        B.Name = TXT_Name.Text
        B.ShowName = CHK_ShowName.Checked

        B.BuildingType = CBX_BuildingType.SelectedIndex
        'Características Edificios
        B.X0 = CType(TXT_Xo.Text, Double)
        B.Y0 = CType(TXT_Yo.Text, Double)
        B.GradeEL = CType(TXT_GradeEL.Text, Double)

        B.Xwidth = CType(TXT_Xwidth.Text, Double)
        B.Ywidth = CType(TXT_Ywidth.Text, Double)
        B.THETA = CType(TXT_Theta.Text, Double)
        B.nFloors = CType(TXT_nFL.Text, Integer)
        B.nBasement = CType(TXT_nFLbase.Text, Integer)
        B.nXcol = CType(TXT_nCOLx.Text, Integer)
        B.nYcol = CType(TXT_nCOLy.Text, Integer)

        B.H = CType(TXT_H.Text, Double)
        B.Hb = CType(TXT_Hb.Text, Double)
        B.FloorTBase = CType(TXT_BaseSlabT.Text, Double)
        B.FloorT = CType(TXT_FloorT.Text, Double)
        B.FloorTB = CType(TXT_FloorTbas.Text, Double)
        B.DL = CType(TXT_DLsup.Text, Double)
        B.DLB = CType(TXT_DLbas.Text, Double)
        B.LL = CType(TXT_LLsup.Text, Double)
        B.LLB = CType(TXT_LLbas.Text, Double)

        B.HasBeams = CHK_FLB_Use.Checked
        B.BeamSec.A = CType(TXT_FLB_A.Text, Double)
        B.BeamSec.bx = CType(TXT_FLB_Bx.Text, Double)
        B.BeamSec.by = CType(TXT_FLB_By.Text, Double)
        B.BeamDENS = CType(TXT_FLB_DENS.Text, Double)

        B.FootT = CType(TXT_FootT.Text, Double)
        B.FootBx = CType(TXT_FootBx.Text, Double)
        B.FootBy = CType(TXT_FootBy.Text, Double)
        B.GradeBeam.A = CType(TXT_GRB_A.Text, Double)
        B.GradeBeam.bx = CType(TXT_GRB_Bx.Text, Double)
        B.GradeBeam.by = CType(TXT_GRB_By.Text, Double)
        B.HasGradeBeams = CHK_UseGradeBeams.Checked

        B.ColSec.A = CType(TXT_ColSec_A.Text, Double)
        B.ColSec.bx = CType(TXT_ColSec_Bx.Text, Double)
        B.ColSec.by = CType(TXT_ColSec_By.Text, Double)
        B.ColSec.r = CType(TXT_ColSec_R.Text, Double)
        B.ColSec.IsCircular = CHK_Col_Circ.Checked
        B.ColDENS = CType(TXT_COL_DENS.Text, Double)
        ' Runs only after every column-section value and the circular flag are read, so it works
        ' on the new dimensions.
        B.ExamineMissingColDimensions()


        B.HasBasementWalls = CHK_Walls_Basement.Checked
        B.HasExteriorWalls = CHK_Walls_ExteriorSup.Checked
        B.HasInteriorWalls = CHK_Walls_Interior.Checked

        'TXT_Twall_BAS,INT,SUP
        B.BasementWall.T = CType(TXT_Twall_BAS.Text, Double)
        B.InteriorWall.T = CType(TXT_Twall_INT.Text, Double)
        B.ExteriorWall.T = CType(TXT_Twall_SUP.Text, Double)

        B.BasementWall.DENS = CType(TXT_WB_Dens.Text, Double)
        B.InteriorWall.DENS = CType(TXT_WI_Dens.Text, Double)
        B.ExteriorWall.DENS = CType(TXT_WS_Dens.Text, Double)

        B.InteriorWall.PERcentOpen = CType(TXT_WI_PerOpen.Text, Double)

        B.ExteriorWall.PERcentOpen = CType(TXT_WS_PerOpen.Text, Double)

        B.BasementWall.MyColor = BTN_WB_Color.BackColor
        B.ExteriorWall.MyColor = BTN_WS_Color.BackColor
        B.InteriorWall.MyColor = BTN_WI_Color.BackColor

        B.IncludeReliefLoad = CHK_ReliefLoad.Checked
        B.UseBaseSlab = CHK_UseMatFoundation.Checked
        B.ExteriorWall.LoadBearingType = CBX_ExtWall_LoadBearingType.SelectedIndex
        B.ExteriorWall.USE_MAT = CHK_ExtWall_UseMat.Checked

        B.ExteriorWallBottom_Continuous = TOG_EXT_BOT.Pressed
        B.ExteriorWallLeft_Continuous = TOG_EXT_LEFT.Pressed
        B.ExteriorWallRight_Continuous = TOG_EXT_R.Pressed
        B.ExteriorWallTop_Continuous = TOG_EXT_TOP.Pressed

        B.UseBaseSlab = CHK_UseMatFoundation.Checked

        ' When the grid is disabled, B.IsActive keeps the array it already had.
        If DGR_ACT.Enabled Then
            Try
                Dim ICheck As Integer

                ' Rows.Count minus one is the upper bound, and VB arrays are sized by upper bound.
                ' For example, 3 rows give TOT = 2 and a 3-entry array.
                Dim TOT = DGR_ACT.Rows.Count - 1
                If TOT >= 0 Then
                    ' A new array starts with every entry False, so a cell holding
                    ' anything other than 0 or 1 leaves its section inactive.
                    Dim NewActive(TOT) As Boolean

                    For i = 0 To TOT
                        ICheck = CType(DGR_ACT.Item(0, i).Value, Integer)
                        If ICheck = 0 Then
                            NewActive(i) = False
                        ElseIf ICheck = 1 Then
                            NewActive(i) = True
                        End If
                    Next
                    ' The whole array is replaced at once, so its length follows the grid's row
                    ' count, not the earlier array's.
                    B.IsActive = NewActive
                Else
                    ' An empty grid still leaves one section, index 0, marked active.
                    ReDim B.IsActive(0)
                    B.IsActive(0) = True
                End If
            Catch ex As Exception
                ' After the message, execution goes on to the damage settings and pile options, so
                ' those are still saved.
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
            End Try
        End If

        B.DamageAnalysisMode = CBX_DamageMode.SelectedIndex
        B.DSindex = CBX_DSindex.SelectedIndex
        Call GetPileOpts(B)
    End Sub

    ''' <summary>
    ''' Unit system 1 gets fixed imperial labels. Any other value builds metric labels from the
    ''' project's UnitS and UnitF, with "/m3" appended to UnitF for unit weight. L labels show
    ''' length, S labels stress, A labels area, and G labels unit weight.
    ''' </summary>
    Private Sub UpdateUnits(MyI As ProjectInformation)
        Dim US, UF, UL, UA As String
        Select Case MyI.UnitSystem
            Case 1
                US = "ksf" : UF = "kcf" : UL = "ft" : UA = "ft^2"
            Case Else
                US = MyI.UnitS : UF = MyI.UnitF & "/m3" : UL = "m" : UA = "m^2"
        End Select
        LAB_L1.Text = UL
        LAB_L2.Text = UL
        LAB_L3.Text = UL
        LAB_L4.Text = UL
        LAB_L5.Text = UL
        LAB_L6.Text = UL
        LAB_L7.Text = UL
        LAB_L8.Text = UL
        LAB_L9.Text = UL
        LAB_L10.Text = UL
        LAB_L12.Text = UL
        LAB_L13.Text = UL
        LAB_L14.Text = UL
        LAB_L15.Text = UL
        LAB_L16.Text = UL

        LAB_L17.Text = UL
        LAB_L18.Text = UL
        LAB_L19.Text = UL
        LAB_20.Text = UL
        LAB_L20.Text = UL
        LAB_L21.Text = UL
        LAB_L22.Text = UL
        LAB_L23.Text = UL
        LAB_L24.Text = UL

        LAB_S1.Text = US
        LAB_S2.Text = US
        LAB_S3.Text = US
        LAB_S4.Text = US
        LAB_A1.Text = UA
        LAB_A2.Text = UA
        LAB_A3.Text = UA
        LAB_G1.Text = UF
        LAB_G2.Text = UF
        LAB_G3.Text = UF
        LAB_G4.Text = UF
        LAB_G5.Text = UF

    End Sub

    ''' <summary>
    ''' Reads the global Project3D rather than a passed project. Clearing first stops a repeat call
    ''' from doubling the list.
    ''' </summary>
    Private Sub UpdatePileOpts(ByRef B As Building)
        Dim i As Integer
        CBX_PILESECTION.Items.Clear()
        For i = 0 To Project3D.NonHelicalSections.Count - 1
            ' Items are appended after the list is cleared.
            CBX_PILESECTION.Items.Add(i + 1 & ": " & Project3D.NonHelicalSections(i).Name)
        Next
        ' Clamps the stored index to the last item. For example, index 5 with 3 sections selects
        ' index 2. With no sections the result is -1, which leaves nothing selected.
        Dim MinIndex = Math.Min(B.PileSectionIndex, Project3D.NonHelicalSections.Count - 1)
        CBX_PILESECTION.SelectedIndex = MinIndex
        TXT_nXPILES.Text = B.nxPILES
        TXT_nyPiles.Text = B.nyPILES
        TXT_PileLength.Text = B.PileLength
        CHK_UsePiles.Checked = B.UsePiles

    End Sub
    ''' <summary>
    ''' CInt on text rounds a fractional entry instead of rejecting it, so "3.7" is stored as 4.
    ''' Text that is not a number throws to the caller. With no item selected, -1 is stored as the
    ''' section index.
    ''' </summary>
    Private Sub GetPileOpts(ByRef B As Building)
        B.PileSectionIndex = CBX_PILESECTION.SelectedIndex
        B.nxPILES = CInt(TXT_nXPILES.Text)
        B.nyPILES = CInt(TXT_nyPiles.Text)
        B.PileLength = CDbl(TXT_PileLength.Text)
        B.UsePiles = CHK_UsePiles.Checked
    End Sub
    ''' <summary>
    ''' Rebuilds the grid with one row per entry of B.IsActive, showing 1 for active and 0 for
    ''' inactive. GetMyForm reads back exactly that encoding. The outer Try swallows any failure and
    ''' can leave the grid partly filled.
    ''' </summary>
    Private Sub Update_DGRact(ByRef B As Building, ByRef P3 As Project3D_Deep)
        Dim NN, i, MaxIndex As Integer

        Try
            DGR_ACT.Rows.Clear()
            Try
                ' GetUpperBound on an array that was never created throws, and the inner Catch
                ' then creates one.
                NN = B.IsActive.GetUpperBound(0)
            Catch ex As Exception
                Dim NSec = P3.DesignSections.GetUpperBound(0)
                For i = 0 To NSec
                    MaxIndex = Math.Max(P3.DesignSections.GetUpperBound(0), MaxIndex)
                Next
                ' MaxIndex ends as the larger of DesignSections' upper bound and zero. For
                ' example, 4 design sections give upper bound 3, so entries 0 to 3 are created and
                ' all set True.
                ReDim B.IsActive(MaxIndex)

                For i = 0 To MaxIndex
                    B.IsActive(i) = True
                Next
                NN = MaxIndex
            End Try
            For i = 0 To NN
                DGR_ACT.Rows.Add()
                ' Row headers show the zero-based section index, which is the same index used in
                ' B.IsActive.
                DGR_ACT.Rows(i).HeaderCell.Value = i.ToString
                If B.IsActive(i) Then
                    DGR_ACT.Item(0, i).Value = 1
                Else
                    DGR_ACT.Item(0, i).Value = 0
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Results need resetting when either the form-level flag or the current stage of the current
    ''' design section is marked calculated. Accepting the prompt clears those flags and sets
    ''' GetVals. Declining only hides the form, leaving GetVals as it was and skipping the bitmap
    ''' refresh and reset.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim Msg As String

        Dim P3 = Project3D
        If IsCalculated Or P3.DesignSections(nSectionCur).Stages(P3.DesignSections(nSectionCur).StageCur).IsCalculated Then

            Msg = "This action will reset current results." & vbCrLf
            Msg = Msg & "Do you want to proceed?"
            Dim Ans = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName & ": Results will be lost")
            If Ans = MsgBoxResult.Ok Then
                Dim ii As Integer
                With P3
                    For ii = 0 To .DesignSections(nSectionCur).GetNumberOfStages
                        ' Clears the calculated flag on stage entries 0 through GetNumberOfStages
                        ' of the first staging set of the current section only. Other design
                        ' sections keep their flags.
                        .DesignSections(nSectionCur).Staging(0).S(ii).IsCalculated = False
                        IsCalculated = False
                    Next

                    GetVals = True  'Si quiero cambios y que lo lea
                End With
            Else ' Do not change anything
                ' Exit Sub skips the bitmap refresh and section reset below, so nothing in the
                ' project changes on this path.
                Me.Hide()
                Exit Sub
            End If
        Else
            GetVals = True
        End If
        ' Reached when GetVals was set on either path, so the refresh and the reset of every
        ' design section run whenever the change is accepted.
        Call UpdateBitmapsNow(P3.DesignSections, True, 0)
        P3.ResetALLDesignSections()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only hides the form. GetVals is not touched here.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' UpdateMyForm setting this check box raises the event only when the value actually changes,
    ''' so GRB_8's enabled state can lag behind a freshly loaded Building.
    ''' </summary>
    Private Sub CHK_UseGradeBeams_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseGradeBeams.CheckedChanged
        If CHK_UseGradeBeams.Checked Then
            GRB_8.Enabled = True
        Else
            GRB_8.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The dialog starts at the button's current color. Cancelling leaves ColorDialog.Color
    ''' unchanged, so the button keeps its color, and GetMyForm later saves that BackColor to the
    ''' wall.
    ''' </summary>
    Private Sub BTN_WB_Color_Click(sender As Object, e As EventArgs) Handles BTN_WB_Color.Click
        ColorDialog1.Color = BTN_WB_Color.BackColor
        ColorDialog1.ShowDialog()
        BTN_WB_Color.BackColor = ColorDialog1.Color
    End Sub

    Private Sub BTN_WS_Color_Click(sender As Object, e As EventArgs) Handles BTN_WS_Color.Click
        ColorDialog1.Color = BTN_WS_Color.BackColor
        ColorDialog1.ShowDialog()
        BTN_WS_Color.BackColor = ColorDialog1.Color
    End Sub
    Private Sub BTN_WI_Color_Click(sender As Object, e As EventArgs) Handles BTN_WI_Color.Click
        ColorDialog1.Color = BTN_WI_Color.BackColor
        ColorDialog1.ShowDialog()
        BTN_WI_Color.BackColor = ColorDialog1.Color
    End Sub

    ''' <summary>
    ''' Sender is late-bound and must expose Text. Empty text fails as required, text that is not a
    ''' number fails, and a value below zero fails. Zero passes. Each failure is thrown for the
    ''' Validating handler to show.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")
        End If

        Dim a As Double
        Dim myStr As String
        Dim Mynumeric As Boolean
        myStr = sender.Text
        Mynumeric = IsNumeric(myStr)
        If Not Mynumeric Then
            Throw New System.Exception("Enter a numeric value")
        End If
        If Mynumeric Then
            ' Conversion to Double keeps the fraction, so any value below zero is rejected.
            a = CType(sender.Text, Double)
            If a < 0 Then
                Throw New System.Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, empty text is replaced with "0" and accepted, and negative
    ''' numbers pass.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)
        Dim Mynumeric As Boolean
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim myStr As String
            myStr = sender.Text
            Mynumeric = IsNumeric(myStr)
            If Not Mynumeric Then
                Throw New System.Exception("Enter a numeric value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validated fires only when Validating was not cancelled, so clearing the error here removes
    ''' an icon left by an earlier failed attempt.
    ''' </summary>
    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_Xo.Validated, TXT_Yo.Validated,
    TXT_Hb.Validated, TXT_H.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_GradeEL_Validated(sender As Object, e As EventArgs) Handles TXT_GradeEL.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Rewrites the text as a rounded integer, so "2.6" becomes "3". If conversion fails the error
    ''' is swallowed and the text stays as typed, to be caught later when GetMyForm converts it.
    ''' </summary>
    Private Sub TXT_nF_Validated(sender As Object, e As EventArgs) Handles TXT_nFL.Validated, TXT_nFLbase.Validated,
        TXT_nCOLx.Validated, TXT_nCOLy.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim a As Integer
            a = CType(sender.Text, Integer)
            sender.Text = a
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Xwidth_Validated(sender As Object, e As EventArgs) Handles TXT_Xwidth.Validated, TXT_Ywidth.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_LL_Validated(sender As Object, e As EventArgs) Handles TXT_LLbas.Validated, TXT_LLsup.Validated,
        TXT_DLbas.Validated, TXT_DLsup.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_A_DENS_Validated(sender As Object, e As EventArgs) Handles TXT_WB_Dens.Validated, TXT_WI_Dens.Validated, TXT_WS_Dens.Validated,
        TXT_FLB_DENS.Validated, TXT_COL_DENS.Validated, TXT_GRB_A.Validated, TXT_ColSec_A.Validated, TXT_FLB_A.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_BX_Validated(sender As Object, e As EventArgs) Handles TXT_FootBx.Validated, TXT_FootBy.Validated,
        TXT_FLB_Bx.Validated, TXT_FLB_By.Validated, TXT_GRB_Bx.Validated, TXT_GRB_By.Validated, TXT_ColSec_Bx.Validated, TXT_ColSec_By.Validated,
        TXT_ColSec_R.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_T_Validated(sender As Object, e As EventArgs) Handles TXT_FloorT.Validated, TXT_FloorTbas.Validated, TXT_BaseSlabT.Validated, TXT_FootT.Validated,
        TXT_Twall_BAS.Validated, TXT_Twall_INT.Validated, TXT_Twall_SUP.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_PER_Validated(sender As Object, e As EventArgs) Handles TXT_WS_PerOpen.Validated, TXT_WI_PerOpen.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the entry is numeric. The error text comes
    ''' from the exception thrown by ValidateNumber or by the Double conversion.
    ''' </summary>
    Private Sub TXT_X_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Xo.Validating
        'Parametros
        Try
            Call ValidateNumber(sender)
            ' The result is discarded, so this line only checks that the text also converts to
            ' Double after IsNumeric accepted it.
            Dim a As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Y_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Yo.Validating
        'Parametros
        Try
            Call ValidateNumber(sender)
            Dim a As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Heights use the positive check, so an empty box is rejected here instead of being filled
    ''' with 0.
    ''' </summary>
    Private Sub TXT_H_Validating(sender As Object, e As CancelEventArgs) Handles TXT_H.Validating, TXT_Hb.Validating

        'Parametros
        Try
            Call ValidatePositiveNumber(sender)
            Dim a As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Grade elevation uses ValidateNumber, so it may be negative and an empty box becomes 0.
    ''' </summary>
    Private Sub TXT_Grade_Validating(sender As Object, e As CancelEventArgs) Handles TXT_GradeEL.Validating
        'Parametros
        Try
            Call ValidateNumber(sender)
            Dim a As Double = CType(sender.Text, Double)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
End Class
End Namespace
