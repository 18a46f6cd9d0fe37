' Modal dialog that gives stage ground surfaces a uniform elevation, or resets the wall top and
' shifts coordinates, in the shared Project3D design sections. The numeric constructor finds the
' parent design section and fills the elevation box from current data for the chosen mode. It then
' blocks in ShowDialog. The OK handler sets getvals and hides the form, which lets the constructor
' resume and call GetLEVELValues and ExamineAllLinks. GetLEVELValues reads the form's controls and
' writes into the model, so it depends on the fields the constructor sets (MySide, MynST, nW1,
' nSectionCur). Validating handlers keep the elevation and stage-range boxes numeric and in range.
Namespace DEEPEX2014
Public Class FRM_LEVEL
    ''' <summary>
    ''' Mode chosen by the caller: -1 is the left surface, 1 the right surface, 0 both surfaces, and
    ''' 2 resets the wall top with a coordinate shift; the numeric constructor replaces the -1
    ''' default.
    ''' </summary>
    Dim MySide As Integer = -1
    ''' <summary>
    ''' Stage index passed to the constructor as MyN; GetLEVELValues uses it as both ends of the
    ''' stage range when the this-stage option is checked.
    ''' </summary>
    Dim MynST As Integer
    ''' <summary>
    ''' Staging index passed as nW: 0 selects Staging(0), and 1 or more selects that staging; it
    ''' also picks the branch taken in GetLEVELValues.
    ''' </summary>
    Dim nW1 As Integer
    ''' <summary>
    ''' Set only by the OK handler, after any results-reset confirmation; the constructor applies
    ''' changes after ShowDialog only when it is True.
    ''' </summary>
    Dim getvals As Boolean = False
    ''' <summary>
    ''' Design section index after GetMyDSparent resolves it, so edits go to the parent section
    ''' rather than the one passed in.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Constructor that only records the form's controls into the given XML node for localization;
    ''' it shows no dialog and touches no project data.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByVal MyN As Integer, ByVal nn As Integer, ByVal nW As Integer, ByVal nSectionCur1 As Integer)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        nSectionCur = nSectionCur1
        ' Replace the passed section with the one GetMyDSparent returns; everything below uses
        ' this index, including the validation limits and the results reset in OK.
        nSectionCur = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nSectionCur)

        MySide = nn
        nW1 = nW
        ' UnitSystem 1 shows feet; otherwise the project's length unit text is used.
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
            LAB_L1.Text = "ft"
        Else
            LAB_L1.Text = Project3D.GeneralInfo.UnitL
        End If
        ' Default move options: every item except 2 and 7 is checked, and the indices must match
        ' the order GetLEVELValues reads them in.
        CHK_Move.SetItemChecked(0, True)
        CHK_Move.SetItemChecked(1, True)
        CHK_Move.SetItemChecked(2, False)
        CHK_Move.SetItemChecked(3, True)
        CHK_Move.SetItemChecked(4, True)
        CHK_Move.SetItemChecked(5, True)
        CHK_Move.SetItemChecked(6, True)
        CHK_Move.SetItemChecked(7, False)
        ' Italian item labels when LangNumber is 1; their order must stay aligned with the indices
        ' read in GetLEVELValues.
        If LangNumber = 1 Then
            CHK_Move.Items.Item(0) = "Coord. Design Section"
            CHK_Move.Items.Item(1) = "Strati (corrente)"
            CHK_Move.Items.Item(2) = "Perforazioni (terreno)"
            CHK_Move.Items.Item(3) = "Quote per stage"
            CHK_Move.Items.Item(4) = "Quote paratia"
            CHK_Move.Items.Item(5) = "Quote supporti"
            CHK_Move.Items.Item(6) = "Quote sovraccarichi"
            CHK_Move.Items.Item(7) = "Fondazioni & edifici"
        End If

        Dim i As Integer
        Dim EL As Double
        ' Pre-fill the elevation from current data: both sides takes the highest point of either
        ' surface, and one side takes that side's lowest point. For example, left Y values 5, 3, 4
        ' give 3 with side -1, and adding right Y 6 gives 6 with side 0. Any other MySide value
        ' leaves EL at 0.
        If nW = 0 Then
            Select Case MySide
                Case 0
                    i = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL(0).Y
                    For j = 1 To i
                        EL = Math.Max(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL(j).Y, EL)
                    Next
                    i = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    For j = 0 To i
                        EL = Math.Max(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR(j).Y, EL)
                    Next
                Case -1
                    i = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL(0).Y
                    For j = 1 To i
                        EL = Math.Min(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceL(j).Y, EL)
                    Next
                Case 1
                    i = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR(0).Y
                    For j = 1 To i
                        EL = Math.Min(Project3D.DesignSections(nSectionCur).Staging(0).S(MyN).SurfaceR(j).Y, EL)
                    Next
                ' Wall mode always applies to all stages, so the other range options are disabled.
                Case 2
                    RB_PrestALL.Checked = True
                    RB_PrestFromTo.Enabled = False
                    RB_PrestThisStage.Enabled = False
                    EL = Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Top
            End Select
            TXT_EL.Text = EL
            Select Case MySide
                Case 0
                    TXT_LABEL.Text = "For both sides" : Text = "SET UNIFORM STAGE LEVEL"
                    If LangNumber = 1 Then
                        TXT_LABEL.Text = "Entrambi i lati" : Text = "Usa sup. orizzontale"
                    End If
                Case 1
                    TXT_LABEL.Text = "Only for right side" : Text = "SET UNIFORM STAGE LEVEL"
                    If LangNumber = 1 Then
                        TXT_LABEL.Text = "Solo lato destro" : Text = "Usa sup. orizzontale"
                    End If
                Case -1
                    TXT_LABEL.Text = "Only for left side" : Text = "SET UNIFORM STAGE LEVEL"
                    If LangNumber = 1 Then
                        TXT_LABEL.Text = "Solo lato sinistro" : Text = "Usa sup. orizzontale"
                    End If
                Case 2
                    If LangNumber = 1 Then
                        TXT_LABEL.Text = "Quota sommità paratia" : Text = "Azzera XYZ"
                    Else
                        TXT_LABEL.Text = "Top of wall EL" : Text = "Reset ALL XYZ"
                    End If
                    ' Wall mode enlarges the group box and moves the lower controls and the form
                    ' edge down by the same 110 so the move-options list fits.
                    EfgGroupBox1.Height += 100
                    EfgGroupBox2.Top += 110
                    RBTN_cancel.Top += 110
                    RBTN_OK.Top += 110
                    Me.Height += 110
                    CHK_Move.Enabled = True
                    CHK_Move.Visible = True
            End Select
            MynST = MyN
            i = Project3D.DesignSections(nSectionCur).Staging(0).S(0).SurfaceR.GetUpperBound(0)
            For j = 0 To i
                EL = Project3D.DesignSections(nSectionCur).Staging(0).S(0).SurfaceR(j).Y
            Next
        ElseIf nW >= 1 Then
            ' Same pre-fill as above but read from staging nW; on this path the labels below are
            ' English only.
            Select Case MySide
                Case 0
                    i = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL(0).Y
                    For j = 1 To i
                        EL = Math.Max(Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL(j).Y, EL)
                    Next
                    i = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceR.GetUpperBound(0)
                    For j = 0 To i
                        EL = Math.Max(Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceR(j).Y, EL)
                    Next
                Case -1
                    i = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL(0).Y
                    For j = 1 To i
                        EL = Math.Min(Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceL(j).Y, EL)
                    Next
                Case 1
                    i = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceR.GetUpperBound(0)
                    EL = Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceR(0).Y
                    For j = 1 To i
                        EL = Math.Min(Project3D.DesignSections(nSectionCur).Staging(nW).S(MyN).SurfaceR(j).Y, EL)
                    Next
                ' The wall top is read from the selected staging nW here.
                Case 2
                    RB_PrestALL.Checked = True
                    RB_PrestFromTo.Enabled = False
                    RB_PrestThisStage.Enabled = False
                    EL = Project3D.DesignSections(nSectionCur).Staging(nW).MyWall.Top
            End Select
            TXT_EL.Text = EL
            Select Case MySide
                Case 0
                    TXT_LABEL.Text = "FOR BOTH SIDES" : Text = "SET UNIFORM STAGE LEVEL"
                Case 1
                    TXT_LABEL.Text = "ONLY FOR RIGHT SIDE" : Text = "SET UNIFORM STAGE LEVEL"
                Case -1
                    TXT_LABEL.Text = "ONLY FOR LEFT SIDE" : Text = "SET UNIFORM STAGE LEVEL"
                Case 2
                    TXT_LABEL.Text = "Top of wall EL" : Text = "Reset ALL XYZ"
                    EfgGroupBox1.Height += 100
                    EfgGroupBox2.Top += 110
                    RBTN_cancel.Top += 110
                    RBTN_OK.Top += 110
                    Me.Height += 110
                    CHK_Move.Enabled = True
                    CHK_Move.Visible = True
            End Select
            MynST = MyN
            i = Project3D.DesignSections(nSectionCur).Staging(nW).S(0).SurfaceR.GetUpperBound(0)
            For j = 0 To i
                EL = Project3D.DesignSections(nSectionCur).Staging(nW).S(0).SurfaceR(j).Y
            Next
        End If
        ' Blocks until the OK or Cancel handler hides the form; the form object stays alive, so
        ' its controls can still be read afterwards.
        Me.ShowDialog()
        If getvals Then
            Dim MyDS As Integer = nSectionCur
            ' In wall mode with more than one design section, a Yes answer passes -1 so
            ' GetLEVELValues loops over every section.
            If MySide = 2 Then 'paratia
                If Project3D.DesignSections.GetUpperBound(0) > 0 Then
                    Dim str As String = "Would you like to move the coordinates for all the design sections?"
                    Dim MyRes As MsgBoxResult = MsgBox(str, MsgBoxStyle.YesNo, "Warning: Option")
                    If MyRes = MsgBoxResult.Yes Then
                        MyDS = -1
                    End If
                End If
            End If
            GetLEVELValues(MyDS)
            ' Runs after the values are written, with the resolved section index, even when all
            ' sections were changed.
            ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
    End Sub

    ''' <summary>
    ''' Applies the typed elevation to the project; nSECT selects one design section, or all of them
    ''' when negative. The surface modes overwrite Y of every point on the chosen sides for the
    ''' selected stage range. Wall mode shifts the section through Move_All by the difference
    ''' between the new and current wall top.
    ''' </summary>
    Public Sub GetLEVELValues(ByVal nSECT As Integer)
        Dim i As Integer
        Dim nF As Integer
        Dim PI1 As Integer
        Dim PI2 As Integer
        ' CDbl of the box text; ValidateNumber has already turned an empty box into 0.
        Dim L As Double = CDbl(TXT_EL.Text)
        Dim Res As Integer
        ' Option flags in CHK_Move order; each one is passed through to Move_All in wall mode.
        Dim MoveCoordSection As Boolean = CHK_Move.GetItemChecked(0)
        Dim MoveStrati As Boolean = CHK_Move.GetItemChecked(1)
        Dim MoveFocatato As Boolean = CHK_Move.GetItemChecked(2)
        Dim LevelsPsta As Boolean = CHK_Move.GetItemChecked(3)
        Dim LevelsParat As Boolean = CHK_Move.GetItemChecked(4)
        Dim LevelsVinc As Boolean = CHK_Move.GetItemChecked(5)
        Dim LevelsSovr As Boolean = CHK_Move.GetItemChecked(6)
        Dim LevelsFOBU As Boolean = CHK_Move.GetItemChecked(7)
        Dim EL As Double

        ' For all sections, boreholes are not moved inside the per-section shift. They are moved
        ' once after the loop instead. Move_All moves each section's layer lines.
        If nSECT < 0 Then
            MoveStrati = False
            MoveFocatato = False
        End If

        ' The section range is a single index unless all sections were requested.
        Dim JJ1 As Integer = nSECT
        Dim JJ2 As Integer = nSECT
        If nSECT < 0 Then
            JJ1 = 0
            JJ2 = Project3D.DesignSections.GetUpperBound(0)
        End If

        Dim js As Integer
        For js = JJ1 To JJ2
            ' Stage range: all stages from 0 to GetNumberOfStages, the two typed bounds, or the
            ' stored stage only. PI1 and PI2 are declared outside the loop, so they keep their
            ' earlier values when no option is checked.
            If RB_PrestALL.Checked = True Then
                PI1 = 0
                PI2 = Project3D.DesignSections(js).GetNumberOfStages
            End If
            If RB_PrestFromTo.Checked = True Then
                PI1 = CInt(TXT_Pr1.Text)
                PI2 = CInt(TXT_Pr2.Text)
            End If
            If RB_PrestThisStage.Checked = True Then
                PI1 = MynST
                PI2 = MynST
            End If

            ' nW1 of 0 writes into Staging(0) and may then propagate; higher stagings are written
            ' in place only.
            If nW1 = 0 Then
                nF = Project3D.DesignSections(js).Staging(0).S(0).SurfaceR.GetUpperBound(0)

                If MySide = -1 Then
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(0).S(j).SurfaceL.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(0).S(j).SurfaceL(i).Y = L
                        Next
                    Next
                End If
                If MySide = 1 Then
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(0).S(j).SurfaceR.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(0).S(j).SurfaceR(i).Y = L
                        Next
                    Next
                End If
                ' Both sides writes the left points first, then the right points, for each stage
                ' in range; with L = 12 every point's Y becomes 12.
                If MySide = 0 Then
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(0).S(j).SurfaceL.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(0).S(j).SurfaceL(i).Y = L
                        Next
                    Next
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(0).S(j).SurfaceR.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(0).S(j).SurfaceR(i).Y = L
                        Next
                    Next
                End If

                If MySide = 2 Then
                    EL = Project3D.DesignSections(js).Staging(0).MyWall.Top
                    ' The prompt appears only when the level actually changes. DY is positive when
                    ' the wall is raised, so L 10 and a top of 8 give DY 2. MsgBox returns 1 for
                    ' OK, so Cancel leaves the section unchanged.
                    If L <> EL Then
                        Dim DY As Double = L - EL
                        Dim str As String = "           WARNING                  " & vbCrLf
                        str &= " THIS ACTION WILL READJUST ALL COORDINATES BY " & Math.Round(DY, 2) & vbCrLf
                        str &= " DO YOU WANT TO PROCEED?"
                        Res = MsgBox(str, MsgBoxStyle.OkCancel, MyProgName & " Warning: Coordinate Readjustment")
                        If Res = 1 Then
                            ' Shift by 0 horizontally and DY vertically, with the CHK_Move flags
                            ' choosing what is moved.
                            Move_All(0, DY, Project3D.DesignSections(js), MoveCoordSection, MoveStrati, MoveFocatato, LevelsPsta, LevelsParat, LevelsVinc, LevelsSovr, LevelsFOBU, Project3D)
                        End If
                    End If
                End If


                ' PassStageSurfaceToNextWall(0) is called only when the section has walls, after
                ' all writes to staging 0 for this section are done.
                If Project3D.DesignSections(js).GetNumberOfWalls > 0 Then
                    Project3D.DesignSections(js).PassStageSurfaceToNextWall(0)
                End If
            ElseIf nW1 >= 1 Then
                nF = Project3D.DesignSections(js).Staging(nW1).S(0).SurfaceR.GetUpperBound(0)

                If MySide = -1 Then
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceL.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceL(i).Y = L
                        Next
                    Next
                End If
                If MySide = 1 Then
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceR.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceR(i).Y = L
                        Next
                    Next
                End If
                If MySide = 0 Then
                    For j = PI1 To PI2
                        ' For both sides, the left and right points are both written on
                        ' staging nW1.
                        nF = Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceL.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceL(i).Y = L
                        Next
                    Next
                    For j = PI1 To PI2
                        nF = Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceR.GetUpperBound(0)
                        For i = 0 To nF
                            Project3D.DesignSections(js).Staging(nW1).S(j).SurfaceR(i).Y = L
                        Next
                    Next
                End If

                ' Same wall-mode shift using the top of staging nW1; the prompt title on this path
                ' is fixed English text.
                If MySide = 2 Then
                    EL = Project3D.DesignSections(js).Staging(nW1).MyWall.Top
                    If L <> EL Then
                        Dim DY As Double = L - EL
                        Dim str As String = "           WARNING                  " & vbCrLf
                        str &= " THIS ACTION WILL READJUST ALL COORDINATES BY " & Math.Round(DY, 2) & vbCrLf
                        str &= " DO YOU WANT TO PROCEED?"
                        Res = MsgBox(str, MsgBoxStyle.OkCancel, "DEEP WARNING: COORDINATE READJUSTMENT")
                        If Res = 1 Then
                            Move_All(0, DY, Project3D.DesignSections(js), MoveCoordSection, MoveStrati, MoveFocatato, LevelsPsta, LevelsParat, LevelsVinc, LevelsSovr, LevelsFOBU, Project3D)
                        End If
                    End If
                End If
            End If
        Next
        ' When all sections were changed, boreholes are moved once for the whole project. This
        ' reads item 2 directly because MoveFocatato was cleared above. Res and EL hold the last
        ' values set in the loop, so the shift is L minus the last section's wall top. It runs
        ' only if the last prompt shown was answered OK.
        If nSECT < 0 Then
            If CHK_Move.GetItemChecked(2) AndAlso Res = 1 Then
                Project3D.Borings(0).Move_Borings(0D, L - EL, Project3D.Borings)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Throws with a user message for empty, non-numeric or negative text; the Validating handlers
    ''' catch it and show the message.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If

        Dim MyNum As String = sender.Text
        Dim bNumber As Boolean = IsNumeric(MyNum)
        If Not bNumber Then
            Throw New Exception("Enter a numeric value")
        End If

        If bNumber Then
            ' The sign check keeps the fraction, so "-0.4" is rejected.
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, an empty box is accepted and becomes 0, and negative values
    ''' are allowed.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
            Exit Sub
        End If

        Dim MyNum As String = sender.Text
        Dim bNumber As Boolean = IsNumeric(MyNum)
        If Not bNumber Then
            Throw New Exception("Enter a numeric value")
        End If
    End Sub
    ''' <summary>
    ''' Clears the error once the box passes validation.
    ''' </summary>
    Private Sub TXT_EL_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Cancelling keeps focus in the box until the text is numeric, and the reason is shown beside
    ''' it.
    ''' </summary>
    Private Sub TXT_EL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Pr1_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Checks the from-stage box: the text is converted to Integer, rounding any fraction (2.6
    ''' becomes 3), and written back. Any exception, including one from reading TXT_Pr2, becomes the
    ''' error shown here.
    ''' </summary>
    Private Sub TXT_Pr1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
            Dim MyI As Integer = sender.Text
            sender.Text = MyI
            Dim Msg As String
            Dim NN2 As Integer = CInt(TXT_Pr2.Text)
            ' The upper limit is the smaller of the "to" stage and Nstages. For example, with "to"
            ' = 3 and 5 stages, "from" may be anything from 0 to 3.
            NN2 = Math.Min(NN2, Project3D.DesignSections(nSectionCur).Nstages)
            Dim NN1 As Integer = 0
            If MyI < NN1 Or MyI > NN2 Then
                Msg = "Enter a stage between " & NN1 & " and " & NN2
                Throw New Exception(Msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Pr2_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
    End Sub
    ''' <summary>
    ''' Checks the to-stage box against the from-stage box and the section's Nstages; a from value
    ''' of 2 with 5 stages allows 2 to 5.
    ''' </summary>
    Private Sub TXT_Pr2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
            Dim MyI As Integer = sender.Text
            sender.Text = MyI
            Dim Msg As String
            Dim NN2 As Integer = Project3D.DesignSections(nSectionCur).Nstages
            Dim NN1 As Integer = CInt(TXT_Pr1.Text)
            NN1 = Math.Max(0, NN1)
            If MyI < NN1 Or MyI > NN2 Then
                Msg = "Enter a stage between " & NN1 & " and " & NN2
                Throw New Exception(Msg)
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When results exist, OK asks before marking the section and its current stage as not
    ''' calculated. Cancelling that prompt still closes the form, but with getvals False, so nothing
    ''' is applied.
    ''' </summary>
    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_OK.Click
        If IsCalculated Then
            Dim MyMsg As String
            Dim res As Integer
            If LangNumber = 1 Then
                MyMsg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                MyMsg &= "Si desidera procedere?"
                res = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                MyMsg = "This action will reset project results." & vbCrLf
                MyMsg &= "Do you want to proceed?"
                res = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            If res = 1 Then
                getvals = True
                Project3D.DesignSections(nSectionCur).IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
            End If
        Else
            getvals = True
        End If
        ' Bitmaps are refreshed and the form is hidden on both paths; hiding ends ShowDialog in
        ' the constructor.
        UpdateBitmapsNow(Project3D.DesignSections, True, nSectionCur)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves getvals False so the constructor skips all changes.
    ''' </summary>
    Private Sub BTNcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_cancel.Click
        getvals = False
        Me.Hide()
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' VoiceOffForForm is True while the form is loaded and shown; the VisibleChanged handler
    ''' resets it when the form is hidden.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
