' Copies the values typed into this form's text boxes onto the soil being edited, with one routine
' for each constitutive model's set of fields and one for the tailings parameters, which are also
' range-checked. It keeps the model combo box and the model tab pages in step, and marks the
' form's result through GetVals when the user presses OK. It also runs a triaxial soil test: it
' writes the material and test settings to soiltest.txt, starts FEMengine.exe and waits for it to
' exit, then reads OUTtriaxial.txt and plots the curve chosen in CBX_SoilTestPlot.
Namespace DEEPEX2014
Partial Friend Class FRM_femSoilMaterials
    Inherits System.Windows.Forms.Form


    Public Sub saveHSSoil()
        ' Su is written only when SoilType is 1, so other soils keep their stored Su. CDbl throws
        ' on text it cannot convert, which leaves every field before the bad one already written.
        If soils(SoilId).SoilType = 1 Then soils(SoilId).Su = CDbl(TXT_SH_SU.Text)
        soils(SoilId).c = CDbl(TXT_SH_C.Text)
        soils(SoilId).FR = CDbl(TXT_SH_PHI.Text)
        soils(SoilId).yAngle = CDbl(TXT_SH_PSI.Text)
        soils(SoilId).E = CDbl(TXT_SH_E50.Text)
        soils(SoilId).Eoed = CDbl(TXT_SH_Eoed.Text)
        ' Eur is stored as a ratio to E, so E must be assigned on the line above first. For
        ' example, Eur 90000 with E50 30000 stores rEur 3.
        soils(SoilId).rEur = CDbl(TXT_SH_Eur.Text) / soils(SoilId).E
        soils(SoilId).v = CDbl(TXT_SH_Vur.Text)
        soils(SoilId).m = CDbl(TXT_SH_m.Text)
        soils(SoilId).Pref = CDbl(TXT_SH_pref.Text)
        soils(SoilId).RFhs = CDbl(TXT_SH_RF.Text)
    End Sub
    Public Sub saveMNSoil()
        If soils(SoilId).SoilType = 1 Then soils(SoilId).Su = CDbl(TXT_MATSUOKA_SH_SU.Text)
        soils(SoilId).c = CDbl(TXT_MATSUOKA_SH_C.Text)
        soils(SoilId).FR = CDbl(TXT_MATSUOKA_SH_PHI.Text)
        soils(SoilId).yAngle = CDbl(TXT_MATSUOKA_SH_PSI.Text)
        soils(SoilId).E = CDbl(TXT_MATSUOKA_SH_E50.Text)
        soils(SoilId).Eoed = CDbl(TXT_MATSUOKA_SH_Eoed.Text)
        ' As in saveHSSoil, rEur is the ratio to the E assigned just above.
        soils(SoilId).rEur = CDbl(TXT_MATSUOKA_SH_Eur.Text) / soils(SoilId).E
        soils(SoilId).v = CDbl(TXT_MATSUOKA_SH_vur.Text)
        soils(SoilId).m = CDbl(TXT_MATSUOKA_SH_m.Text)
        soils(SoilId).Pref = CDbl(TXT_MATSUOKA_SH_pref.Text)
        soils(SoilId).RFhs = CDbl(TXT_MATSUOKA_SH_Rf.Text)
    End Sub
    Public Sub saveHSSMALLSoil()
        If soils(SoilId).SoilType = 1 Then soils(SoilId).Su = CDbl(TXT_HSSMALL_SU.Text)
        soils(SoilId).c = CDbl(TXT_HSSMALL_C.Text)
        soils(SoilId).FR = CDbl(TXT_HSSMALL_PHI.Text)
        soils(SoilId).yAngle = CDbl(TXT_HSSMALL_PSI.Text)
        soils(SoilId).E = CDbl(TXT_HSSMALL_E50.Text)
        soils(SoilId).Eoed = CDbl(TXT_HSSMALL_EOED.Text)
        ' Same Eur/E ratio as the other hardening models, using the E just written.
        soils(SoilId).rEur = CDbl(TXT_HSSMALL_EUR.Text) / soils(SoilId).E
        soils(SoilId).v = CDbl(TXT_HSSMALL_VUR.Text)
        soils(SoilId).m = CDbl(TXT_HSSMALL_M.Text)
        soils(SoilId).Pref = CDbl(TXT_HSSMALL_PREF.Text)
        soils(SoilId).RFhs = CDbl(TXT_HSSMALL_RF.Text)
        ' Go and g70 are the only fields this routine writes that the other hardening-soil save
        ' routines do not.
        soils(SoilId).Go = CDbl(TXT_HSSMALL_E0.Text)
        soils(SoilId).g70 = CDbl(TXT_HSSMALL_g7.Text)
    End Sub
    Public Sub saveHBSoil()
        ' The fields here are sci, GSI, Dhb, E, yAngle and v only. Su, c and FR are left as they
        ' were.
        soils(SoilId).sci = CDbl(TXT_HB_sci.Text)
        soils(SoilId).GSI = CDbl(TXT_HB_GSI.Text)
        soils(SoilId).Dhb = CDbl(TXT_HB_D.Text)
        soils(SoilId).E = CDbl(TXT_HB_E.Text)
        soils(SoilId).yAngle = CDbl(TXT_HB_psi.Text)
        soils(SoilId).v = CDbl(TXT_HB_v.Text)

    End Sub
    Public Sub saveDPSoil()
        If soils(SoilId).SoilType = 1 Then soils(SoilId).Su = CDbl(TXT_DP_su.Text)
        soils(SoilId).c = CDbl(TXT_DP_C.Text)
        soils(SoilId).FR = CDbl(TXT_DP_PHI.Text)
        soils(SoilId).E = CDbl(TXT_DP_E.Text)
        soils(SoilId).yAngle = CDbl(TXT_DP_PSI.Text)
        soils(SoilId).v = CDbl(TXT_DP_v.Text)
    End Sub
    Public Sub saveSH1999soil()
        If soils(SoilId).SoilType = 1 Then soils(SoilId).Su = CDbl(TXT_SCHANZ_SH_su.Text)
        soils(SoilId).c = CDbl(TXT_SCHANZ_SH_C.Text)
        soils(SoilId).FR = CDbl(TXT_SCHANZ_SH_PHI.Text)
        soils(SoilId).yAngle = CDbl(TXT_SCHANZ_SH_PSI.Text)
        soils(SoilId).E = CDbl(TXT_SCHANZ_SH_E50.Text)
        soils(SoilId).Eoed = CDbl(TXT_SCHANZ_SH_Eoed.Text)
        ' Same Eur/E ratio rule as saveHSSoil.
        soils(SoilId).rEur = CDbl(TXT_SCHANZ_SH_Eur.Text) / soils(SoilId).E
        soils(SoilId).v = CDbl(TXT_SCHANZ_SH_vur.Text)
        soils(SoilId).m = CDbl(TXT_SCHANZ_SH_m.Text)
        soils(SoilId).Pref = CDbl(TXT_SCHANZ_SH_pref.Text)
        soils(SoilId).RFhs = CDbl(TXT_SCHANZ_SH_Rf.Text)
    End Sub

    Public Sub LoadTailingsParametersFromForm(ByRef s As MODsoils.Soil)

        ' With no soil object there is nothing to fill, so the form fields are ignored.
        If s Is Nothing Then Return

        ' Ensure TailingValues exists on the soil object
        If s.TailingValues Is Nothing Then
            s.TailingValues = New MOD_TailingsSoilModels.TailingsParameters
        End If

        ' Declared As Object, so members of t are bound late and a misspelled member fails only at
        ' run time.
        Dim t As Object = s.TailingValues

        ' Parsing helper (text -> default)
        Dim inv = System.Globalization.CultureInfo.InvariantCulture
        Dim cur = System.Globalization.CultureInfo.CurrentCulture

        ' Invariant culture is tried first, so the current culture is used only for text the
        ' invariant parse rejects. Where the current culture groups with a comma, "1,500" gives
        ' 1500. Unparsable or empty text keeps the value already on the soil.
        Dim parseD = Function(txt As String, fallback As Double) As Double
                         Dim d As Double
                         If Double.TryParse(txt, Globalization.NumberStyles.Float,
                                            inv, d) Then Return d
                         If Double.TryParse(txt, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands,
                                            cur, d) Then Return d
                         Return fallback
                     End Function

        Dim parseI = Function(txt As String, fallback As Integer) As Integer
                         ' Blank or whitespace-only text keeps the current value.
                         If String.IsNullOrWhiteSpace(txt) Then Return fallback
                         Dim i As Integer
                         ' The trimmed text is parsed with the current culture's rules, and
                         ' anything that fails keeps the fallback.
                         If Integer.TryParse(txt.Trim(), i) Then Return i
                         Return fallback
                     End Function

        ' Each field passes its current value as the fallback, so an empty or unreadable box
        ' leaves that parameter unchanged.
        t.mcs = parseD(TXT_mcs.Text, t.mcs)
        t.lambda = parseD(TXT_Lamda_CSL.Text, t.lambda)           ' lambda
        t.Gamma = parseD(TXT_Gamma_cls.Text, t.Gamma)
        t.Gexp = parseD(TXT_Gexp_Norsand.Text, t.Gexp)            ' gexp
        t.R = parseD(TXT_R_bs.Text, t.R)                   ' R
        t.N = parseD(TXT_N_Bs.Text, t.N)                 ' N
        t.kappa = parseD(TXT_Kappa_BS.Text, t.kappa)        ' kappa
        t.kd = parseD(TXT_Kd_BS.Text, t.kd)                 ' kd
        t.nu_bs = parseD(TXT_nu_bs.Text, t.nu_bs)
        t.N_ns = parseD(TXT_N_ns.Text, t.N_ns)              ' N_ns
        t.chi = parseD(TXT_chi_NS.Text, t.chi)
        t.Ha = parseD(TXT_Ha_Norsand.Text, t.Ha)
        t.Hb = parseD(TXT_Hb_Norsand.Text, t.Hb)
        t.nu_ns = parseD(TXT_nu_ns.Text, t.nu_ns)
        t.G1 = parseD(TXT_Gref_Norsand.Text, t.G1)

        ' kappa is only compared when lambda is positive. For example, lambda 0.2 with kappa 0.25
        ' gives kappa 0.1, while a kappa of 0.15 is kept.
        If t.lambda > 0 Then
            If t.kappa >= t.lambda Then t.kappa = 0.5 * t.lambda
        End If
        ' Poisson's ratio must lie strictly between 0 and 0.5, otherwise it is replaced. For
        ' example, 0.5 or 0 both become 0.3, and the same happens for nu_ns with 0.2 on the next
        ' line.
        If t.nu_bs <= 0 OrElse t.nu_bs >= 0.5 Then t.nu_bs = 0.3
        If t.nu_ns <= 0 OrElse t.nu_ns >= 0.5 Then t.nu_ns = 0.2
        If Not t.ValidateParameters() Then
        End If

    End Sub

    Private Sub CHK_useAutomaticModel_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_useAutomaticModel.CheckedChanged
        If CHK_useAutomaticModel.Checked = True Then
            ' The tab is set first, then the combo. Changing the combo's index raises its
            ' SelectedIndexChanged handler, which sets the tab again, so ids 8 to 10 end on the
            ' tailings tab.
            TAB_modelSelection.SelectedIndex = getAutomaticId()
            CBX_modeltype.SelectedIndex = getAutomaticId()
            TAB_modelSelection.Enabled = False
            CBX_modeltype.Enabled = False
        Else
            ' Unchecking only re-enables the controls and keeps the selection already made.
            TAB_modelSelection.Enabled = True
            CBX_modeltype.Enabled = True
        End If
    End Sub
    Private Sub CBX_modeltype_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_modeltype.SelectedIndexChanged
        ' An index of -1 means nothing is selected, and the tab is left as it is.
        If CBX_modeltype.SelectedIndex > -1 Then
            Select Case CBX_modeltype.SelectedIndex

                ' Indices 8, 9 and 10 all share the tailings tab and differ only in which
                ' parameter groups are shown: 8 shows bounding only, 9 shows Norsand only, and 10
                ' shows both.
                Case 9
                    TAB_modelSelection.SelectedIndex = TAB_modelSelection.TabPages.IndexOf(tabTailingModels)
                    GRB_BoundingParameters.Visible = False
                    GRB_Norsand.Visible = True
                Case 8
                    TAB_modelSelection.SelectedIndex = TAB_modelSelection.TabPages.IndexOf(tabTailingModels)
                    GRB_BoundingParameters.Visible = True
                    GRB_Norsand.Visible = False
                Case 10
                    TAB_modelSelection.SelectedIndex = TAB_modelSelection.TabPages.IndexOf(tabTailingModels)
                    GRB_BoundingParameters.Visible = True
                    GRB_Norsand.Visible = True
                Case Else
                    ' Outside 8 to 10 the tab index equals the combo index, so those combo items
                    ' and tab pages must stay in the same order.
                    TAB_modelSelection.SelectedIndex = CBX_modeltype.SelectedIndex

            End Select
        End If
    End Sub


    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' The form is hidden rather than closed, so the caller can still read its fields after
        ' checking GetVals.
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals is not touched here, so it keeps whatever value it already had.
        Me.Hide()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim AnalysisUrl As String = DS.FEMSoilTestsFolder()
        Dim FEMengineDIR As String = DS.FEMgetEngineFolder()

        If System.IO.Directory.Exists(AnalysisUrl) = False Then IO.Directory.CreateDirectory(AnalysisUrl)
        ' The same folder is passed as the analysis, model and post-processing folder, so the
        ' input, working files and OUTtriaxial.txt all share it.
        RunTriaxial(AnalysisUrl, AnalysisUrl, AnalysisUrl, DS, FEMengineDIR)
    End Sub


    Public Sub RunTriaxial(ByVal analysisUrl As String, ByVal ModelUrl As String, ByVal PostProcessingUrl As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef FEMengineDIR As String)
        ' Open the file to write to
        Dim soiltestPath As String = ModelUrl & "\soiltest.txt"

        ' The Using block closes the file before the engine starts, so the engine reads a complete
        ' soiltest.txt.
        Using writer As IO.StreamWriter = New IO.StreamWriter(soiltestPath)
            recordMaterial(False, writer)
            ' The three text boxes are written as typed, with no parsing, after the material lines
            ' written by recordMaterial.
            writer.WriteLine("triaxial pr " & Me.TXT_Triaxial_Pr.Text & " de1 " & Me.TXT_Triaxial_de1.Text & " N " & Me.TXT_Triaxial_N.Text)
        End Using

        Dim startInfo As New ProcessStartInfo()

        startInfo.FileName = (FEMengineDIR & "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder

        ' The paths are quoted so that folders containing spaces reach the engine as single
        ' arguments.
        startInfo.Arguments = "SoilTest triaxial " & """" & ModelUrl & """" & " " & """" & PostProcessingUrl & """"

        ' A trailing backslash is stripped from the working directory, while ModelUrl is joined
        ' with a leading backslash and so is expected without one.
        startInfo.WorkingDirectory = analysisUrl.TrimEnd("\"c)
        startInfo.WindowStyle = ProcessWindowStyle.Hidden

        Dim engineProcess As Process = Process.Start(startInfo)


        ' This call blocks the calling thread, and with it the form, until the engine exits.
        engineProcess.WaitForExit()
        ' The shifts keep the low byte and sign-extend it. For example, 255 becomes -1 and 3 stays
        ' 3.
        Dim ExitCode As Integer = engineProcess.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux
        engineProcess.Dispose()
        If ExitCode <> 0 Then
            MsgBox("The soil test engine ended with exit code " & ExitCode & ".")
            ' On failure the previous Trixialresults stays in place and nothing is plotted.
            Return
        End If

        Trixialresults = New FEMtriaxialResults()
        Trixialresults.import(ModelUrl & "\OUTtriaxial.txt")

        ' Index 0 plots q against e1 and index 1 plots ev against e1. Any other index, including
        ' -1, is reset to 0 and plots q.
        If CBX_SoilTestPlot.SelectedIndex = 0 Then
            CVPplot(Trixialresults.e1, Trixialresults.q, "strain ε1", "σ1-σ3", "triaxial Test")
        ElseIf CBX_SoilTestPlot.SelectedIndex = 1 Then
            CVPplot(Trixialresults.e1, Trixialresults.ev, "strain ε1", "volumetric strain εv", "triaxial Test")
        Else
            CBX_SoilTestPlot.SelectedIndex = 0
            CVPplot(Trixialresults.e1, Trixialresults.q, "strain ε1", "σ1-σ3", "triaxial Test")
        End If


    End Sub

End Class
End Namespace
