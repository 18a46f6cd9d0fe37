' Event handlers for a wall-section editing form. Each handler reads or writes the element of the
' shared MyW1 array picked by the list selection, either nLST or LST.SelectedIndex. Validating
' handlers run ValidatePositiveNumber and, when it throws, cancel the focus change and show the
' message through ErrorProvider1. Validated handlers clear that error, copy the text into the
' wall's fields and repaint the form. Other handlers load combined sheet-pile sections by wall
' type, save or load a wall as a "~"-separated .DEEPW text file, and set lagging and secant
' options. With Option Strict Off, the late-bound sender.Text calls and the text-to-Double
' assignments compile and convert at run time.
Option Strict Off
Option Explicit On
Imports System.ComponentModel
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    Private Sub TXT_PipeOD_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pipe_OD.Validating
        Try
            ValidatePositiveNumber(sender.text)
            Dim dbl_OD As Double = sender.text
            ' Limits tP to half the typed diameter, then shows the result in the thickness box.
            ' Example: with OD = 10 and tP = 6, tP becomes 5. With tP = 4, it stays 4.
            MyW1(nLST).Beam.tP = Math.Min(MyW1(nLST).Beam.tP, 0.5 * dbl_OD)
            TXT_Pipe_Tp.Text = MyW1(nLST).Beam.tP
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies OD1 and TP1 into locals, so the ByRef arguments are never changed. With UnitSystem 1,
    ''' it joins the raw values after "PP" using default Double formatting, with no rounding. For
    ''' other systems, it scales both by UnitX.Dx * 10, rounds to one decimal and uses the "CHS"
    ''' prefix. Example: if the scale is 1000, OD 0.32385 and TP 0.0095 give "CHS323.9X9.5".
    ''' </summary>
    Private Function ConstructPipeDesignation(ByRef MyU As ProjectInformation, ByRef OD1 As Double, ByRef TP1 As Double) As String
        Dim OD As Double = OD1
        Dim TP As Double = TP1
        Dim tempstring As String
        If MyU.UnitSystem = 1 Then
            tempstring = "PP" & OD1 & "X" & TP1
        Else
            Dim UnitX As ModMain.UnitConversion = DetermineUnitConvertor(UnitConvert(MyU.UnitSystem - 1), UnitConvert(1))
            OD *= UnitX.Dx * 10
            TP *= UnitX.Dx * 10
            OD = Math.Round(OD, 1)
            TP = Math.Round(TP, 1)

            tempstring = "CHS" & OD & "X" & TP

        End If
        Return tempstring
    End Function
    Private Sub UpdateConcreteCoverSoldierPile(ByRef MyW As Wall)

        On Error GoTo L0
        ' Cover is the converted width W * ConvLD minus the beam's D, clamped at zero. Example: if
        ' W * ConvLD is 60 and D is 40, the cover is 20. If D is 70, the cover is 0. Any error
        ' jumps to L0 and leaves the text box unchanged.
        Dim Cv As Double = Math.Max(MyW.W * Project3D.GeneralInfo.ConvLD - MyW.Beam.D, 0.0)
        TXT_SPcover.Text = Math.Round(Cv, Project3D.GeneralInfo.RoundDX)
L0:
        Return
    End Sub
    Private Sub CHK_PipesIncludeConcreteCap_Click(sender As Object, e As EventArgs) Handles CHK_PipesIncludeConcreteCap.Click
        Try
            MyW1(nLST).PipesIncludeConcreteCap = CHK_PipesIncludeConcreteCap.Checked
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CBX_CMB_Section_SelectionChangedCommitted(sender As Object, e As EventArgs) Handles CBX_CMB_Section.SelectionChangeCommitted
        ' An error here, such as n being -1 when no list item is selected, skips to L0 with no
        ' refresh.
        On Error GoTo L0
        Dim n, i As Integer
        n = LST.SelectedIndex
        i = CBX_CMB_Section.SelectedIndex
        If i < 0 Then Exit Sub

        Dim s As String
        s = CBX_CMB_Section.GetItemText(CBX_CMB_Section.SelectedItem)

        Dim Man As String
        Man = CBX_COMB_MAN.Text.ToUpper
        Dim tempbool As Boolean
        ' Wall type class 27 and 26 loaders also take the manufacturer text, and 28 does not. For
        ' any other class, tempbool stays False, so the form is not refreshed.
        Select Case MyW1(n).WallTypeClassIndex
            Case Is = 27
                tempbool = CombinedSheetPile_DoublePile_OpenFromDataBase(s, MyW1(n), Man, Project3D.GeneralInfo)
            Case Is = 28
                tempbool = CombinedSheetPile_PipePile_OpenFromDataBase(s, MyW1(n), Project3D.GeneralInfo)

            Case Is = 26
                tempbool = CombinedSheetPile_SinglePile_OpenFromDataBase(s, MyW1(n), Man, Project3D.GeneralInfo)


        End Select
        ' The whole form is refreshed only when the loader reports success.
        If tempbool Then
            UpdateMyWallForm(MyW1(n), Project3D)
        End If
