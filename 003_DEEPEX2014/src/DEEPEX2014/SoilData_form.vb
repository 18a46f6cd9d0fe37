' Edits the project's soils through a working copy. UpdateSoilsForm copies Project3D.Soils entries
' 1 to N into MySoils and lists their names in SoilList1. TransferSoiltoPanel(n) fills the
' controls from MySoils(n), and the click handlers write edits back to the soil at list index + 1.
' BTNOk_Click compares MySoils with Project3D.Soils, asks before clearing calculated sections,
' then commits through GetSoils(1) and updates borings, layer lines and the 3D model. MySoils,
' Nsoils and Project3D are shared by all of these, so UpdateSoilsForm must run before a soil is
' shown or committed.
Imports System.ComponentModel
Imports MathNet.Numerics
Imports DEEPEX2014.MODsoils
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits Form

    ''' <summary>
    ''' Fills every control on the panel from MySoils(n), where n is a soil slot (list index + 1),
    ''' not a list index. Numeric fields go into Text through Visual Basic's implicit conversion, so
    ''' they appear in the current culture's number format.
    ''' </summary>
    Private Sub TransferSoiltoPanel(n As Integer)

        ' SoilType is used directly as the combo index, and only type 1 unlocks the two drainage
        ' check boxes.
        CBX_SoilType.SelectedIndex = MySoils(n).SoilType
        If MySoils(n).SoilType = 1 Then
            CHK_Undrained.Enabled = True
            CHK_IsDrained.Enabled = True
        Else
            CHK_Undrained.Enabled = False
            CHK_IsDrained.Enabled = False
        End If

        TXTname.Text = MySoils(n).Name
        ' If reading Description throws, the box gets a single space and the load carries on.
        Try
            TXT_Describe.Text = MySoils(n).Description
        Catch ex As Exception
            TXT_Describe.Text = " "
        End Try
        TXTc.Text = MySoils(n).c
        TXTfr.Text = MySoils(n).FR
        TXT_Fru.Text = MySoils(n).FRu
        TXT_FRcv.Text = MySoils(n).yAngle
        TXTgd.Text = MySoils(n).gd
        TXTgt.Text = MySoils(n).gt
        BTNColor.BackColor = MySoils(n).Color
        CHKvary.Checked = MySoils(n).UseInVariation
        TXT_kx.Text = MySoils(n).Kx
        TXT_Ky.Text = MySoils(n).Kz
        TXT_Su.Text = MySoils(n).Su
        TXT_Bond.Text = MySoils(n).Bond
        TXT_BondNails.Text = MySoils(n).BondNails
        TXT_BondWalls.Text = MySoils(n).BondConcreteWalls
        LST_Model.SelectedIndex = MySoils(n).Model
        ' The check box set here follows IsUndrained alone, and IsDrained is not read.
        If MySoils(n).IsUndrained Then
            CHK_Undrained.Checked = True
        Else
            CHK_IsDrained.Checked = True
        End If
        TXT_Eload.Text = MySoils(n).E
        TXT_rEur.Text = MySoils(n).rEur
        TXT_Eoed.Text = MySoils(n).Eoed
        TXT_v.Text = MySoils(n).v
        TXT_vur.Text = MySoils(n).vur
        TXT_m.Text = MySoils(n).m
        TXT_Cc.Text = MySoils(n).Cc
        TXT_Cr.Text = MySoils(n).Cr
        TXT_Cv.Text = MySoils(n).Cv
        TXT_Ch.Text = MySoils(n).Ch
        TXT_Kreese.Text = MySoils(n).kReese
        TXT_e50.Text = MySoils(n).e50
        TXT_f.Text = MySoils(n).f
        TXT_rKur.Text = MySoils(n).rKur
        TXT_KaCV.Text = MySoils(n).KaCV
        TXT_KpCV.Text = MySoils(n).KpCV
        TXT_KpP.Text = MySoils(n).KpP
        TXT_KaP.Text = MySoils(n).KaP
        TXT_rKur.Text = MySoils(n).rKur
        TXT_Kwu.Text = MySoils(n).Kwu
        TXT_KsNails.Text = MySoils(n).Ks_Nails
        TXT_AlphaH.Text = MySoils(n).Coefh
        TXT_AlphaV.Text = MySoils(n).Coefv
        TXT_KoNC.Text = MySoils(n).KoNC
        TXT_nOCR.Text = MySoils(n).nOCR
        TXT_Pref.Text = MySoils(n).Pref
        TXT_MinSh.Text = MySoils(n).MinSh
        TXT_minKa.Text = MySoils(n).MinK
        TXT_Eu.Text = MySoils(n).Eu
        TXT_nHammer.Text = MySoils(n).nHammer
        CHK_UseParatieResistance.Checked = MySoils(n).UseParatieResistance
        ' Cleared on purpose: the option's box is hidden (SoilData.11.Designer.vb) and the soil
        ' text loader clears it as well (modSoils.3.vb).
        MySoils(n).UseParatieResistance = False

        ' An angle equal to FR is shown as the word "Omitted" instead of a number. For example, FR
        ' 30 and FRcv 30 display "Omitted", while FRcv 32 displays 32. The same rule applies to
        ' FRpeak below.
        If MySoils(n).FRcv = MySoils(n).FR Then
            TXT_FRcv.Text = "Omitted"
        Else
            TXT_FRcv.Text = MySoils(n).FRcv
        End If
        If MySoils(n).FRpeak = MySoils(n).FR Then
            TXT_FRpeak.Text = "Omitted"
        Else
            TXT_FRpeak.Text = MySoils(n).FRpeak
        End If
        TXT_OCR.Text = MySoils(n).OCR
        ' This fails when the current section has no staging or water data. The label is then
        ' cleared.
        Try
            ' The label shows gt minus the water unit weight of the first stage of the current
            ' design section, rounded to three places; gt 20 with g 9.81 gives 10.19.
            LAB_GammaB.Text = Math.Round(MySoils(n).gt - Project3D.DesignSections(nDesignSection).Staging(0).Water.g, 3)
        Catch ex As Exception
            LAB_GammaB.Text = ""
        End Try
        WriteTextBox(MySoils(n).nSPT, TXT_SPTave, 0, True)
        WriteTextBox(MySoils(n).SVeff, TXT_SVeff, 0, False)
        WriteTextBox(MySoils(n).SVtot, TXT_SVtot, 0, False)
        WriteTextBox(MySoils(n).PIindex, TXT_PIindex, 0, True)
        WriteTextBox(MySoils(n).N60, TXT_N60, 0, False)
        WriteTextBox(MySoils(n).D50, TXT_D50, 0, False)
        WriteTextBox(MySoils(n).DR, TXT_DR, 0, False)
        WriteTextBox(MySoils(n).qC, TXT_ConeQtip, 0, True)
        WriteTextBox(MySoils(n).qS, TXT_ConeQshaft, 0, True)
        WriteTextBox(MySoils(n).qNK, TXT_ConeN, 0, False)
        WriteTextBox(MySoils(n).PL, TXT_PL, 0, False)
        WriteTextBox(MySoils(n).Cu, TXT_Cu, 0, False)
        WriteTextBox(MySoils(n).Ccc, TXT_Ccc, 0, False)
        WriteTextBox(MySoils(n).D10, TXT_D10, 0, False)
        WriteTextBox(MySoils(n).D30, TXT_D30, 0, False)
        WriteTextBox(MySoils(n).D60, TXT_D60, 0, False)
        WriteTextBox(MySoils(n).eVoid, TXT_eVoid, 0, False)
        WriteTextBox(MySoils(n).PLlimit, TXT_PLlimit, 0, False)
        WriteTextBox(MySoils(n).LLlimit, TXT_LLimit, 0, False)
        WriteTextBox(MySoils(n).gSolids, TXT_gSolids, 0, False)

        TXT_pPRES_DRY.Text = MySoils(n).pPRES_DRY
        TXT_pPRES_WET.Text = MySoils(n).pPRES_WET

        ' SpringType 0 selects the Eu option, and any other value selects Kwu.
        If MySoils(n).SpringType = 0 Then
            RB_Clay_EU.Checked = True
        Else
            RB_Clay_Kwu.Checked = True
        End If

        ' Type 1 enables the simple clay group, and other types leave its Enabled state unchanged
        ' here.
        If MySoils(n).SoilType = 1 Then
            GRB_SimpleClay.Enabled = True
        End If

        ' The trackbars use the unit system of design section 0 whatever section is current. Any
        ' exception is swallowed so the remaining fields still load.
        Try
            Soil_ToTrackbars(MySoils(n), Project3D.DesignSections(0).ProjectInfo.UnitSystem)
        Catch
        End Try

        CHK_UseSuSVE.Checked = MySoils(n).UseClaySVEslope
        TXT_SuStart.Text = MySoils(n).SuStart
        TXT_fClaysSuSVE.Text = MySoils(n).fClaySVEslope

        TXT_Go.Text = MySoils(n).Go
        TXT_g70.Text = MySoils(n).g70
        TXT_e0.Text = MySoils(n).e0

        GroupBox4.Enabled = True
        UpdateLateralPYpileModelData(MySoils(n))
        CBX_CHARACTER.SelectedIndex = MySoils(n).SandCharacter
        CBX_KnownSoil.SelectedIndex = MySoils(n).KnownSoilType
        CBX_RockStrengthType.SelectedIndex = MySoils(n).RockStrengthModel

        UpdateHoekBrownOpts(MySoils(n))
        TXT_RockQu.Text = MySoils(n).RockQu
        TXT_RQD.Text = MySoils(n).RQD
        TXT_Krm.Text = MySoils(n).Krm
        CHK_JointsOpen.Checked = MySoils(n).Rock_JointsOpen
        TXT_qBearingULT.Text = MySoils(n).qBearingULT

        CBX_Anisotropy.SelectedIndex = MySoils(n).AnisotropyModel
        CHK_UseUnsat.Checked = MySoils(n).HasUnsatParameters

    End Sub  'TransferSoiltoPanel
    ''' <summary>
    ''' Rebuilds the working copy and the list from Project3D.Soils, whose slot 0 is not listed.
    ''' With 4 entries, Nsoils becomes 3, the list shows three names, and MySoils(1) to MySoils(3)
    ''' hold copies while MySoils(0) is a blank Soil.
    ''' </summary>
    Sub UpdateSoilsForm(i As Integer)
        Dim lNsoils As Integer
        ' Nsoils is shared with BTNOk_Click, which loops 1 to Nsoils when comparing.
        Nsoils = Project3D.Soils.Count - 1
        lNsoils = Nsoils
        'Cleanup form of previous data so we can redisplay new
        SoilList1.Items.Clear()
        ' The array is resized to upper bound Nsoils before any slot is replaced, so stale entries
        ' past the new count are dropped.
        Soil.RedimPreserve(MySoils, lNsoils, False)
        MyNsoils = Nsoils
        MySoils(0) = New Soil(False)
        For j As Integer = 1 To lNsoils
            ' Each slot gets a fresh Soil before CopyTo, so edits in the form work on MySoils and
            ' not on the project's objects.
            MySoils(j) = New Soil(False)
            SoilList1.Items.Add(Project3D.Soils(j).Name.ToString)
            Project3D.Soils(j).CopyTo(MySoils(j), False, False)
        Next j

    End Sub 'UpdateSoilform
    ''' <summary>
    ''' Sets unit captions and rescales the unit-weight, c and Su trackbars. Value 1 uses fixed
    ''' imperial captions, and any other value reads the units from Project3D.GeneralInfo.
    ''' </summary>
    Sub UpdateSoilUnits(i As Integer)

        Dim lUnitC, lUnitAngle, lUnitSpeed, lUnitDensity As String
        Dim lUnitK As String = ""
        If i = 1 Then

            lUnitK = "ksf"
            ' Names and contents differ here: lUnitC carries the unit-weight unit, and lUnitAngle
            ' carries the c unit shown on the LAB_C labels.
            lUnitC = "pcf"
            lUnitAngle = "psf"
            lUnitSpeed = "ft/sec"
            lUnitDensity = "kcf"

        Else
            lUnitK = Project3D.GeneralInfo.UnitS
            lUnitC = Project3D.GeneralInfo.UnitgMat
            lUnitAngle = Project3D.GeneralInfo.UnitC
            lUnitSpeed = Project3D.GeneralInfo.UnitL & "/sec"
            lUnitDensity = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"

        End If
        LAB_C.Text = lUnitAngle
        LAB_c2.Text = lUnitAngle
        LAB_C4.Text = lUnitAngle

        LAB_g1.Text = lUnitC
        LAB_g2.Text = lUnitC
        LAB_K1.Text = lUnitSpeed
        LAB_K2.Text = lUnitSpeed
        LAB_S1.Text = lUnitK
        LAB_S3.Text = lUnitK
        LAB_S5.Text = lUnitK
        LAB_S6.Text = lUnitK
        LAB_S7.Text = lUnitK
        LAB_S10.Text = lUnitK
        LAB_S11.Text = lUnitK
        LAB_S8.Text = lUnitK
        LAB_S61.Text = lUnitK
        LAB_S12.Text = lUnitK

        LAB_KC1.Text = lUnitDensity
        LAB_Kc2.Text = lUnitDensity
        LAB_Kc4.Text = lUnitDensity

        LAB_Bond.Text = Project3D.GeneralInfo.UnitQ
        LAB_BOND2.Text = Project3D.GeneralInfo.UnitQ
        Label136.Text = Project3D.GeneralInfo.UnitQ
        LAB_FC1.Text = Project3D.GeneralInfo.UnitFy
        LAB_f1.Text = Project3D.GeneralInfo.UnitFSUB
        LBL_FU18.Text = Project3D.GeneralInfo.UnitS
        LAB_S20.Text = Project3D.GeneralInfo.UnitS
        Label19.Text = lUnitK
        Label39.Text = Project3D.GeneralInfo.UnitL & "2/day"
        Label38.Text = Project3D.GeneralInfo.UnitL & "2/day"
        ' Trackbar ranges are rescaled only from 2 up, so value 1 keeps the ranges set elsewhere.
        ' Every value uses the ratio r = UnitConvert(1) / UnitConvert(i - 1). At i = 2 the ratio
        ' is 1, so TRC_Gt runs 170 to 230 against labels 17 to 23. The bar therefore moves in
        ' tenths of the labelled unit.
        If i >= 2 Then
            TRC_Gt.SmallChange = CInt(Math.Round(1.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0))
            TRC_Gt.TickFrequency = CInt(Math.Round(10.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0))
            TRC_Gt.Minimum = CInt(Math.Round(170.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0))

            TRC_Gt.Maximum = CInt(Math.Round(230.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0))
            LAB_GG1.Text = Math.Round(17.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG2.Text = Math.Round(18.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG3.Text = Math.Round(19.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG4.Text = Math.Round(20.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG5.Text = Math.Round(21.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG6.Text = Math.Round(22.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)
            LAB_GG7.Text = Math.Round(23.0 * UnitConvert(1).g / UnitConvert(i - 1).g, 0)

            ' The c bar runs from 0 to round(100r), with ticks every round(25r) matching the 25 to
            ' 100 labels. The Su bar below works the same way, from 0 to round(400r) with ticks
            ' every round(50r).
            LAB_CC2.Text = Math.Round(25.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_CC3.Text = Math.Round(50.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_CC4.Text = Math.Round(75.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_CC5.Text = Math.Round(100.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            TRC_C.SmallChange = CInt(Math.Round(1.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))
            TRC_C.TickFrequency = CInt(Math.Round(25.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))

            TRC_C.Minimum = 0
            TRC_C.Maximum = CInt(Math.Round(100.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))
            LAB_SS1.Text = Math.Round(100.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_SS2.Text = Math.Round(200.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_SS3.Text = Math.Round(300.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)
            LAB_SS4.Text = Math.Round(400.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0)

            TRC_Su.SmallChange = CInt(Math.Round(1.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))
            TRC_Su.TickFrequency = CInt(Math.Round(50.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))

            TRC_Su.Minimum = CInt(Math.Round(0.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))
            TRC_Su.Maximum = CInt(Math.Round(400.0 * UnitConvert(1).c / UnitConvert(i - 1).c, 0))

        End If

    End Sub
    ''' <summary>
    ''' Writes to slot SelectedIndex + 1, so with no list selection the colour lands in the blank
    ''' slot 0.
    ''' </summary>
    Private Sub BTNColor_Click_1(sender As Object, e As EventArgs) Handles BTNColor.Click
        Dim ColorDlg As ColorDialog = New ColorDialog
        Dim q As Integer
        q = SoilList1.SelectedIndex + 1
        ColorDlg.AnyColor = True
        ColorDlg.FullOpen = True
        ColorDlg.AllowFullOpen = True
        ColorDlg.ShowHelp = True
        ColorDlg.Color = BTNColor.BackColor
        ColorDlg.ShowDialog()
        ' ShowDialog's result is not checked. After Cancel, ColorDlg.Color still holds the colour
        ' set from the button, so the button and the soil keep their colour.
        BTNColor.BackColor = ColorDlg.Color
        MySoils(q).Color = BTNColor.BackColor
    End Sub  'BTNColor_CLick

    ''' <summary>
    ''' Commits the edits. A prompt is shown only when the soils differ from the project and at
    ''' least one design section has been calculated.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim s As String
        Dim q As Integer
        Dim lModels As Boolean = True
        Dim lCalc As Boolean

        Auto_SoilKP = CHK_Auto_KaKP.Checked
        Auto_SoilKP_Caquot = CHK_Caquot_KeriselKP.Checked
        Dim result As Boolean
        Dim caption As String
        ' lModels stays True only if the counts match and every soil from 1 to Nsoils compares
        ' equal. Any exception during the comparison also counts as a change.
        Try
            If Project3D.Soils.Count <> MySoils.Count Then
                lModels = False
                Exit Try
            End If
            For q = 1 To Nsoils
                result = CompareSoils(MySoils(q), Project3D.Soils(q))
                If result = False Then
                    lModels = False
                    Exit Try
                End If
            Next q
        Catch ex As Exception
            lModels = False
        End Try

        For q = 0 To Project3D.DesignSections.GetUpperBound(0)
            If Project3D.DesignSections(q).IsCalculated Then
                lCalc = True
                Exit For
            End If
        Next q

        If lModels = False And lCalc Then
            s = "New soil information on existing layers has been entered." & vbCrLf
            s = s & "This will reset analysis results. " & vbCrLf
            s = s & "Do you want to proceed?"
            caption = MyProgName & ":  Warning"
            ' Language 1 replaces both the message and the caption with Italian text.
            If LangNumber = 1 Then
                s = "Sono state effettuate alcune modifiche ai parametri del terreno. Questa azione cancellerà i risultati dell'analisi precedente." & vbCrLf
                s = s & "Si desidera procedere? "
                caption = MyProgName & ":  Avviso"
            End If

            ' q is reused to hold the message box result.
            q = MsgBox(s, MsgBoxStyle.OkCancel, caption)
            If q = vbOK Then
                ResetCalculatedDesignSection(Project3D.DesignSections)
            Else
                ' On Cancel, the Ko reset and the test-data toggle still apply, but nothing is
                ' committed and the form stays open.
                Soil.ResetKoForClaysIfZero(Project3D.Soils)
                Show_SoilTestData = TOG_ShowTestData.Pressed
                Exit Sub
            End If
        End If

        ' GetSoils runs before borings and layer lines are updated from MyOriginalSoilNumber, and
        ' all sections are reset only after those updates.
        GetSoils(1)

        UpdateBoringsforNewSoils(MyOriginalSoilNumber, Project3D)

        UpdateLayerLinesforNewSoils(MyOriginalSoilNumber, Project3D.DesignSections, Project3D.Soils)

        Soil.ResetKoForClaysIfZero(Project3D.Soils)


        Show_SoilTestData = TOG_ShowTestData.Pressed

        Project3D.ResetALLDesignSections()
        Project3D.update3DFEM(11)

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Only hides the form. Project3D.Soils is not touched here, and the next UpdateSoilsForm
    ''' rebuilds MySoils from it.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Keeps IsDrained and IsUndrained opposite for the selected soil. When nothing is selected, j
    ''' is 0 and the handler exits early.
    ''' </summary>
    Private Sub CHK_Undrained_Clicked(sender As Object, e As EventArgs) Handles CHK_Undrained.Click

        Dim j As Integer
        j = SoilList1.SelectedIndex + 1
        If j < 1 Then Exit Sub
        If CHK_Undrained.Checked Then
            MySoils(j).IsDrained = False
            MySoils(j).IsUndrained = True
        Else
            MySoils(j).IsDrained = True
            MySoils(j).IsUndrained = False
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the box into UseInVariation for the selected soil, and does nothing when no soil is
    ''' selected.
    ''' </summary>
    Private Sub CHKvary_Clicked_1(sender As Object, e As EventArgs) Handles CHKvary.Click
        Dim j As Integer

        j = SoilList1.SelectedIndex + 1
        If j < 1 Then Exit Sub
        If CHKvary.Checked Then
            MySoils(j).UseInVariation = True
        Else
            MySoils(j).UseInVariation = False

        End If
    End Sub  'CHKvary_Clicked


End Class
End Namespace
