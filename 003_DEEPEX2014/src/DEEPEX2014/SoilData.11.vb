' A partial soil-properties form that localizes its context menus and ties its controls to the
' selected soil in MySoils, found as SoilList1.SelectedIndex + 1. Estimate handlers for plastic
' limit from SPT, subgrade modulus and Rankine Ka/Kp write results into that soil and echo them to
' text boxes. Other handlers show, hide or enable groups by soil type, drainage and model choice.
' A single soil can be saved to or loaded from a .DEEPS text file through SoilToDatabase and
' SoilFromDatabase, with "~" as separator and file number 189.
Namespace DEEPEX2014
Partial Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the form-wide localization first, then localizes each entry of every context menu,
    ''' keyed by this form's name; each entry in these Items collections must be a ToolStripMenuItem
    ''' because the loop variable is typed that way.
    ''' </summary>
    Private Sub InitFormLocale()
      Call MOD_Localization.InitFormLocale(Me)
      For Each tItem As ToolStripMenuItem In CNTM_ATM.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_Bond.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next

      For Each tItem As ToolStripMenuItem In CNTM_Cohesion.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_DR_Estimate.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_AlphaH.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_AlphaV.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_EUR.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_Evc.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_EXP.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_Est_Ko.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_Kx.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EST_Kz.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EstKa.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_EstKp.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_Eu.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_FR_Calc.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_FrCV_Clay.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      ' CNTM_FrCV_Clay1 is passed directly instead of looped over, so it is localized as one menu
      ' item.
      Call InitToolMenuItem(CNTM_FrCV_Clay1, Me.Name)
      For Each tItem As ToolStripMenuItem In CNTM_FRcv_Estimate.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_FRpeak_EstClay.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_FRpeak_Estimate.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_Gsat.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_n60.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_Poisson.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next
      For Each tItem As ToolStripMenuItem In CNTM_PoissonClay.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next

      For Each tItem As ToolStripMenuItem In CNTM_Su_Est.Items
        Call InitToolMenuItem(tItem, Me.Name)
      Next

    End Sub

    ''' <summary>
    ''' Shared by three menu items; each sender's Tag picks the estimation method, which
    ''' EstimatePLfromSPT uses together with the project unit system. The Text-to-Double conversion
    ''' throws on empty or non-numeric input, and any exception (including a bad soil index) shows
    ''' the same prompt and returns focus to the SPT box.
    ''' </summary>
    Private Sub PL_NSPT1_Click(sender As Object, e As System.EventArgs) Handles PL_NSPT1.Click, PL_NSPT2.Click, PL_NSPT3.Click
      Try
        Dim NspT As Double = TXT_SPTave.Text
        Dim MyTag As Integer = sender.tag
        Dim NewPl As Double = EstimatePLfromSPT(NspT, Project3D.GeneralInfo.UnitSystem, MyTag)
        Dim ns As Integer = SoilList1.SelectedIndex + 1
        ' The stored value is rounded to three decimals, and the text box shows that rounded value
        ' rather than the raw estimate.
        MySoils(ns).PL = Math.Round(NewPl, 3)
        TXT_PL.Text = MySoils(ns).PL
      Catch ex As Exception
        MsgBox("Please define Nspt first", , "Warning: SPT missing")
        TXT_SPTave.Focus()
      End Try
    End Sub

    Private Sub BTN_EstPlFromSPT_Click(sender As Object, e As EventArgs) Handles BTN_EstPlFromSPT.Click
      ' The popup position is the sum of the nested container offsets, placed 2 px to the right of
      ' the button; e.g. TabControl2.X 10, group box X 5, button X 100 and width 30 give
      ' 10+5+100+2+30 = 147.
      Dim locX As Integer = TabControl2.Location.X + EfgGroupBox5.Location.X + sender.location.x + 2 + sender.width
      Dim locY As Integer = TabControl2.Location.Y + EfgGroupBox5.Location.Y + sender.location.y + 23
      Try
        CNTM_PlFromSPT.Show(Me, locX, locY)

      Catch ex As Exception

      End Try
    End Sub

    Private Sub CHK_IsDrained_CheckedClicked(sender As Object, e As EventArgs) Handles CHK_IsDrained.Click
      Dim ns As Integer = SoilList1.SelectedIndex + 1
      ' With nothing selected SelectedIndex is -1, so ns is 0 and the handler stops.
      If ns < 1 Then Exit Sub
      ' The two flags are always set as opposites, so a soil is never both drained and undrained.
      If CHK_IsDrained.Checked = False Then
        MySoils(ns).IsDrained = False
        MySoils(ns).IsUndrained = True
      Else
        MySoils(ns).IsDrained = True
        MySoils(ns).IsUndrained = False
      End If
    End Sub
  
    ''' <summary>
    ''' Both flags start False, so Tag 0 enables only the Eu box, Tag 1 enables only the Kwu box,
    ''' and any other tag disables both. The handler runs for both buttons whenever either one's
    ''' checked state changes.
    ''' </summary>
    Private Sub RB_Clay_EU_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Clay_EU.CheckedChanged, RB_Clay_Kwu.CheckedChanged
      Dim uEu As Boolean
      Dim uKwu As Boolean
      Try
        Select Case sender.Tag
          Case 0
            uEu = True
          Case 1
            uKwu = True
        End Select
        TXT_Eu.Enabled = uEu
        TXT_Kwu.Enabled = uKwu
      Catch ex As Exception

      End Try
    End Sub

    ''' <summary>
    ''' A click on either button sets SpringType to 1 and stores the button's Tag as SimpleClayType;
    ''' any exception is ignored.
    ''' </summary>
    Private Sub RB_Clay_EU_Click(sender As Object, e As EventArgs) Handles RB_Clay_EU.Click, RB_Clay_Kwu.Click
      Try
        Dim ns As Integer = SoilList1.SelectedIndex + 1
        Dim spType As Integer = sender.tag
        MySoils(ns).SpringType = 1
        MySoils(ns).SimpleClayType = spType
      Catch ex As Exception

      End Try

    End Sub
  
    Private Sub CHK_EnableKaKp_CheckedChanged(sender As Object, e As EventArgs)
    End Sub
 
    ''' <summary>
    ''' When automatic Ka/Kp is checked, the manual Ka/Kp boxes and estimate buttons are disabled,
    ''' but only while the checkbox is visible. The springs group follows the same enabled state in
    ''' every case and is always made visible.
    ''' </summary>
    Private Sub CHK_Auto_KaKP_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Auto_KaKP.CheckedChanged
      Dim vis As Boolean = True
      If CHK_Auto_KaKP.Checked = True Then vis = False
      If CHK_Auto_KaKP.Visible = True Then
        TXT_KaCV.Enabled = vis
        TXT_KpCV.Enabled = vis
        TXT_KpP.Enabled = vis
        TXT_KaP.Enabled = vis
        BTN_KaP_Est.Enabled = vis
        BTN_Est_KpP.Enabled = vis
        BTN_KaCV_Est.Enabled = vis
        BTTN_Est_KpCV.Enabled = vis
      End If
      GRB_Springs.Enabled = vis
      GRB_Springs.Visible = True
      Label95.Visible = vis
    End Sub
  
    ''' <summary>
    ''' The form width is fitted to the right edge of whichever tab control is shown, plus a 15 px
    ''' margin.
    ''' </summary>
    Private Sub TOG_ShowTestData_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ShowTestData.PressedChanged
      If TOG_ShowTestData.Pressed = True Then
        Me.Width = TabControl2.Location.X + TabControl2.Width + 15
        TabControl2.Visible = True
      Else
        Me.Width = TabControl1.Location.X + TabControl1.Width + 15
        TabControl2.Visible = False
      End If
    End Sub
    ''' <summary>
    ''' LangNumber 1 selects the Italian prompt. Only a Yes answer recalculates; with No or Cancel
    ''' the panel is still refreshed from the selected soil.
    ''' </summary>
    Private Sub BTN_ResetToRankine_Click(sender As Object, e As EventArgs) Handles BTN_ResetToRankine.Click
      Dim msg As String
      Dim Titl As String
      If LangNumber = 1 Then
        Titl = MyProgName & ":  Attenzione: i valori correnti stanno per essere cambiati."
        msg = "Questa azione ricalcolerà Ka e Kp per tutti i terreni in accordo con la teoria di Rankine" & vbCrLf
        msg &= "(vedi la scheda Resistenza in Proprietà - Terreni)." & vbCrLf
        msg &= "I valori attuali di Ka e Kp saranno sostituiti." & vbCrLf
        msg &= "Si raccomanda sempre di eseguire quest'operazione quando si importa un modello" & vbCrLf
        msg &= "dalle versioni precedenti di Paratie." & vbCrLf
        msg &= "Vuoi proseguire?"
      Else
        Titl = "Warning: Existing values to be replaced."
        msg = "This action will recalculate the base Ka and Kp for all soils" & vbCrLf
        msg &= "according to Rankine (see Resistance Tab within soils dialog)." & vbCrLf
        msg &= "Existing Ka & Kp values will be replaced." & vbCrLf
        msg &= "It is recommended that you always perform this action when importing from WinPara." & vbCrLf
        msg &= "Would you like to proceed?"
      End If
      Dim n As Integer = MsgBox(msg, MsgBoxStyle.YesNoCancel, Titl)
      If n = vbYes Then
        ' Calculated design-section data is reset before every soil's Ka and Kp are recomputed; a
        ' failure in the Rankine step is ignored.
        Call ResetCalculatedDesignSection(Project3D.DesignSections)
        Try
          Call ResetSoilsToRankine(MySoils)
        Catch ex As Exception

        End Try
      End If
      ' The refresh runs whatever the answer was, so the panel matches MySoils after a possible
      ' reset.
      Try
        Dim nls As Integer = SoilList1.SelectedIndex
        nls += 1
        Call TransferSoiltoPanel(nls)
      Catch ex As Exception

      End Try

    End Sub
 
    ''' <summary>
    ''' The suggested file name comes from Project3D.Soils, while the saved content is serialized
    ''' from MySoils at the same index.
    ''' </summary>
    Private Sub tplSaveAs_Click(sender As Object, e As EventArgs) Handles BTN_DataBaseSave.Click
      Dim dl As New System.Windows.Forms.SaveFileDialog
      dl.Filter = "DeepEX soil data (*.DEEPS)""|*.DEEPS"
      dl.FilterIndex = 0
      dl.AddExtension = True
      Dim ns As Integer = SoilList1.SelectedIndex + 1
      dl.FileName = Project3D.Soils(ns).Name
      dl.InitialDirectory = ParentDirectory & "TXTdata\SoilDatabase"
      Dim RetVal As System.Windows.Forms.DialogResult = dl.ShowDialog
      If RetVal = DialogResult.OK Then
        ' File number 189 is closed before opening so an earlier handle on that number cannot
        ' block the open; it is closed again in the catch so a failed write leaves no handle open.
        Dim OPBUFF As Integer = 189
        Try
          ' The whole soil, along with the program version and general project info, is serialized
          ' into one "~"-delimited string and written as one line.
          Dim ss As String = SoilToDatabase(MySoils(ns), MyVersion, Project3D.GeneralInfo, "~")
          FileClose(OPBUFF)
          FileOpen(OPBUFF, dl.FileName, OpenMode.Output)
          PrintLine(OPBUFF, ss)
          FileClose(OPBUFF)
        Catch ex As Exception
          FileClose(OPBUFF)
          If LangNumber <> 1 Then
            Call MsgBox("Soil could not be saved: " & ex.Message, , MyProgName & ":  Note")
          Else
            Call MsgBox("Terreno non salvato: " & ex.Message, , MyProgName & ":  Nota")
          End If
        End Try
      End If
    End Sub

    Private Sub tplLoad_Click(sender As Object, e As EventArgs) Handles BTN_DataBase.Click
      Dim dl As New System.Windows.Forms.OpenFileDialog
      dl.Filter = "DeepEX soil data (*.DEEPS)""|*.DEEPS"
      dl.FilterIndex = 0
      dl.AddExtension = True
      dl.InitialDirectory = Application.StartupPath
      dl.InitialDirectory = ParentDirectory & "TXTdata\SoilDatabase"
      Dim RetVal As System.Windows.Forms.DialogResult = dl.ShowDialog
      If RetVal = DialogResult.OK And System.IO.File.Exists(dl.FileName) Then
        ' From here on, a failing statement is skipped and the handler continues, so read errors
        ' surface only through the parse result below.
        On Error Resume Next
        Dim ssLine As String = FileToString(dl.FileName, 189)
        FileClose(189)

        ' Parsing into a temporary soil means MySoils grows only when SoilFromDatabase reports
        ' success.
        Dim TmpSoil As New Soil(False)
        Dim rv As Boolean = SoilFromDatabase(ssLine, TmpSoil, Project3D.GeneralInfo, "~")
        If rv = True Then
          ' The new soil goes in at the old Count and the list selects Count - 1, matching the +1
          ' offset used elsewhere. For example, Count 4 puts the soil at MySoils(4), sets MyNsoils
          ' to 4 and selects list index 3.
          Dim ns As Integer = MySoils.Count
          MySoils.Add(New Soil(False))
          ' MyOriginalSoilNumber is grown in step with MySoils, and its entry for the imported
          ' soil is -1.
          MyOriginalSoilNumber.Add(-1)
          MyNsoils = ns
          TmpSoil.CopyTo(MySoils(ns), False, False)
          SoilList1.Items.Add(MySoils(ns).Name)
          SoilList1.SelectedIndex = ns - 1
          If LangNumber <> 1 Then
            Call MsgBox("Soil added from database", , MyProgName & ":  Note")
          Else
            Call MsgBox("Terreno importato correttamente", , MyProgName & ":  Conferma Importazione")
          End If
        Else
          If LangNumber <> 1 Then
            Call MsgBox("Soil could not be added from database", , MyProgName & ":  Note")
          Else
            Call MsgBox("Terreno no importato correttamente", , MyProgName & ":  No Importazione")
          End If
        End If
      End If
    End Sub
 
    Private Sub CHK_UseSuSVE_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSuSVE.CheckedChanged
      PAN_SuSVE.Enabled = CHK_UseSuSVE.Checked
    End Sub
 
    ''' <summary>
    ''' Index 1 is treated as clay, 2 as silt and 5 as rock, while 0, 3 and 4 all use the sand
    ''' handlers. The character combo appears only for index 0, the rock-strength combo only for
    ''' index 5, and RB_Clay_CheckedChanged gets True only for clay.
    ''' </summary>
    Private Sub CBX_SoilType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SoilType.SelectedIndexChanged
      Dim goClay As Boolean
      Dim goSand As Boolean = False
      Dim goRock As Boolean
      Dim goCHARACTER As Boolean
      If CBX_SoilType.SelectedIndex = 0 Then goCHARACTER = True
      GRB_CLAYS_FCV.Visible = True
      Select Case CBX_SoilType.SelectedIndex
        Case 0, 3, 4
          RB_Sand_CheckedChanged(True)
          RB_Sand_Clicked(True)
          GRB_CLAYS_FCV.Visible = True
        Case 2
          RB_Silt_CheckedChanged(True)
          RB_Silt_Clicked(True)
          GRB_CLAYS_FCV.Visible = True
        Case 1
          goClay = True
          RB_Clay_Clicked(True)
          GRB_CLAYS_FCV.Visible = True
        Case 5
          RB_Rock_CheckedChanged(True)
          RB_Rock_Clicked(True)
          goRock = True
      End Select
      CBX_CHARACTER.Visible = goCHARACTER
      CBX_RockStrengthType.Visible = goRock
      RB_Clay_CheckedChanged(goClay)
      Dim ns As Integer = SoilList1.SelectedIndex + 1
      ' UpdateLateralPYpileModelData runs before SoilType is assigned, so it sees the soil's
      ' previous type.
      Call UpdateLateralPYpileModelData(MySoils(ns))
      MySoils(ns).SoilType = CBX_SoilType.SelectedIndex
      ' For rock, the Hoek-Brown group is shown only when RockStrengthModel is 1, and the clay FCV
      ' group is hidden. Every other type hides Hoek-Brown, and GroupBox15 is shown exactly when
      ' Hoek-Brown is hidden.
      If MySoils(ns).SoilType = 5 Then
        Select Case MySoils(ns).RockStrengthModel
          Case 0
            GRB_HoekBrown.Visible = False
          Case 1
            GRB_HoekBrown.Visible = True
            GRB_CLAYS_FCV.Visible = False
        End Select
        GRB_CLAYS_FCV.Visible = False
      Else
        GRB_HoekBrown.Visible = False
      End If
      GroupBox15.Visible = Not (GRB_HoekBrown.Visible)
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' The flag is set on load and cleared only when the form is hidden.
      VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
      If Me.Visible = False Then
        VoiceOffForForm = False
      End If
    End Sub
 
    ''' <summary>
    ''' Strength inputs for the estimate default to c and FR. A clay (SoilType 1) uses Su with zero
    ''' friction, unless FRu is positive, in which case it uses c and FRu.
    ''' </summary>
    Private Sub BTN_EST_KVC_Click(sender As Object, e As EventArgs) Handles BTN_EST_KVC.Click
      Dim ns As Integer = SoilList1.SelectedIndex + 1
      Dim Su As Double = MySoils(ns).c
      Dim Fr As Double = MySoils(ns).FR
      If MySoils(ns).SoilType = 1 Then
        Su = MySoils(ns).Su
        Fr = 0
        If MySoils(ns).FRu > 0 Then
          Su = MySoils(ns).c
          Fr = MySoils(ns).FRu
        End If
      End If
      Dim frmEstKvc As New FRM_EstimateSubgradeModulus(Fr, Su)
      ' The estimated modulus is stored divided by rKur; e.g. kVc 20000 with rKur 4 stores f =
      ' 5000.
      If frmEstKvc.GetVals = True Then
        Dim kVc As Double = frmEstKvc.mVal
        MySoils(ns).f = kVc / MySoils(ns).rKur
        TXT_f.Text = MySoils(ns).f
      End If
    End Sub
    ''' <summary>
    ''' Each P-Y model radio button's Tag becomes the soil's PYmodel; ns below 1 means nothing is
    ''' selected.
    ''' </summary>
    Private Sub RB_PYmodelClick(sender As Object, e As EventArgs) Handles RB_PYpile_Model_RockWeak.Click, RB_PYpile_Model_ClaySoft.Click, RB_PYpile_Model_ClayW.Click, RB_PYpile_Model_ClayNW.Click, RB_PYpile_Model_SILT.Click, RB_PYpile_Model_Sand_Reese.Click, RB_PYpile_Model_Sand_API.Click
      Dim ns As Integer = SoilList1.SelectedIndex + 1
      If ns < 1 Then Exit Sub
      MySoils(ns).PYmodel = sender.Tag
    End Sub

  End Class
End Namespace