L0:
    End Sub
    ''' <summary>
    ''' Writes the section properties of w into the text boxes, then picks one of three pictures.
    ''' Pipes show only PIC_CMB_Pipes and hide both V group boxes. Other beam types show the V
    ''' groups and either the double or the single picture, based on UseDoubleChannel. The picture
    ''' shown is set to a height of 174.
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


        If w.Beam.Type = BeamType.Pipes Then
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

        ' Builds two lines of section info: manufacturer, country and shape on the first, rolling
        ' type and interlock on the second.
        Dim str As String = "MANUFACTURER: " & w.CombinedSheet.Manufacturer & ", " & w.CombinedSheet.Country &
            ", SHAPE: " & w.CombinedSheet.Shape & vbNewLine
        str = str & "HOT/COLD ROLLED: " & w.CombinedSheet.HotRolled & ", INTERLOCK: " & w.CombinedSheet.Interlock

        TXT_CombinedSheetInfo.Text = str

    End Sub
    Private Sub CBX_CMB_SectionName_Validated(sender As Object, e As EventArgs) Handles CBX_CMB_Section.Validated
        On Error Resume Next
        Dim sectionName As String = sender.Text
        ' An empty entry is stored as a single space. The same text goes into both Designation and
        ' Shape.
        If sectionName = "" Then sectionName = " "
        MyW1(nLST).CombinedSheet.Designation = sectionName
        MyW1(nLST).CombinedSheet.Shape = sectionName
    End Sub

    Private Sub TXT_CMB_v_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_v.Validated
        ' Each of these Validated handlers clears the error icon first. It then assigns the text
        ' to one field of the selected wall through implicit conversion, and calls Invalidate so
        ' the form repaints with the new value.
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v1_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_V1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v1 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v2_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_V2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v2 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v3_Validated(sender As Object, e As EventArgs) Handles TXT_CMV_V3.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.v3 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_vB_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v1_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB1 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB2 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_v3_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_vB3.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.vB3 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_A_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_A.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.A = sender.Text

        Invalidate()
    End Sub
    Private Sub TXT_CMB_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.Ixx = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_Sxx1_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx1.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.Sxx1 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_Sxx2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.Sxx2 = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_sxx_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_Sxx.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheet.Sxx = sender.Text
        Invalidate()
    End Sub
    Private Sub TXT_CMB_SxxB2_VBalidated(sender As Object, e As EventArgs) Handles TXT_CMB_BeamSxx2.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.SxxB2 = sender.Text
        Invalidate()
    End Sub


    Private Sub TXT_CMB_SystemWidth_Validated(sender As Object, e As EventArgs) Handles TXT_CMB_SystemWidth.Validated
        ErrorProvider1.SetError(sender, "")
        MyW1(nLST).CombinedSheetData.SystemWidth = sender.Text
        ' Derives the wall spacing S from the system width. It converts with ConvDX and rounds to
        ' 3 decimals. The value is then copied to Sact, Spass and Swater and to their four text
        ' boxes, so all four spacings are equal after this edit. Example: a width of 1.25 with
        ' ConvDX = 1 sets all four to 1.25.
        MyW1(nLST).S = Math.Round(MyW1(nLST).CombinedSheetData.SystemWidth * Project3D.GeneralInfo.ConvDX, 3)
        MyW1(nLST).Sact = MyW1(nLST).S
        MyW1(nLST).Spass = MyW1(nLST).S
        MyW1(nLST).Swater = MyW1(nLST).S
        TXT_Swall.Text = MyW1(nLST).S
        TXT_Sact.Text = MyW1(nLST).Sact
        TXT_Spas.Text = MyW1(nLST).Spass
        TXT_Swater.Text = MyW1(nLST).Swater
        Invalidate()
    End Sub

    ''' <summary>
    ''' One Validating handler shared by the listed section-property boxes. Setting e.Cancel keeps
    ''' focus in the box, so its Validated handler does not run until the text passes.
    ''' </summary>
    Private Sub TXT_CMB_V_Validating(sender As Object, e As CancelEventArgs) Handles TXT_CMB_A.Validating, TXT_CMB_Sxx.Validating, TXT_CMB_Ixx.Validating, TXT_CMB_Sxx1.Validating, TXT_CMB_Sxx2.Validating, TXT_CMV_V3.Validating, TXT_CMB_V2.Validating, TXT_CMB_V1.Validating, TXT_CMB_v.Validating, TXT_CMB_vB3.Validating, TXT_CMB_vB2.Validating, TXT_CMB_vB1.Validating, TXT_CMB_vB.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub tplSaveAs_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click

        Dim sd As New System.Windows.Forms.SaveFileDialog
        sd.Filter = "DeepEX wall section data (*.DEEPW)" & "|*.DEEPW"
        sd.FilterIndex = 0
        sd.AddExtension = True
        Dim n As Integer = LST.SelectedIndex
        ' The dialog suggests the selected wall's name as the file name.
        sd.FileName = MyW1(n).Name
        sd.InitialDirectory = ParentDirectory & "TXTdata\WallDatabase"

        Dim myresult As DialogResult = sd.ShowDialog()
        If myresult = Windows.Forms.DialogResult.OK Then
            ' File number 189 is also used by the load handler. The FileClose below releases any
            ' handle still open under that number before reopening it.
            Dim nFile As Integer = 189

            ' Errors before the file is opened are ignored. A failed open or write shows a message.
            On Error Resume Next
            ' Serializes the wall with "~" as the separator and the program version, before the
            ' file is touched.
            Dim s As String = WallToDatabase(MyW1(n), MyVersion, Project3D.GeneralInfo, "~")
            FileClose(nFile)
            On Error GoTo L_SaveFailed
            FileOpen(nFile, sd.FileName, OpenMode.Output)

            PrintLine(nFile, s)
            FileClose(nFile)


        End If
        ' Stops a successful save from falling through into the failure message.
        Exit Sub
L_SaveFailed:
        ' LangNumber 1 selects the second message text; any other value gives the English one.
        If LangNumber <> 1 Then MsgBox("Wall section could not be saved: " & Err.Description, MsgBoxStyle.OkOnly, MyProgName & ":  Note") Else MsgBox("Paratia non salvata: " & Err.Description, MsgBoxStyle.OkOnly, MyProgName & ":  Note")

    End Sub

    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click

        Dim ofd As New System.Windows.Forms.OpenFileDialog
        ofd.Filter = "DeepEX wall section data data (*.DEEPW)" & "|*.DEEPW"
        ofd.FilterIndex = 0
        ofd.AddExtension = True

        ofd.InitialDirectory = Application.StartupPath
        ' This second assignment replaces the StartupPath set just above.
        ofd.InitialDirectory = ParentDirectory & "TXTdata\WallDatabase"


        Dim s As String
        Dim myresult As DialogResult = ofd.ShowDialog()
        Dim loadedWall As Wall
        ' And evaluates both sides, so the file existence check runs even when the dialog is
        ' cancelled.
        If myresult = Windows.Forms.DialogResult.OK And System.IO.File.Exists(ofd.FileName) Then
            ' With Resume Next, a failed read does not stop the handler. Whether the load counts
            ' as a success then depends only on WallFromDatabase's result.
            On Error Resume Next
            s = FileToString(ofd.FileName, 189)
            FileClose(189)
            If WallFromDatabase(s, loadedWall, Project3D.GeneralInfo, "~", Project3D) Then

                ' Appends the loaded wall. The array grows by one slot, a new Wall is created
                ' there and the loaded section is copied in. Its name is added to LST and
                ' selected. The new list index equals the new array index n, which keeps LST and
                ' MyW1 aligned.
                Dim n As Integer = MyW1.GetUpperBound(0) + 1
                ReDim Preserve MyW1(n)
                MyW1(n) = New Wall
                CopyWallSection(loadedWall, MyW1(n), True, True, True)
                LST.Items.Add(MyW1(n).Name)
                LST.SelectedIndex = n
                If LangNumber <> 1 Then MsgBox("Wall section added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note") Else MsgBox("Paratia importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  Conferma Importazione")
            Else
                If LangNumber <> 1 Then MsgBox("Wall section could not be added from database", MsgBoxStyle.OkOnly, MyProgName & ":  Note") Else MsgBox("Paratia no importato correttamente", MsgBoxStyle.OkOnly, MyProgName & ":  No Importazione")

            End If

        End If


    End Sub

    Private Sub CBX_LAG_PressureType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LAG_PressureType.SelectedIndexChanged
        ' Index 2 shows the user pressure group. SelectedIndexChanged also fires when code sets
        ' the index, so visibility follows values loaded into the form.
        If CBX_LAG_PressureType.SelectedIndex = 2 Then
            GRB_LAG_UserPress.Visible = True
        Else
            GRB_LAG_UserPress.Visible = False
        End If

    End Sub

    Private Sub CBX_LAG_PressureType_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_LAG_PressureType.SelectionChangeCommitted
        ' SelectionChangeCommitted fires only on a user choice, so the stored pressure type
        ' changes only when the user picks an entry.
        MyW1(nLST).Lag_Settings.PressureType = CBX_LAG_PressureType.SelectedIndex


    End Sub

    Private Sub CBX_Lag_BendingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Lag_BendingType.SelectedIndexChanged
        ' Index 2 shows the bending group, following the same pattern as the pressure type combo.
        If CBX_Lag_BendingType.SelectedIndex = 2 Then
            GRB_LAG_Bending.Visible = True
        Else
            GRB_LAG_Bending.Visible = False
        End If

    End Sub

    Private Sub CBX_LAG_BendingType_SelectionCommitted(sender As Object, e As EventArgs) Handles CBX_Lag_BendingType.SelectionChangeCommitted
        ' Stores the bending type index only on a user choice.
        MyW1(nLST).Lag_Settings.BendingType = CBX_Lag_BendingType.SelectedIndex

    End Sub

    Private Sub TXT_LAG_PressureFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_PressureFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim idx As Integer = LST.SelectedIndex
        Try
            ' If the text cannot convert, the exception is swallowed and the stored factor keeps
            ' its previous value. The shear, bending and max pressure handlers below work the same
            ' way.
            MyW1(idx).Lag_Settings.PressureFactor = TXT_LAG_PressureFactor.Text

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shared Validating check for the four lagging boxes. A thrown message cancels leaving the box
    ''' and is shown beside it.
    ''' </summary>
    Private Sub TXT_LagPressure_Validating(sender As Object, e As CancelEventArgs) Handles TXT_LAG_MaxPressure.Validating, TXT_LAG_PressureFactor.Validating, TXT_LAG_ShearFactor.Validating, TXT_LAG_BendingFactor.Validating
        Dim value As Double
        Dim CsI As Integer = 0
        Try
            ValidatePositiveNumber(sender.text)
            value = sender.text

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    Private Sub TXT_LAG_BendingFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_BendingFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim idx As Integer = LST.SelectedIndex
        Try
            MyW1(idx).Lag_Settings.BendingFactor = TXT_LAG_BendingFactor.Text

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_LAG_ShearFactor_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_ShearFactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim idx As Integer = LST.SelectedIndex
        Try
            MyW1(idx).Lag_Settings.ShearFactor = TXT_LAG_ShearFactor.Text

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_LAG_MaxPressure_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_MaxPressure.Validated
        ErrorProvider1.SetError(sender, "")
        Dim idx As Integer = LST.SelectedIndex
        Try
            MyW1(idx).Lag_Settings.MaxPressure = TXT_LAG_MaxPressure.Text

        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_SECANT_DIFFERENT_SECONDARY.CheckedChanged
        ' The unreinforced panel is shown only while the different-secondary option is checked.
        PAN_SECANT_UNREINFORCED.Visible = CHK_SECANT_DIFFERENT_SECONDARY.Checked
    End Sub
    Private Sub CheckBox2_Click(sender As Object, e As EventArgs) Handles CHK_SECANT_DIFFERENT_SECONDARY.Click
        Dim idx As Integer = LST.SelectedIndex
        Try
            ' Stores the flag on the selected wall and moves focus to the second diameter box.
            ' Errors, such as no selected wall, are ignored.
            MyW1(idx).Secant_EmptyPile_Different = CHK_SECANT_DIFFERENT_SECONDARY.Checked
            TXT_SECANT_DIAMETER2.Focus()

        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
