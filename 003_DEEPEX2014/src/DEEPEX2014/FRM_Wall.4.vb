' Shows and edits the section data of the wall selected in LST: T-panel diaphragm reinforcement,
' steel, vinyl and box sheet piles, and soldier pile beams. Combo box handlers look a designation
' up in a section database, store the result on MyW1 at the selected index (often through the
' shared nLST field), then call GetWall, optionally AutoDimensionWall, and refresh the text boxes.
' Paired combo boxes copy each other's text, and the shared InitVals flag is raised so handlers
' skip work while the form is filled in code. Box sheet text boxes check input in Validating and
' write it to the wall in Validated.
Imports System.ComponentModel
Imports Clipper2Lib
Imports DEEPEX2014.MOD_WallTypeClass
Imports Newtonsoft.Json
Imports ZedGraph

Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits Form

    ''' <summary>
    ''' Fills the T-panel controls from the first diaphragm of the wall. The reinforcement group box
    ''' is shown and enabled only for the two T diaphragm wall types, normal and inverted.
    ''' </summary>
    Private Sub UpdateTpanelData(ByRef W1 As MOD_Walls.Wall)


        TXT_T_RSkinSpace.Text = W1.Diaphragm(0).Tsection_RBspace

        CHK_T_UseMultiple_LayersWeb.Checked = W1.Diaphragm(0).UseMultipleLayers

        CHK_Tpanel_HasSkinWebReinf.Checked = W1.Diaphragm(0).Tsection_DefineSideBars

        CHK_T_UseFlangeR.Checked = W1.Diaphragm(0).Tsection_HasInnerFlangeReinf
        CHK_T_UseMultiple_LayersWeb.Checked = W1.Diaphragm(0).Tsection_UseWeb2ndLayer


        TXT_T_InnerFlangeBars_N.Text = W1.Diaphragm(0).Tsection_InnerFlange.nBars

        CBX_T_SkinBar.Text = W1.Diaphragm(0).Tsection_RBside.Name
        CBX_T_InnerFlangeBars.Text = W1.Diaphragm(0).Tsection_InnerFlange.R.Name
        CBX_T_WebRebars2.Text = W1.Diaphragm(0).Tsection_Web2ndLayer.R.Name
        TXT_T_WebRebars2_N.Text = W1.Diaphragm(0).Tsection_Web2ndLayer.nBars

        ' Uses the non-short-circuit Or, so both comparisons are always evaluated. Either T type
        ' makes the group visible.
        If W1.WallTypeClassIndex = MOD_WallTypeCodes.WALL_TYPE_T_Diaphragm_wall Or W1.WallTypeClassIndex = MOD_WallTypeCodes.WALL_TYPE_T_Diaphragm_wall_Inverted Then
            GRB_TpanelReinf.Visible = True
            GRB_TpanelReinf.Enabled = True
        Else
            GRB_TpanelReinf.Visible = False
            GRB_TpanelReinf.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Loads a sheet pile only when the choice really changed. That is when the selected index
    ''' differs from CBX_SheetPileA's, or when the text differs from the designation already stored
    ''' on the wall. Because the two combos copy each other's text, the check keeps an echo from
    ''' reloading the same section.
    ''' </summary>
    Private Sub CBX_SheetPile1A_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SheetPile1A.SelectedIndexChanged
        If InitVals Then Exit Sub
        Dim I As Integer
        Dim MyDES As String
        Dim SpecialChange As Boolean
        MyDES = " "
        SpecialChange = False
        I = sender.SelectedIndex
        If I >= 0 And I <> CBX_SheetPileA.SelectedIndex Then SpecialChange = True
        If SpecialChange = False Then
            If MyW1(LST.SelectedIndex).Sheet.Designation <> sender.Text Then SpecialChange = True
        End If
        If SpecialChange Then
            MyDES = sender.Text
            SectionGetSheet(MyDES, sender)
            ' Keeps the companion combo box in step with the sheet just loaded.
            CBX_SheetPileA.Text = MyDES
        End If

    End Sub
    ''' <summary>
    ''' Copies the text into CBX_SheetPile1A. If that selects a matching item, the handler above
    ''' runs and decides whether a reload is needed.
    ''' </summary>
    Private Sub CBX_SheetPileA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SheetPileA.SelectedIndexChanged
        Dim I As Integer
        Dim MyDES As String
        MyDES = " "
        I = sender.SelectedIndex
        CBX_SheetPile1A.Text = sender.text
    End Sub

    Private Sub CBX_SheetPile1A_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_SheetPile1A.KeyDown, CBX_SheetPileA.KeyDown
        Dim MyDES As String

        ' A KeyValue of 13 is the Enter key, so a typed designation is looked up only on Enter.
        ' Lookup errors are shown to the user rather than raised.
        If e.KeyValue.ToString = "13" Then
            Try
                MyDES = sender.text
                SectionGetSheet(MyDES, sender)

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Writes the sheet pile properties into the text boxes. Zxx goes through WriteTextBox; the
    ''' manufacturer details are joined into two lines for the info box and one line for the vinyl
    ''' label.
    ''' </summary>
    Private Sub UpdateSheetPileForm(MyST As MOD_SheetPiles.SheetPile)
        TXT_Asheet.Text = MyST.A
        TXT_bSheet.Text = MyST.b
        TXT_TfSheet.Text = MyST.Tf
        TXT_TwSheet.Text = MyST.Tw
        TXT_hSheet.Text = MyST.h
        TXT_IxxSheet.Text = MyST.Ixx
        TXT_SxxSheet.Text = MyST.Sxx
        TXT_AlphaSheet.Text = MyST.Alpha
        WriteTextBox(MyST.Zxx, TXT_ZxxSheet, 0, True)

        Dim TMPText As String
        TMPText = "MANUFACTURER: " & MyST.Manufacturer & ", " & MyST.Country & ", SHAPE: " & MyST.Shape & vbCrLf
        TMPText = TMPText & "HOT/COLD ROLLED: " & MyST.HotRolled

        TXT_SheetInfo.Text = TMPText

        TXT_SheetInterlock.Text = MyST.Interlock

        LAB_VINYL_MAN.Text = "MANUFACTURER: " & MyST.Manufacturer & ", SHAPE: " & MyST.Shape


    End Sub
    Private Sub UpdateVinylSheetData(ByRef MyST As MOD_VinylSheetPiles.VinylSheetPile)

        TXT_Vinyl_Fcreep.Text = MyST.Fcreep
        TXT_Vinyl_Mallow.Text = MyST.Mallow
        TXT_Vinyl_Mult.Text = MyST.Mult
        TXT_Vinyl_Vallow.Text = MyST.Vallow
        TXT_Vinyl_Vult.Text = MyST.Vult
        TXT_Evinyl.Text = MyST.E
        TXT_VinylFy.Text = MyST.Fy
    End Sub
    ''' <summary>
    ''' Fills the equivalent section boxes and the base sheet boxes. Both box sheet combos are set
    ''' to the equivalent designation.
    ''' </summary>
    Private Sub UpdateBoxSheetPileForm(MyST As MOD_BoxSheetPiles.BoxSheetPile)
        TXT_BoxSheet_A.Text = MyST.SheetEquivalent.A
        TXT_BoxSheet_b.Text = MyST.SheetEquivalent.b
        TXT_BoxSheet_Ixx.Text = MyST.SheetEquivalent.Ixx
        TXT_BoxSheet_Sxx.Text = MyST.SheetEquivalent.Sxx
        TXT_BoxSheet_h.Text = MyST.SheetEquivalent.h
        TXT_BSheetBase_h.Text = MyST.MyBaseSheet.h
        TXT_BSheetBase_b.Text = MyST.MyBaseSheet.b
        TXT_BSheetBase_A.Text = MyST.MyBaseSheet.A
        TXT_BSheetBase_tf.Text = MyST.MyBaseSheet.Tf
        TXT_BSheetBase_tw.Text = MyST.MyBaseSheet.Tw
        TXT_BSheetBase_alpha.Text = MyST.MyBaseSheet.Alpha

        Dim TMPText As String
        TMPText = "MANUFACTURER: " & MyST.MyBaseSheet.Manufacturer & ", " & MyST.MyBaseSheet.Country & ", SHAPE: " & MyST.MyBaseSheet.Shape & vbCrLf
        TMPText = TMPText & "HOT/COLD ROLLED: " & MyST.MyBaseSheet.HotRolled

        Label134.Text = TMPText
        TXT_BoxSheet_Interlock.Text = MyST.MyBaseSheet.Interlock

        CBX_BoxSheet.Text = MyST.SheetEquivalent.Designation

        CBX_BoxSheets1.Text = MyST.SheetEquivalent.Designation

    End Sub

    ''' <summary>
    ''' The text is converted to Double implicitly. Any exception from that conversion or from
    ''' ValidatePositiveNumber cancels the event, which keeps focus in the box and shows the error
    ''' marker.
    ''' </summary>
    Private Sub GetBoxSheetValidating(sender As Object, e As CancelEventArgs) Handles TXT_BoxSheet_A.Validating, TXT_BoxSheet_b.Validating, TXT_BoxSheet_Ixx.Validating, TXT_BoxSheet_Sxx.Validating, TXT_BoxSheet_h.Validating, TXT_BSheetBase_h.Validating, TXT_BSheetBase_b.Validating, TXT_BSheetBase_A.Validating, TXT_BSheetBase_tf.Validating, TXT_BSheetBase_tw.Validating, TXT_BSheetBase_alpha.Validating
        Dim I As Integer
        I = LST.SelectedIndex
        Try
            Dim cons As Double = sender.Text
            ValidatePositiveNumber(cons)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, "Must be positive number.")
        End Try

    End Sub
    ''' <summary>
    ''' Runs only after Validating passed. It converts again and picks the target field by matching
    ''' the sender's control name. Conversion errors are ignored here, and the error marker is
    ''' always cleared.
    ''' </summary>
    Private Sub GetBoxSheetValidated(sender As Object, e As EventArgs) Handles TXT_BSheetBase_h.Validated, TXT_BSheetBase_alpha.Validated, TXT_BSheetBase_tw.Validated, TXT_BSheetBase_b.Validated, TXT_BSheetBase_A.Validated, TXT_BSheetBase_tf.Validated, TXT_BoxSheet_A.Validated, TXT_BoxSheet_h.Validated, TXT_BoxSheet_Sxx.Validated, TXT_BoxSheet_Ixx.Validated, TXT_BoxSheet_b.Validated

        Dim I As Integer
        Dim vMyD As Double
        I = LST.SelectedIndex
        Try
            vMyD = sender.Text
            ValidatePositiveNumber(vMyD)
            Select Case sender.Name
                Case TXT_BoxSheet_A.Name : MyW1(I).MyBoxSheet.SheetEquivalent.A = vMyD
                Case TXT_BoxSheet_b.Name : MyW1(I).MyBoxSheet.SheetEquivalent.b = vMyD
                Case TXT_BoxSheet_Ixx.Name : MyW1(I).MyBoxSheet.SheetEquivalent.Ixx = vMyD
                Case TXT_BoxSheet_Sxx.Name : MyW1(I).MyBoxSheet.SheetEquivalent.Sxx = vMyD
                Case TXT_BoxSheet_h.Name : MyW1(I).MyBoxSheet.SheetEquivalent.h = vMyD

                Case TXT_BSheetBase_h.Name : MyW1(I).MyBoxSheet.MyBaseSheet.h = vMyD
                Case TXT_BSheetBase_b.Name : MyW1(I).MyBoxSheet.MyBaseSheet.b = vMyD

                Case TXT_BSheetBase_A.Name : MyW1(I).MyBoxSheet.MyBaseSheet.A = vMyD

                Case TXT_BSheetBase_tf.Name : MyW1(I).MyBoxSheet.MyBaseSheet.Tf = vMyD
                Case TXT_BSheetBase_tw.Name : MyW1(I).MyBoxSheet.MyBaseSheet.Tw = vMyD
                Case TXT_BSheetBase_alpha.Name : MyW1(I).MyBoxSheet.MyBaseSheet.Alpha = vMyD
            End Select
        Catch ex As Exception

        End Try
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Handles both box sheet combos. It acts only when an item is selected and the form is not
    ''' being filled in code.
    ''' </summary>
    Private Sub CBX_BoxSheetPile1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BoxSheet.SelectedIndexChanged, CBX_BoxSheets1.SelectedIndexChanged
        Dim I As Integer
        Dim MyDES As String
        Dim J As Integer

        MyDES = " "
        I = LST.SelectedIndex
        J = sender.SelectedIndex
        If J >= 0 And InitVals = False Then
            MyDES = sender.Text

            Dim GoodBoxSheet As Boolean
            Dim EqType As Integer

            ' Wall type class 31 selects equivalent type 0 and class 32 selects type 1. Any other
            ' class leaves EqType at its default of 0.
            Select Case MyW1(I).WallTypeClassIndex
                Case 31 : EqType = 0
                Case 32 : EqType = 1
            End Select

            ' Reads into a fresh object first, so a failed lookup leaves the wall's box sheet
            ' untouched.
            Dim MyBoxS As New MOD_BoxSheetPiles.BoxSheetPile
            GoodBoxSheet = MyBoxS.ReadFromDatabase(MyDES, P3.GeneralInfo, EqType)

            If GoodBoxSheet Then
                ' Passes the wall's box sheet to Copy, then runs auto-dimensioning if the box is
                ' checked. The form is then refreshed from the wall's box sheet.
                MyBoxS.Copy(MyW1(I).MyBoxSheet)
                If CHK_AutoDimension.Checked And InitVals = False Then
                    AutoDimensionWall(MyW1(I).WallType, MyW1(I), False)
                End If
                UpdateBoxSheetPileForm(MyW1(I).MyBoxSheet)
            End If

        End If

    End Sub

    Private Sub CBX_BoxSheetPile1_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_BoxSheet.KeyDown
        Dim MyDES As String

        If e.KeyValue.ToString = "13" Then
            Try

                MyDES = sender.text
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Looks up the sheet pile by designation in the current unit system and stores it on the
    ''' selected wall. The wall's W is set from the sheet height, converted by ConvDX and rounded to
    ''' 3 decimals. For example, h = 0.41237 with ConvDX = 1 gives W = 0.412.
    ''' </summary>
    Private Sub SectionGetSheet(ByRef MyDES As String, ByRef sender As System.Object)
        Dim MyST As MOD_SheetPiles.SheetPile
        Dim EIY As Double
        Dim EIW As Double

        Try
            ' nLST is a shared field, so handlers that later read it work on this wall.
            nLST = LST.SelectedIndex
            MOD_SheetPiles.GetSheetPileFromDatabase(MyDES, MyST, P3.GeneralInfo.UnitSystem, True, -1)
            MyW1(nLST).Sheet = MyST
            MyW1(nLST).W = Math.Round(MyST.h * P3.GeneralInfo.ConvDX, 3)
            EIY = MyW1(nLST).Sheet.Tw
            EIY = MyST.Tw


            UpdateSheetPileForm(MyST)


            CBX_SheetPile1A.Text = sender.Text

            ' GetWall and AutoDimensionWall both receive the wall. The form is refreshed again
            ' afterwards from the sheet stored on the wall, not from the local copy.
            GetWall(MyW1(nLST), -1, P3)

            If CHK_AutoDimension.Checked And InitVals = False Then
                AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
            End If

            UpdateSheetPileForm(MyW1(nLST).Sheet)


            EIW = MOD_SheetPiles.SheetPilePlasticSectionModulus(MyST, P3.GeneralInfo)
        Catch ex As Exception
            ' Any failure in lookup, update or auto-dimensioning ends up in this one message box.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, picks the lookup by the SteelBeamType of the wall's type class. It uses nLST,
    ''' which is not read from LST here.
    ''' </summary>
    Private Sub CBX_SoldierPile_keypressed(Sender As Object, e As KeyPressEventArgs) Handles CBX_SteelSection.KeyPress, _
       CBX_SoldierPile1.KeyPress
        Dim MyTemp As MOD_SteelBeams.SteelBeam
        Dim MyDES As String
        MyTemp = New MOD_SteelBeams.SteelBeam

        MyDES = Sender.text
        MyDES = MyDES.ToUpper
        ' Types 1, 3 and 4 read a steel beam by the typed text, with an empty entry replaced by a
        ' single space. The name stored is the text as typed, while the other branches use the
        ' upper-case copy.
        If e.KeyChar = Chr(Keys.Enter) Then
            Select Case MOD_WallTypeClass.WallTypeClasses(MyW1(nLST).WallTypeClassIndex).SteelBeamType
                Case 1
                    Dim TST As String
                    TST = " "
                    TST = Sender.Text
                    If TST = "" Then TST = " "
                    MOD_SteelBeams.GetSteelBeamFromDataBaseNew(TST, MyTemp, ReadMetricSteelMemberDatabase, P3.GeneralInfo.UnitSystem, True)
                    UpdateSoldierPileForm(MyTemp)
                    MyW1(nLST).Beam = MyTemp
                    MyW1(nLST).Beam.Name = TST
                Case 3, 4
                    Dim TST As String
                    TST = " "
                    TST = Sender.Text
                    If TST = "" Then TST = " "
                    MOD_SteelBeams.GetSteelBeamFromDataBaseNew(TST, MyTemp, ReadMetricSteelMemberDatabase, P3.GeneralInfo.UnitSystem, True)
                    UpdateSoldierPileForm(MyTemp)
                    MyW1(nLST).Beam = MyTemp
                    MyW1(nLST).Beam.Name = TST
                ' Type 2 treats the entry as a pipe. It stores the upper-case designation and
                ' passes the fill-concrete choice to PipeSectionEnter.
                Case 2
                    MyW1(nLST).Beam.Section = MyDES
                    MyW1(nLST).Beam.DES = MyDES
                    PipeSectionEnter(MyDES, CHK_FillConc.Checked)
                Case 5
                    ' Type 5 looks up an HSS section using the size standard of the current design
                    ' section. On success it returns early, so UpdateMyWallForm runs only when
                    ' that lookup fails or for the other types.
                    If MOD_SteelBeams.HSS_Beam_FromDataBase(MyDES, MyTemp, P3.DesignSections(ModMain.nDesignSection).SizeStandard, P3.GeneralInfo.UnitSystem) Then
                        UpdateSoldierPileForm(MyTemp)
                        MyW1(nLST).Beam = MyTemp
                        MyW1(nLST).Beam.Name = MyDES
                        Exit Sub
                    End If

            End Select
            UpdateMyWallForm(MyW1(nLST), P3)
        End If
    End Sub

    ''' <summary>
    ''' Shared by the soldier pile and pipe combos. The lookup runs only for a real selection (index
    ''' 0 or more) made by the user.
    ''' </summary>
    Private Sub CBX_SoldierPile1_SelectedIndexChanged(sender As Object, e As EventArgs) _
    Handles CBX_SoldierPile1.SelectedIndexChanged, CBX_Pipe.SelectedIndexChanged
        Dim I As Integer
        Dim MyDES As String

        MyDES = " "
        I = sender.SelectedIndex
        If I >= 0 Then MyDES = sender.Text

        If I >= 0 And InitVals = False Then
            ScanAndUpdateSoldierPileDesignation(MyDES, sender)
        End If

    End Sub
    ''' <summary>
    ''' Copies the steel section choice into CBX_SoldierPile1. If that selects a matching item, that
    ''' combo's handler performs the lookup.
    ''' </summary>
    Private Sub CBX_SteelSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.SelectedIndexChanged
        Dim I As Integer
        Dim MyDES As String

        MyDES = " "
        I = sender.SelectedIndex
        If I >= 0 And InitVals = False Then
            MyDES = sender.Text
            CBX_SoldierPile1.Text = MyDES
        End If

    End Sub

    ''' <summary>
    ''' Applies a designation chosen from a combo to the selected wall. Here the branch is chosen by
    ''' the beam's own Type, where 1 is a pipe and 2 is HSS, unlike the wall class codes in the key
    ''' handler. InitVals stays raised while combos and form are set in code, so their change
    ''' handlers skip.
    ''' </summary>
    Private Sub ScanAndUpdateSoldierPileDesignation(ByRef MyDES As String, sender As Object)
        Dim MyBeam As MOD_SteelBeams.SteelBeam
        nLST = LST.SelectedIndex
        InitVals = True
        Try
            MyBeam.Type = MyW1(nLST).Beam.Type


            Select Case MyBeam.Type
                Case 1
                    PipeSectionEnter(MyDES, CHK_FillConc.Checked)
                    Dim i
                    i = MyDES
                    MyW1(nLST).Beam.DES = MyDES

                Case 2
                    If MOD_SteelBeams.HSS_Beam_FromDataBase(MyDES, MyBeam, P3.DesignSections(ModMain.nDesignSection).SizeStandard, P3.GeneralInfo.UnitSystem) Then
                        UpdateSoldierPileForm(MyBeam)
                        InitVals = True
                        MyW1(nLST).Beam = MyBeam
                        MyW1(nLST).Beam.Name = MyDES
                    End If
                ' For other types a successful lookup only refreshes the displayed section. A
                ' failed lookup jumps past the combo sync, GetWall and auto-dimensioning straight
                ' to the form update.
                Case Else

                    If MOD_SteelBeams.GetSteelBeamFromDataBaseNew(MyDES, MyBeam, ReadMetricSteelMemberDatabase, P3.GeneralInfo.UnitSystem, True) Then

                        UpdateSoldierPileForm(MyBeam)
                    Else
                        GoTo UpdateForm
                    End If
            End Select


            ' The flag is raised before each Text assignment so the combo change handlers that
            ' check InitVals do nothing.
            InitVals = True
            CBX_SoldierPile1.Text = MyDES
            InitVals = True
            CBX_SteelSection.Text = MyDES
            InitVals = True
            CBX_Pipe.Text = MyDES

            ' Lowered so GetWall and AutoDimensionWall run as for a user change, then raised again
            ' for the final form update.
            InitVals = False
            GetWall(MyW1(nLST), -1, P3)
            If CHK_AutoDimension.Checked Then AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)

UpdateForm:
            InitVals = True
            UpdateMyWallForm(MyW1(nLST), P3)
        Catch ex As Exception

        End Try
        ' Reset after the Try block, so the flag is cleared even when an exception was swallowed.
        InitVals = False
    End Sub


End Class
End Namespace
