' Edits the selected wall section in the wall form: steel-pipe soldier piles (outer diameter, wall
' thickness, catalogue or custom choice), combined sheet-pile properties, lagging settings, and
' saving or loading a section as a .DEEPW file. Most handlers write into MyW1(nLST), the entry
' matching the LST selection, then repaint with Me.Invalidate, and pipe edits also refresh the
' whole form through UpdateMyWallForm. Text boxes follow the WinForms Validating then Validated
' order: Validating cancels bad input and shows the message through ErrorProvider1, and Validated
' clears that message and stores the value. Pipe edits rebuild the section designation from
' diameter and thickness and pass it to PipeSectionEnter before the form is refreshed.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports DeepEx
Imports DeepEX2014.MOD_Regions
Imports DeepEXLink
Imports DeepExLinkCSharp


Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only for wall types that use a steel beam, and for pipes refills CBX_SoldierPile1 from
    ''' the pipe database in the project unit system; other steel beams leave the combo as it is.
    ''' </summary>
    Private Sub UpdateSteelComboFromWallTypeClass(ByRef W As MOD_WallTypeClass.WallTypeClass)
        If Not W.UsesSteelBeam Then Exit Sub
        If W.IsSteelPipe Then
            MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_SoldierPile1, P3.GeneralInfo.UnitSystem)
        Else

        End If
    End Sub

    ''' <summary>
    ''' The thread-reduction panel is shown only while the box is ticked.
    ''' </summary>
    Private Sub CHK_ThreadPipeRed_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ThreadPipeRed.CheckedChanged
        PAN_PipeThreadReduce.Visible = CHK_ThreadPipeRed.Checked
    End Sub

    ''' <summary>
    ''' Catalogue mode: the section combo and the apply button are enabled and the custom-dimension
    ''' panel is locked. CheckedChanged also fires on the button being cleared, so only the newly
    ''' checked one acts.
    ''' </summary>
    Private Sub RB_PipeType1_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PipeType1.CheckedChanged
        If RB_PipeType1.Checked Then
            CBX_Pipe.Enabled = True
            PAN_PipeType0.Enabled = False
            BTN_Pipe_ApplySection.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Custom mode, the mirror of RB_PipeType1: typed dimensions are editable and the catalogue
    ''' combo and apply button are locked.
    ''' </summary>
    Private Sub RB_PipeType_0_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PipeType_0.CheckedChanged
        If RB_PipeType_0.Checked Then
            CBX_Pipe.Enabled = False
            PAN_PipeType0.Enabled = True
            BTN_Pipe_ApplySection.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Click only records the choice in the model; the enable/disable work is left to
    ''' CheckedChanged.
    ''' </summary>
    Private Sub RB_PipeType_0_Click(sender As Object, e As EventArgs) Handles RB_PipeType_0.Click
        If RB_PipeType_0.Checked Then MyW1(nLST).PipeIsCustom = True
    End Sub

    ''' <summary>
    ''' Catalogue selection needs a thickness already set. With tP = 0 the user is warned (Italian
    ''' when LangNumber is 1), the custom button is checked again, which re-locks the catalogue
    ''' controls through its CheckedChanged, and focus goes to the diameter box.
    ''' </summary>
    Private Sub RB_PipeType_1_Click(sender As Object, e As EventArgs) Handles RB_PipeType1.Click
        If MyW1(nLST).Beam.tP = 0 Then
            If LangNumber = 1 Then
                MsgBox("Occorre definire uno spessore del palo prima di selezionare una sezione da archivio ", MsgBoxStyle.OkOnly, MyProgName & ":  Avviso")
            Else
                MsgBox("You must define an initial pipe thickness before selecting a default section", MsgBoxStyle.OkOnly, MyProgName & ":  Data required")
            End If
            RB_PipeType_0.Checked = True
            TXT_Pipe_OD.Focus()
            Exit Sub
        Else
            If RB_PipeType1.Checked Then MyW1(nLST).PipeIsCustom = False
        End If

    End Sub

    ''' <summary>
    ''' Runs only after TXT_tP_Validating accepted the text, so the implicit Double conversion of
    ''' sender.Text is expected to succeed. Nothing is rebuilt unless the thickness actually
    ''' changed.
    ''' </summary>
    Private Sub TXT_tP_Validated(sender As Object, e As EventArgs) Handles TXT_Pipe_Tp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim PipeDes As String = sender.text
        Dim newtP As Double = sender.Text
        Dim curD = MyW1(nLST).Beam.D

        If (newtP <> MyW1(nLST).Beam.tP) Then
            MyW1(nLST).Beam.tP = newtP
            ' The designation is built from the current diameter and the new thickness, then
            ' PipeSectionEnter fills the beam from it, including the concrete-fill flag, before
            ' the form is refreshed.
            PipeDes = MOD_SteelBeams.ConstructPipeDesignation(P3.GeneralInfo, curD, newtP)
            PipeSectionEnter(PipeDes, CHK_FillConc.Checked, MyW1(nLST).Beam)
            MyW1(nLST).Beam.DES = PipeDes
            UpdateMyWallForm(MyW1(nLST), P3)
            UpdateConcreteCoverSoldierPile(MyW1(nLST))
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Accepts only 0 &lt; tP &lt;= D/2, where D is the stored diameter. Example: D = 0.6 gives
    ''' maxTp = 0.3, so 0.35 is rejected with the first message and focus stays in the box because
    ''' e.Cancel is set.
    ''' </summary>
    Private Sub TXT_tP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pipe_Tp.Validating
        Try
            ValidatePositiveNumber(sender.text)

            Dim maxTp = MyW1(nLST).Beam.D * 0.5
            Dim curtP As Double = sender.Text

            If curtP > maxTp Then Throw New Exception("Pipe thickness must be smaller than diameter")
            If curtP <= 0 Then Throw New Exception("Pipe thickness must > 0 ")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as the thickness handler, keyed on the diameter; the thickness was already clamped
    ''' to half the new diameter in TXT_PipeOD_Validating.
    ''' </summary>
    Private Sub TXT_Pipe_OD_Validated(sender As Object, e As EventArgs) Handles TXT_Pipe_OD.Validated
        ErrorProvider1.SetError(sender, "")

        Dim PipeDes As String = sender.text
        Dim newD As Double = sender.Text
        Dim curtP As Double = MyW1(nLST).Beam.tP
        Dim curD As Double = MyW1(nLST).Beam.D

        ' Ds holds the diameter used for the designation; it stays at the old value when nothing
        ' changed.
        Dim Ds As Double = curD

        If (newD <> MyW1(nLST).Beam.D) Then
            MyW1(nLST).Beam.D = newD    'temporary for correct name foundation
            Ds = newD
            PipeDes = MOD_SteelBeams.ConstructPipeDesignation(P3.GeneralInfo, Ds, curtP)
            PipeSectionEnter(PipeDes, CHK_FillConc.Checked, MyW1(nLST).Beam)
            MyW1(nLST).Beam.DES = PipeDes
            UpdateMyWallForm(MyW1(nLST), P3)
            ' D is set again from the typed text after the refresh and written back to the box, so
            ' the model and the text agree whatever UpdateMyWallForm left in them.
            MyW1(nLST).Beam.D = sender.Text 'restored right value
            TXT_Pipe_OD.Text = MyW1(nLST).Beam.D
            ' With auto-dimensioning on, the wall is redimensioned for the new diameter.
            If CHK_AutoDimension.Checked Then
                AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
            End If
        End If
        ' Cover is recalculated even when the diameter did not change.
        UpdateConcreteCoverSoldierPile(MyW1(nLST))
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Clamps the stored thickness to half the new diameter before the thickness box is validated.
    ''' Example: OD 0.4 with tP 0.25 sets tP to 0.2 and the thickness box shows 0.2.
    ''' </summary>
    Private Sub TXT_PipeOD_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pipe_OD.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim OD As Double = sender.text
            MyW1(nLST).Beam.tP = Math.Min(MyW1(nLST).Beam.tP, 0.5 * OD)
            TXT_Pipe_Tp.Text = MyW1(nLST).Beam.tP
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cover = W × ConvLD − D, floored at 0 and rounded to RoundDX decimals. Example: W × ConvLD =
    ''' 0.9 and D = 0.6 give 0.3, while D = 1.0 gives 0. Any error jumps to the end and leaves the
    ''' box unchanged.
    ''' </summary>
    Private Sub UpdateConcreteCoverSoldierPile(ByRef MyW As MOD_Walls.Wall)
        On Error GoTo L0
        Dim Sc = Math.Max(MyW.W * P3.GeneralInfo.ConvLD - MyW.Beam.D, 0)
        TXT_SPcover.Text = Math.Round(Sc, P3.GeneralInfo.RoundDX)
L0:
    End Sub

    ''' <summary>
    ''' Stores the checkbox state in the selected section; any exception is swallowed and the model
    ''' keeps its old value.
    ''' </summary>
    Private Sub CHK_PipesIncludeConcreteCap_Click(sender As Object, e As EventArgs) Handles CHK_PipesIncludeConcreteCap.Click
        Try
            MyW1(nLST).PipesIncludeConcreteCap = CHK_PipesIncludeConcreteCap.Checked
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Uses LST.SelectedIndex directly rather than nLST. The manufacturer name is uppercased before
    ''' the lookup, and the chosen designation is loaded into that section.
    ''' </summary>
    Private Sub CBX_CMB_Section_SelectionChangedCommitted(sender As Object, e As EventArgs) Handles CBX_CMB_Section.SelectionChangeCommitted
        On Error GoTo L0
        Dim iL As Integer, i As Integer
        iL = LST.SelectedIndex
        i = CBX_CMB_Section.SelectedIndex
        ' Only the user's choice raises this event, so SelectedIndex is set; -1 would load nothing.
        If i < 0 Then Exit Sub
        Dim ItemName As String = CBX_CMB_Section.GetItemText(CBX_CMB_Section.SelectedItem)
        Dim ManufactName As String = CBX_COMB_MAN.Text.ToUpper()
        ' A non-zero return is taken as a successful load and refreshes the form; zero leaves the
        ' form untouched. Errors jump to L0 silently.
        If Not (Wall.LoadCombinationWallFromDesignation(ItemName, ManufactName, MyW1(iL), P3.GeneralInfo) = 0) Then
            UpdateMyWallForm(MyW1(iL), P3)
        End If
L0:
    End Sub

    ''' <summary>
    ''' Copies the combined-section values into their boxes and picks the sketch to show. Beam type
    ''' 1 shows the pipe picture and hides both V groups; any other type shows the V groups and
    ''' either the single or the double channel picture, according to UseDoubleChannel. The visible
    ''' picture is given a height of 174.
    ''' </summary>
    Private Sub UpdateCombinedWallData(ByRef w As Wall)
        TXT_CMB_A.Text = w.CombinedSheet.A
        TXT_CMB_Ixx.Text = w.CombinedSheet.Ixx
        TXT_CMB_Sxx.Text = w.CombinedSheet.Sxx
        TXT_CMB_Sxx1.Text = w.CombinedSheetData.Sxx1
        TXT_CMB_Sxx2.Text = w.CombinedSheetData.Sxx2
        TXT_CMB_SystemWidth.Text = w.CombinedSheetData.SystemWidth
        TXT_CMB_v.Text = w.CombinedSheetData.v
        TXT_CMB_V1.Text = w.CombinedSheetData.v1
        TXT_CMB_V2.Text = w.CombinedSheetData.v2
        TXT_CMV_V3.Text = w.CombinedSheetData.v3
        TXT_CMB_vB.Text = w.CombinedSheetData.vB
        TXT_CMB_vB1.Text = w.CombinedSheetData.vB1
        TXT_CMB_vB2.Text = w.CombinedSheetData.vB2
        TXT_CMB_vB3.Text = w.CombinedSheetData.vB3
        TXT_CMB_BeamSxx2.Text = w.CombinedSheetData.SxxB2

        If w.Beam.Type = 1 Then
            GRB_CMB_V.Visible = False
            GRB_CMB_Vbeam.Visible = False
            PIC_CMB_Double.Visible = False
            PIC_CMB_Single.Visible = False
            PIC_CMB_Pipes.Visible = True
            PIC_CMB_Pipes.Height = 174
        Else
            GRB_CMB_V.Visible = True
            GRB_CMB_Vbeam.Visible = True
            PIC_CMB_Pipes.Visible = False
            If Not w.UseDoubleChannel Then
                PIC_CMB_Double.Visible = False
                PIC_CMB_Single.Visible = True
                PIC_CMB_Single.Height = 174
            Else
                PIC_CMB_Double.Visible = True
                PIC_CMB_Single.Visible = False
                PIC_CMB_Double.Height = 174
            End If


        End If

        CBX_CMB_Section.Text = w.CombinedSheet.Designation
        ' Two-line description: manufacturer, country and shape on the first line; rolling and
        ' interlock on the second.
        Dim txt As String = "MANUFACTURER: " & w.CombinedSheet.Manufacturer & ", " & w.CombinedSheet.Country & ", SHAPE: " & w.CombinedSheet.Shape & vbNewLine
        txt = txt & "HOT/COLD ROLLED: " & w.CombinedSheet.HotRolled & ", INTERLOCK: " & w.CombinedSheet.Interlock
        TXT_CombinedSheetInfo.Text = txt

    End Sub

    ''' <summary>
    ''' An empty designation is stored as a single space, and the same text goes into both
    ''' Designation and Shape. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub CBX_CMB_SectionName_Validated(sender As Object, e As EventArgs) Handles CBX_CMB_Section.Validated
        On Error Resume Next
        Dim newDes As String = sender.text
        If newDes = "" Then newDes = " "
        MyW1(nLST).CombinedSheet.Designation = newDes
        MyW1(nLST).CombinedSheet.Shape = newDes
    End Sub


    ''' <summary>
    ''' This handler and the ones below each copy one box into one combined-section field. They rely
    ''' on TXT_CMB_V_Validating having rejected non-numeric or non-positive text first.
    ''' </summary>
    Private Sub TXT_CMB_v_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_v.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v1_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_V1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v1 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v2_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_V2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v2 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v3_Validated(sender As Object, e As EventArgs) Handles TXT_CMV_V3.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v3 = sender.Text
        Me.Invalidate()
    End Sub

    Private Sub TXT_CMB_vB_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v1_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB1 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB2 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_v3_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB3.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB3 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_A_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_A.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.A = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.Ixx = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_Sxx1_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.Sxx1 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_Sxx2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.Sxx2 = sender.Text
        Me.Invalidate()
    End Sub
    Private Sub TXT_CMB_sxx_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.Sxx = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' TXT_CMB_BeamSxx2 is not in the Validating list of TXT_CMB_V_Validating, so its text reaches
    ''' this conversion unchecked.
    ''' </summary>
    Private Sub TXT_CMB_SxxB2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_BeamSxx2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.SxxB2 = sender.Text
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The system width sets the wall spacing S = SystemWidth × ConvDX, rounded to 3 decimals, and
    ''' the same value is copied to the active, passive and water spacings and their boxes. Example:
    ''' SystemWidth 1.2 with ConvDX 1 gives 1.2 in all four.
    ''' </summary>
    Private Sub TXT_CMB_SystemWidth_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_SystemWidth.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.SystemWidth = sender.Text
        MyW1(nLST).S = Math.Round(MyW1(nLST).CombinedSheetData.SystemWidth * P3.GeneralInfo.ConvDX, 3)
        MyW1(nLST).Sact = MyW1(nLST).S
        MyW1(nLST).Spass = MyW1(nLST).S
        MyW1(nLST).Swater = MyW1(nLST).S

        TXT_Swall.Text = MyW1(nLST).S
        TXT_Sact.Text = MyW1(nLST).Sact
        TXT_Spas.Text = MyW1(nLST).Spass
        TXT_Swater.Text = MyW1(nLST).Swater
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Shared positive-number check for the combined-section boxes; a failure keeps focus in the
    ''' box and shows the reason.
    ''' </summary>
    Private Sub TXT_CMB_V_Validating(sender As Object, e As CancelEventArgs) Handles TXT_CMB_v.Validating, TXT_CMB_vB.Validating, TXT_CMB_vB1.Validating, TXT_CMB_vB2.Validating, TXT_CMB_vB3.Validating, TXT_CMB_V1.Validating, TXT_CMB_V2.Validating, TXT_CMV_V3.Validating, TXT_CMB_A.Validating, TXT_CMB_Ixx.Validating, TXT_CMB_Sxx1.Validating, TXT_CMB_Sxx2.Validating, TXT_CMB_Sxx.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the selected section. The default file name is the section name, and the default
    ''' folder, under the DeepEX documents folder, is created if it does not exist. The file is
    ''' written in the project unit system, and write errors are shown in a message box.
    ''' </summary>
    Private Sub tplSaveAs_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click
        'Save tip selected wall section to database
        Dim i As Integer

        Dim FSel As New System.Windows.Forms.SaveFileDialog
        FSel.Filter = "DeepEX wall section data (*.DEEPW)""|*.DEEPW"
        FSel.FilterIndex = 0
        FSel.AddExtension = True
        i = LST.SelectedIndex
        FSel.FileName = MyW1(i).Name
        FSel.InitialDirectory = MOD_DesignSections.GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "WallDatabase"
        If Not My.Computer.FileSystem.DirectoryExists(FSel.InitialDirectory) Then
            My.Computer.FileSystem.CreateDirectory(FSel.InitialDirectory)
        End If
        Dim res As DialogResult = FSel.ShowDialog
        If res = Windows.Forms.DialogResult.OK Then
            Dim a As Integer = 189

            Try
                MyW1(i).WriteToFile(FSel.FileName, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ":  Error")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Loads a .DEEPW file as a new section appended to MyW1. Because of the On Error Resume Next
    ''' below, a failed read leaves NewW as Nothing and ends in the failure message.
    ''' </summary>
    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click


        Dim FSel As New System.Windows.Forms.OpenFileDialog
        FSel.Filter = "DeepEX wall section data data (*.DEEPW)""|*.DEEPW"
        FSel.FilterIndex = 0
        FSel.AddExtension = True
        FSel.InitialDirectory = Application.StartupPath

        FSel.InitialDirectory = MOD_DesignSections.GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "WallDatabase"
        Dim res As DialogResult = FSel.ShowDialog
        Dim NewW As Wall
        If res = Windows.Forms.DialogResult.OK And System.IO.File.Exists(FSel.FileName) Then
            'Load selected wall section

            On Error Resume Next
            NewW = Wall.ReadXmlFile(FSel.FileName, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

            If NewW IsNot Nothing Then

                ' Grows the array by one. Example: sections 0–2 give i = 3, and the list item
                ' added next also gets index 3, so LST and MyW1 indices stay aligned.
                Dim i As Integer = MyW1.GetUpperBound(0) + 1
                ReDim Preserve MyW1(i)
                MyW1(i) = New Wall
                ' The read section is copied into a fresh Wall and given a new project tag, so it
                ' does not share the tag stored in the file.
                CopyWallSection(NewW, MyW1(i), True, True, True)
                MyW1(i).Tag = Project3D.SetNextWallSectionTag()


                LST.Items.Add(MyW1(i).Name)
                LST.SelectedIndex = i

                If LangNumber <> 1 Then
                    MsgBox("Wall section added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Paratia importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  Conferma Importazione")
                End If
            Else
                If LangNumber <> 1 Then
                    MsgBox("Wall section could not be added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note")
                Else
                    MsgBox("Paratia no importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  No Importazione")
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Index 2 of the pressure type shows the user-pressure group. This event also fires on
    ''' programmatic changes, so it only toggles visibility.
    ''' </summary>
    Private Sub CBX_LAG_PressureType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LAG_PressureType.SelectedIndexChanged
        If CBX_LAG_PressureType.SelectedIndex = 2 Then
            GRB_LAG_UserPress.Visible = True
        Else
            GRB_LAG_UserPress.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on user choices, so filling the form does not write back
    ''' into the model.
    ''' </summary>
    Private Sub CBX_LAG_PressureType_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_LAG_PressureType.SelectionChangeCommitted
        MyW1(nLST).Lag_Settings.PressureType = CBX_LAG_PressureType.SelectedIndex
    End Sub
    ''' <summary>
    ''' Index 2 of the bending type shows the user bending group.
    ''' </summary>
    Private Sub CBX_Lag_BendingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Lag_BendingType.SelectedIndexChanged
        If CBX_Lag_BendingType.SelectedIndex = 2 Then
            GRB_LAG_Bending.Visible = True
        Else
            GRB_LAG_Bending.Visible = False
        End If
    End Sub

    Private Sub CBX_LAG_BendingType_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_Lag_BendingType.SelectionChangeCommitted
        MyW1(nLST).Lag_Settings.BendingType = CBX_Lag_BendingType.SelectedIndex
    End Sub

    ''' <summary>
    ''' Uses LST.SelectedIndex as the section index. If the text does not convert, the exception is
    ''' ignored and the old factor stays.
    ''' </summary>
    Private Sub TXT_LAG_PressureFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_PressureFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim i As Integer = LST.SelectedIndex
        Try
            MyW1(i).Lag_Settings.PressureFactor = TXT_LAG_PressureFactor.Text
        Catch ex As Exception

        End Try
    End Sub


End Class
End Namespace
