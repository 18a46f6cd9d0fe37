' Event handlers and helpers of the linings form that keep the section pickers (sheet piles, box
' sheet piles, soldier piles and pipes) and their property text boxes in step with the wall
' selected in LST. A combo pick or an Enter key reads a section from a database and stores it on
' that wall in MyW1. The handler then calls GetWall and, when CHK_AutoDimension is ticked,
' AutoDimensionWall, and refreshes the boxes through the Update...Form helpers. The shared
' InitVals flag turns off the SelectedIndexChanged handlers while code sets combo text itself, so
' paired combos can mirror each other without repeated lookups. The form-level index nLST is set
' from LST in SectionGetSheet and ScanAndUpdateSoldierPileDesignation, and other members read it
' without refreshing it.
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Walls
Imports STRAND7
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Cpanel
Imports DEEPEX2014.FRM_DesignSections_Operations
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_BoxSheetPiles
Imports DEEPEX2014.MOD_ConcreteBeams
Imports DEEPEX2014.MOD_WallTypeClass
Imports DEEPEX2014.FRM_Walls
Imports Elegant.Ui
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the T-section reinforcement settings of the wall's first diaphragm entry into the
    ''' T-panel controls. It then shows and enables the T-panel reinforcement group only when the
    ''' wall class is one of the two T diaphragm wall types, and hides and disables it otherwise.
    ''' </summary>
    Private Sub UpdateTpanelData(ByRef W1 As Wall)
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

        If W1.WallTypeClassIndex = WALL_TYPE_T_Diaphragm_wall Or W1.WallTypeClassIndex = WALL_TYPE_T_Diaphragm_wall_Inverted Then
            GRB_TpanelReinf.Visible = True
            GRB_TpanelReinf.Enabled = True
        Else
            GRB_TpanelReinf.Visible = False
            GRB_TpanelReinf.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Loads a sheet pile when a real item (index 0 or more) is picked and InitVals is off. The
    ''' index comparison skips the lookup when CBX_SheetPileA already sits at the same position,
    ''' which is the case when this change came from the mirroring in CBX_SheetPileA's handler.
    ''' </summary>
    Private Sub CBX_SheetPile1A_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SheetPile1A.SelectedIndexChanged
        Dim indx As Integer
        Dim MyDes As String = " "
        indx = sender.SelectedIndex
        If indx >= 0 And Not InitVals Then
            If indx <> CBX_SheetPileA.SelectedIndex Then
                MyDes = sender.Text
                SectionGetSheet(MyDes, sender)
                ' After the lookup, the chosen designation is pushed into the companion combo so
                ' both pickers show the same section.
                CBX_SheetPileA.Text = MyDes
            End If
        End If
    End Sub
    Private Sub CBX_SheetPileA_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SheetPileA.SelectedIndexChanged
        Dim indx As Integer
        Dim MyDES As String = " "
        indx = sender.SelectedIndex
        ' Only mirrors the text into CBX_SheetPile1A. Its SelectedIndexChanged handler then
        ' decides whether a database lookup is needed.
        CBX_SheetPile1A.Text = sender.text
    End Sub
    Private Sub CBX_SheetPile1A_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_SheetPileA.KeyDown, CBX_SheetPile1A.KeyDown
        ' KeyValue 13 is the Enter key, so a designation typed into either sheet pile combo is
        ' looked up on Enter. Any exception from the lookup is swallowed and the form stays as it
        ' was.
        If e.KeyValue.ToString = "13" Then
            Try
                Dim MyDES As String = sender.text

                SectionGetSheet(MyDES, sender)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes the section properties of a sheet pile into the sheet pile text boxes. Manufacturer,
    ''' country, shape and rolling method are joined into one two-line info text.
    ''' </summary>
    Private Sub UpdateSheetPileForm(ByVal MyST As MOD_SheetPiles.SheetPile)
        TXT_Asheet.Text = MyST.A
        TXT_bSheet.Text = MyST.b
        TXT_TfSheet.Text = MyST.Tf
        TXT_TwSheet.Text = MyST.Tw
        TXT_hSheet.Text = MyST.h
        TXT_IxxSheet.Text = MyST.Ixx
        TXT_SxxSheet.Text = MyST.Sxx
        TXT_AlphaSheet.Text = MyST.Alpha
        Dim Myinfo As String = "MANUFACTURER: " & MyST.Manufacturer & ", " & MyST.Country & ", SHAPE: " & MyST.Shape & vbNewLine
        Myinfo &= "HOT/COLD ROLLED: " & MyST.HotRolled
        TXT_SheetInfo.Text = Myinfo
        TXT_SheetInterlock.Text = MyST.Interlock
    End Sub
    ''' <summary>
    ''' Fills the box sheet pile page with two sets of values: the equivalent section properties and
    ''' the properties of the base sheet it is built from.
    ''' </summary>
    Private Sub UpdateBoxSheetPileForm(ByVal MyST As MOD_BoxSheetPiles.BoxSheetPile)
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
        Dim info As String = "MANUFACTURER: " & MyST.MyBaseSheet.Manufacturer & ", " & MyST.MyBaseSheet.Country
        info &= ", SHAPE: " & MyST.MyBaseSheet.Shape & vbCrLf
        info &= "HOT/COLD ROLLED: " & MyST.MyBaseSheet.HotRolled
        Label134.Text = info
        TXT_BoxSheet_Interlock.Text = MyST.MyBaseSheet.Interlock
        ' Setting both combos' text can raise their SelectedIndexChanged handler, which reads the
        ' section from the database again unless InitVals is set.
        CBX_BoxSheet.Text = MyST.SheetEquivalent.Designation
        CBX_BoxSheets1.Text = MyST.SheetEquivalent.Designation


    End Sub
    ''' <summary>
    ''' Rejects the edit while the text cannot be converted to a Double or while
    ''' ValidatePositiveNumber throws. Cancelling keeps focus in the box and shows the error icon
    ''' next to it.
    ''' </summary>
    Private Sub GetBoxSheetValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_BoxSheet_A.Validating, TXT_BoxSheet_h.Validating, TXT_BoxSheet_Sxx.Validating, TXT_BoxSheet_Ixx.Validating, TXT_BoxSheet_b.Validating, TXT_BSheetBase_A.Validating, TXT_BSheetBase_h.Validating, TXT_BSheetBase_tf.Validating, TXT_BSheetBase_tw.Validating, TXT_BSheetBase_alpha.Validating, TXT_BSheetBase_b.Validating
        Dim nWall As Integer = LST.SelectedIndex
        Try
            Dim vl As Double = sender.Text
            MOD_DesignSections.ValidatePositiveNumber(vl)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "Must be positive number.")
        End Try

    End Sub
    ''' <summary>
    ''' Runs after validation passes. It converts and checks the text again, then uses the sender's
    ''' Name to decide which box sheet property of the selected wall receives the value. The first
    ''' five boxes write to SheetEquivalent and the rest write to MyBaseSheet.
    ''' </summary>
    Private Sub GetBoxSheetValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_BoxSheet_A.Validated, TXT_BoxSheet_h.Validated, TXT_BoxSheet_Sxx.Validated, TXT_BoxSheet_Ixx.Validated, TXT_BoxSheet_b.Validated, TXT_BSheetBase_A.Validated, TXT_BSheetBase_h.Validated, TXT_BSheetBase_tf.Validated, TXT_BSheetBase_tw.Validated, TXT_BSheetBase_alpha.Validated, TXT_BSheetBase_b.Validated
        Dim nWall As Integer = LST.SelectedIndex
        Try
            Dim vl As Double = sender.Text
            MOD_DesignSections.ValidatePositiveNumber(vl)
            Select Case sender.Name
                Case TXT_BoxSheet_A.Name
                    MyW1(nWall).MyBoxSheet.SheetEquivalent.A = vl
                Case TXT_BoxSheet_b.Name
                    MyW1(nWall).MyBoxSheet.SheetEquivalent.b = vl
                Case TXT_BoxSheet_Ixx.Name
                    MyW1(nWall).MyBoxSheet.SheetEquivalent.Ixx = vl
                Case TXT_BoxSheet_Sxx.Name
                    MyW1(nWall).MyBoxSheet.SheetEquivalent.Sxx = vl
                Case TXT_BoxSheet_h.Name
                    MyW1(nWall).MyBoxSheet.SheetEquivalent.h = vl
                Case TXT_BSheetBase_h.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.h = vl
                Case TXT_BSheetBase_b.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.b = vl
                Case TXT_BSheetBase_A.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.A = vl
                Case TXT_BSheetBase_tf.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.Tf = vl
                Case TXT_BSheetBase_tw.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.Tw = vl
                Case TXT_BSheetBase_alpha.Name
                    MyW1(nWall).MyBoxSheet.MyBaseSheet.Alpha = vl
            End Select
        Catch ex As Exception
        End Try
        ' The error icon is cleared whether or not the store succeeded, because the empty Catch
        ' lets execution reach this line in every case.
        Me.ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Handles both box sheet combos. The wall class decides which sheet table ReadFromDatabase
    ''' uses: class 31 gives SheetType 0 and class 32 gives 1. Any other class leaves SheetType at
    ''' its Integer default of 0, so for example class 40 reads with type 0.
    ''' </summary>
    Private Sub CBX_BoxSheetPile1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_BoxSheet.SelectedIndexChanged, CBX_BoxSheets1.SelectedIndexChanged
        Dim indx As Integer
        Dim MyDes As String = " "
        Dim found As Boolean
        Dim nWall As Integer = LST.SelectedIndex
        indx = sender.SelectedIndex
        If indx >= 0 And Not InitVals Then
            MyDes = sender.Text
            Dim SheetType As Integer
            Select Case MyW1(nWall).WallTypeClassIndex
                Case 31
                    SheetType = 0
                Case 32
                    SheetType = 1
            End Select
            Dim MyBoxSheetPile As New MOD_BoxSheetPiles.BoxSheetPile
            found = MyBoxSheetPile.ReadFromDatabase(MyDes, Project3D.GeneralInfo, SheetType)
            If found Then
                ' Copy receives the selected wall's MyBoxSheet. The form is later refreshed from
                ' that same wall object, so what is shown is whatever the wall holds after Copy
                ' and any auto-dimensioning.
                MyBoxSheetPile.Copy(MyW1(nWall).MyBoxSheet)
                If CHK_AutoDimension.Checked And Not InitVals Then
                    ' The spacing argument is False here, while the sheet pile and soldier pile
                    ' paths pass AskAutoDimensionSpacingB.
                    AutoDimensionWall(MyW1(nWall).WallType, MyW1(nWall), False)
                End If
                Call UpdateBoxSheetPileForm(MyW1(nWall).MyBoxSheet)
            End If

        End If
    End Sub
    Private Sub CBX_BoxSheetPile1_KeyDown(sender As Object, e As KeyEventArgs) Handles CBX_BoxSheet.KeyDown
        If e.KeyValue.ToString = "13" Then
            Try
                Dim MyDES As String = sender.text
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Looks up a sheet pile by designation in the project's unit system and makes it the selected
    ''' wall's Sheet. The wall width W is derived from the sheet height as Math.Round(h * ConvDX,
    ''' 3); for example h = 12.3456 with ConvDX = 1 gives W = 12.346.
    ''' </summary>
    Private Sub SectionGetSheet(ByRef MyDES As String, ByRef sender As Object)
        Dim MySht As SheetPile
        Try
            nLST = LST.SelectedIndex
            Call GetSheetPileFromDatabase(MyDES, MySht, Project3D.GeneralInfo.UnitSystem, True, -1)
            MyW1(nLST).Sheet = MySht
            MyW1(nLST).W = Math.Round(MySht.h * Project3D.GeneralInfo.ConvDX, 3)
            Dim dd As Double = MyW1(nLST).Sheet.Tw
            dd = MySht.Tw
            ' The form is shown once with the raw lookup result. After GetWall and any
            ' auto-dimensioning it is shown again from the wall's own Sheet, so the final boxes
            ' reflect any change those calls made.
            Call UpdateSheetPileForm(MySht)
            CBX_SheetPile1A.Text = sender.Text
            Call GetWall(MyW1(nLST), -1, Project3D)
            If CHK_AutoDimension.Checked And Not InitVals Then
                AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
            End If
            Call UpdateSheetPileForm(MyW1(nLST).Sheet)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' On Enter, reads the typed section using the steel member type of the wall's class. The wall
    ''' is taken from the nLST index as it was last set, because LST is not read here. Wide flange
    ''' and member types 3 and 4 look up the raw text, with an empty text replaced by a single
    ''' space.
    ''' </summary>
    Private Sub CBX_SoldierPile_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SteelSection.KeyPress, CBX_SoldierPile1.KeyPress
        Dim MyDES As String
        Dim MyBEam As New SteelBeam
        MyDES = Sender.text
        MyDES = MyDES.ToUpper
        If e.KeyChar() = ChrW(Keys.Enter) Then
            Select Case WallTypeClasses(MyW1(nLST).WallTypeClassIndex).SteelBeamType
                Case MOD_WallTypeClass.SteelMemberType.Wideflange
                    Dim MyMem As String = " "
                    MyMem = Sender.Text
                    If MyMem = "" Then MyMem = " "
                    MOD_SteelBeams.GetSteelBeamFromDataBaseNew(MyMem, MyBEam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
                    UpdateSoldierPileForm(MyBEam)
                    MyW1(nLST).Beam = MyBEam
                    MyW1(nLST).Beam.Name = MyMem
                Case 3, 4
                    Dim MyMem2 As String = " "
                    MyMem2 = Sender.Text
                    If MyMem2 = "" Then MyMem2 = " "
                    MOD_SteelBeams.GetSteelBeamFromDataBaseNew(MyMem2, MyBEam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
                    UpdateSoldierPileForm(MyBEam)
                    MyW1(nLST).Beam = MyBEam
                    MyW1(nLST).Beam.Name = MyMem2
                ' Circular hollow sections are not read from the steel table. The upper-cased text
                ' becomes the section name and designation, and PipeSectionEnter receives it
                ' together with the concrete-fill tick.
                Case MOD_WallTypeClass.SteelMemberType.CircularHollow
                    MyW1(nLST).Beam.Section = MyDES
                    MyW1(nLST).Beam.DES = MyDES
                    PipeSectionEnter(MyDES, CHK_FillConc.Checked)
                Case MOD_WallTypeClass.SteelMemberType.Square_Hollow
                    If MOD_SteelBeams.HSS_Beam_FromDataBase(MyDES, MyBEam, Project3D.DesignSections(nDesignSection).SizeStandard, Project3D.GeneralInfo.UnitSystem) Then
                        UpdateSoldierPileForm(MyBEam)
                        MyW1(nLST).Beam = MyBEam
                        MyW1(nLST).Beam.Name = MyDES
                        ' A found square hollow section leaves here, so UpdateMyWallForm runs only
                        ' for the other member types or when the hollow section lookup fails.
                        Exit Sub
                    End If
            End Select

            UpdateMyWallForm(MyW1(nLST), Project3D)
        End If
    End Sub
    ''' <summary>
    ''' Shared by the soldier pile and pipe combos. It runs the lookup only for a real item and only
    ''' while InitVals is off.
    ''' </summary>
    Private Sub CBX_SoldierPile1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SoldierPile1.SelectedIndexChanged, CBX_Pipe.SelectedIndexChanged
        Dim indx As Integer
        Dim MyDES As String = " "
        indx = sender.SelectedIndex
        If indx >= 0 Then MyDES = sender.Text
        If indx >= 0 And Not InitVals Then
            Call ScanAndUpdateSoldierPileDesignation(MyDES, sender)
        End If
    End Sub
    Private Sub CBX_SteelSection_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_SteelSection.SelectedIndexChanged
        Dim indx As Integer
        Dim MyDES As String = " "
        indx = sender.SelectedIndex
        If indx >= 0 And Not InitVals Then
            MyDES = sender.Text
            ' Only mirrors the choice into CBX_SoldierPile1. That combo's own handler does the
            ' lookup if its selected index changes.
            CBX_SoldierPile1.Text = MyDES
        End If
    End Sub
    ''' <summary>
    ''' Picks the lookup by the wall's current Beam.Type. Type 1 is handled as a pipe and type 2 as
    ''' a hollow section read from the design section's size standard. Any other type reads the
    ''' general steel table. InitVals is held True while the method runs so the combo updates it
    ''' causes do not re-enter the lookup.
    ''' </summary>
    Private Sub ScanAndUpdateSoldierPileDesignation(ByRef MyDES As String, ByVal sender As Object)
        Dim MyBEam As SteelBeam
        ' Found starts True, and only the Case Else path changes it. Types 1 and 2 therefore
        ' always go on to sync the combos and rebuild the wall.
        Dim Found As Boolean = True
        nLST = LST.SelectedIndex
        InitVals = True
        Try
            MyBEam.Type = MyW1(nLST).Beam.Type
            Select Case MyBEam.Type
                Case 1
                    Dim MyMem As String = MyDES
                    MyMem = MyDES
                    Call PipeSectionEnter(MyMem, CHK_FillConc.Checked)
                    MyMem = MyMem
                    MyW1(nLST).Beam.DES = MyDES
                Case 2
                    If MOD_SteelBeams.HSS_Beam_FromDataBase(MyDES, MyBEam, Project3D.DesignSections(nDesignSection).SizeStandard, Project3D.GeneralInfo.UnitSystem) Then
                        UpdateSoldierPileForm(MyBEam)
                        InitVals = True
                        MyW1(nLST).Beam = MyBEam
                        MyW1(nLST).Beam.Name = MyDES
                    End If
                Case Else
                    Found = MOD_SteelBeams.GetSteelBeamFromDataBaseNew(MyDES, MyBEam, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
                    If Found Then
                        UpdateSoldierPileForm(MyBEam)
                    End If
            End Select
            If Found Then
                InitVals = True
                CBX_SoldierPile1.Text = MyDES
                InitVals = True
                CBX_SteelSection.Text = MyDES
                InitVals = True
                CBX_Pipe.Text = MyDES
                ' InitVals is cleared only after all three combos are set, so their handlers skip.
                ' GetWall and auto-dimensioning then run with normal handler behaviour.
                InitVals = False
                Call GetWall(MyW1(nLST), -1, Project3D)
                If CHK_AutoDimension.Checked Then
                    Call AutoDimensionWall(MyW1(nLST).WallType, MyW1(nLST), AskAutoDimensionSpacingB)
                End If
            End If

            ' InitVals is raised again while the whole wall form is redrawn. The reset after the
            ' Try lowers it even when an exception was swallowed.
            InitVals = True
            UpdateMyWallForm(MyW1(nLST), Project3D)
        Catch ex As Exception
        End Try
        InitVals = False
    End Sub
    ''' <summary>
    ''' Writes a steel beam's section properties into the soldier pile boxes. The depth D fills both
    ''' the section depth and the pipe outside diameter box. The concrete-fill tick comes from the
    ''' wall at nLST rather than from the beam passed in.
    ''' </summary>
    Private Sub UpdateSoldierPileForm(ByVal MyBM As SteelBeam)
        Dim MyDES As String = " "
        TXT_Asp.Text = MyBM.A
        TXT_Bfsp.Text = MyBM.bf
        TXT_CwSP.Text = MyBM.Cw
        TXT_Dsp.Text = MyBM.D
        TXT_tfSP.Text = MyBM.tf
        TXT_TwSP.Text = MyBM.tw
        TXT_SxxSP.Text = MyBM.Sxx
        TXT_SyySP.Text = MyBM.Syy
        TXT_IxxSP.Text = MyBM.Ixx
        TXT_IyySP.Text = MyBM.Iyy
        TXT_kSP.Text = MyBM.k
        TXT_ZxxSP.Text = MyBM.Zxx
        TXT_ZyySP.Text = MyBM.Zyy
        TXT_JSP.Text = MyBM.J
        TXT_WSP.Text = MyBM.W
        TXT_Pipe_OD.Text = MyBM.D
        TXT_Pipe_Tp.Text = MyBM.tP
        TXT_rXSP.Text = MyBM.rX
        TXT_rYSP.Text = MyBM.rY

        TXT_rTSP.Text = MyBM.rT
        CHK_FillConc.Checked = MyW1(nLST).FillWConcrete
    End Sub


End Class
End Namespace
