' Writes the selected soil model's parameters as one text line of a finite-element input file, and
' handles this form's triaxial-input checks, test plots, width toggle, drainage choice and
' tailings presets. recordMaterial reads the model tab and the matching text boxes, turning their
' text into numbers through late-bound arithmetic, so non-numeric text makes it throw. The
' triaxial Validated handler depends on ValidatePositiveNumber throwing to reset a box to 0. The
' plot selector passes Trixialresults lists to CVPplot, which rebuilds the chart each time.
Namespace DEEPEX2014
Partial Friend Class FRM_femSoilMaterials
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes exactly one line for tab indices 0 to 7 and nothing for any other index; the caller
    ''' owns and closes the writer. Each line is the model keyword, then 1, the parameters, and the
    ''' drainage word. Only cohesion or su is scaled by DS.ProjectInfo.ConvC. Because * binds
    ''' tighter than &amp;, each product is computed before it is joined into the string.
    ''' </summary>
    Public Sub recordMaterial(ByVal isundrained As Boolean, ByVal outputfile As IO.StreamWriter)


        ' Used only by the modified MC branch, where the first modulus written is E*2*0.85.
        Dim rinter As Double = 0.85

        If TAB_modelSelection.SelectedIndex = 0 Then 'Mohr-Coulomb
            If isundrained Then
                ' Every undrained branch derives Eoed = E/(3(1-2v)) and Kw =
                ' 300(0.495-v)Eoed/(1+v). For E=30000 and v=0.3: Eoed = 30000/3/0.4 = 25000, Kw =
                ' 300*0.195*25000/1.3 = 1125000. Kw is zero at v=0.495 and negative above it, and
                ' v=0.5 makes the first denominator zero.
                Dim Eoed As Double = TXT_MC_E.Text / 3 / (1 - 2 * TXT_MC_V.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_MC_V.Text) * Eoed / (1 + TXT_MC_V.Text)

                ' Undrained lines put su in the strength slot and 0.01 in the two slots that the
                ' drained line uses for phi and psi, then write the drainage word, Kw and a
                ' trailing 0.
                outputfile.WriteLine("MohrCoulombOpt " & 1 & " " & TXT_MC_E.Text & " " & TXT_MC_V.Text & " " & (TXT_MC_SU.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & "undrained" & " " & Kw & " " & 0)
            Else
                ' Drained lines end with "drained " including its trailing space, and carry no Kw.
                outputfile.WriteLine("MohrCoulombOpt " & 1 & " " & TXT_MC_E.Text & " " & TXT_MC_V.Text & " " & (TXT_MC_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_MC_PHI.Text & " " & TXT_MC_PSI.Text & " " & "drained ")
            End If

        ElseIf TAB_modelSelection.SelectedIndex = 1 Then 'modified MC

            If isundrained Then
                Dim Eoed As Double = TXT_MMC_E.Text / 3 / (1 - 2 * TXT_MMC_V.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_MMC_V.Text) * Eoed / (1 + TXT_MMC_V.Text)

                ' Writes E*2*rinter and 2*E around m and pref; with E=10000 these are 17000 and
                ' 20000.
                outputfile.WriteLine("ExponentialOpt" & " " & 1 & " " & TXT_MMC_E.Text * 2 * rinter & " " & TXT_MMC_M.Text & " " & TXT_MMC_PREF.Text & " " & 2 * TXT_MMC_E.Text & " " & TXT_MMC_V.Text & " " & (TXT_MMC_SU.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & "undrained" & " " & Kw & " " & 0)
            Else
                outputfile.WriteLine("ExponentialOpt" & " " & 1 & " " & TXT_MMC_E.Text * 2 * rinter & " " & TXT_MMC_M.Text & " " & TXT_MMC_PREF.Text & " " & 2 * TXT_MMC_E.Text & " " & TXT_MMC_V.Text & " " & (TXT_MMC_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_MMC_PHI.Text & " " & TXT_MMC_PSI.Text & " " & "drained ")
            End If

        ElseIf TAB_modelSelection.SelectedIndex = 2 Then 'SH materials
            If isundrained Then
                ' Kw here comes from E50 and Vur, not from Eur or the entered Eoed.
                Dim Eoed As Double = TXT_SH_E50.Text / 3 / (1 - 2 * TXT_SH_Vur.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_SH_Vur.Text) * Eoed / (1 + TXT_SH_Vur.Text)

                ' Order is E50, Eoed, Eur, m, pref, Vur, strength, the two slots, Rf, then
                ' drainage word and Kw, with no trailing 0.
                outputfile.WriteLine("HardeningSmoothOpt" & " " & 1 & " " & TXT_SH_E50.Text & " " & TXT_SH_Eoed.Text & " " & TXT_SH_Eur.Text & " " & TXT_SH_m.Text & " " & TXT_SH_pref.Text & " " & TXT_SH_Vur.Text & " " & (TXT_SH_SU.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & TXT_SH_RF.Text & " " & "undrained" & " " & Kw)
            Else
                outputfile.WriteLine("HardeningSmoothOpt" & " " & 1 & " " & TXT_SH_E50.Text & " " & TXT_SH_Eoed.Text & " " & TXT_SH_Eur.Text & " " & TXT_SH_m.Text & " " & TXT_SH_pref.Text & " " & TXT_SH_Vur.Text & " " & (TXT_SH_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_SH_PHI.Text & " " & TXT_SH_PSI.Text & " " & TXT_SH_RF.Text & " " & "drained ")
            End If

        ElseIf TAB_modelSelection.SelectedIndex = 3 Then 'Small strain

            If isundrained Then
                Dim Eoed As Double = TXT_HSSMALL_E50.Text / 3 / (1 - 2 * TXT_HSSMALL_VUR.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_HSSMALL_VUR.Text) * Eoed / (1 + TXT_HSSMALL_VUR.Text)
                ' This model writes 0.1 rather than 0.01 in the two slots, and "undrained "
                ' already carries the space before Kw.
                outputfile.WriteLine("HardeningSmallOpt" & " " & 1 & " " & TXT_HSSMALL_E50.Text & " " & TXT_HSSMALL_EUR.Text & " " & TXT_HSSMALL_E0.Text & " " & TXT_HSSMALL_g7.Text & " " & TXT_HSSMALL_M.Text & " " & TXT_HSSMALL_PREF.Text & " " & TXT_HSSMALL_VUR.Text & " " & (TXT_HSSMALL_SU.Text * DS.ProjectInfo.ConvC) & " " & 0.1 & " " & 0.1 & " " & TXT_HSSMALL_RF.Text & " " & "undrained " & Kw)
            Else
                outputfile.WriteLine("HardeningSmallOpt" & " " & 1 & " " & TXT_HSSMALL_E50.Text & " " & TXT_HSSMALL_EUR.Text & " " & TXT_HSSMALL_E0.Text & " " & TXT_HSSMALL_g7.Text & " " & TXT_HSSMALL_M.Text & " " & TXT_HSSMALL_PREF.Text & " " & TXT_HSSMALL_VUR.Text & " " & (TXT_HSSMALL_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_HSSMALL_PHI.Text & " " & TXT_HSSMALL_PSI.Text & " " & TXT_HSSMALL_RF.Text & " " & "drained ")
            End If
        ElseIf TAB_modelSelection.SelectedIndex = 4 Then 'Hoek-Brown 
            Dim mu As Double = 0.5
            ' With GSI=50 and D=0, mb = exp(-50/9) ≈ 0.00387 and smb = mi*exp(-50/28) ≈ 0.168*mi.
            Dim mb As Double = Math.Exp((TXT_HB_GSI.Text - 100) / (9 - 3 * TXT_HB_D.Text))
            Dim smb As Double = TXT_HB_mi.Text * Math.Exp((TXT_HB_GSI.Text - 100) / (28 - 14 * TXT_HB_D.Text))
            ' s is the sci text as a Double and mu is fixed at 0.5; neither depends on drainage.
            Dim s As Double = TXT_HB_sci.Text

            If isundrained Then

                Dim Eoed As Double = TXT_HB_E.Text / 3 / (1 - 2 * TXT_HB_v.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_HB_v.Text) * Eoed / (1 + TXT_HB_v.Text)

                ' Hoek-Brown has no su input, so the undrained line differs from the drained one
                ' only by the drainage word and Kw.
                outputfile.WriteLine("HoekBrown " & 1 & " " & TXT_HB_E.Text & " " & TXT_HB_v.Text & " " & mu & " " & mb & " " & smb & " " & s & " " & TXT_HB_psi.Text & " " & "undrained" & " " & Kw)
            Else
                outputfile.WriteLine("HoekBrown " & 1 & " " & TXT_HB_E.Text & " " & TXT_HB_v.Text & " " & mu & " " & mb & " " & smb & " " & s & " " & TXT_HB_psi.Text & " " & "drained ")

            End If
        ElseIf TAB_modelSelection.SelectedIndex = 5 Then 'Drucker-Prager

            If isundrained Then

                Dim Eoed As Double = TXT_DP_E.Text / 3 / (1 - 2 * TXT_DP_v.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_DP_v.Text) * Eoed / (1 + TXT_DP_v.Text)

                ' Same layout as the Mohr-Coulomb undrained line, including the trailing 0.
                outputfile.WriteLine("DruckerPragerOpt " & 1 & " " & TXT_DP_E.Text & " " & TXT_DP_v.Text & " " & (TXT_DP_su.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & "undrained" & " " & Kw & " " & 0)
            Else
                outputfile.WriteLine("DruckerPragerOpt " & 1 & " " & TXT_DP_E.Text & " " & TXT_DP_v.Text & " " & (TXT_DP_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_DP_PHI.Text & " " & TXT_DP_PSI.Text & " " & "drained ")

            End If
        ElseIf TAB_modelSelection.SelectedIndex = 6 Then 'Matsuoka hardening

            If isundrained Then
                Dim Eoed As Double = TXT_MATSUOKA_SH_E50.Text / 3 / (1 - 2 * TXT_MATSUOKA_SH_vur.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_MATSUOKA_SH_vur.Text) * Eoed / (1 + TXT_MATSUOKA_SH_vur.Text)

                outputfile.WriteLine("HardeningMatsuokaOpt" & " " & 1 & " " & TXT_MATSUOKA_SH_E50.Text & " " & TXT_MATSUOKA_SH_Eoed.Text & " " & TXT_MATSUOKA_SH_Eur.Text & " " & TXT_MATSUOKA_SH_m.Text & " " & TXT_MATSUOKA_SH_pref.Text & " " & TXT_MATSUOKA_SH_vur.Text & " " & (TXT_MATSUOKA_SH_SU.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & TXT_MATSUOKA_SH_Rf.Text & " " & "undrained" & " " & Kw)
            Else
                outputfile.WriteLine("HardeningMatsuokaOpt" & " " & 1 & " " & TXT_MATSUOKA_SH_E50.Text & " " & TXT_MATSUOKA_SH_Eoed.Text & " " & TXT_MATSUOKA_SH_Eur.Text & " " & TXT_MATSUOKA_SH_m.Text & " " & TXT_MATSUOKA_SH_pref.Text & " " & TXT_MATSUOKA_SH_vur.Text & " " & (TXT_MATSUOKA_SH_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_MATSUOKA_SH_PHI.Text & " " & TXT_MATSUOKA_SH_PSI.Text & " " & TXT_MATSUOKA_SH_Rf.Text & " " & "drained ")
            End If
        ElseIf TAB_modelSelection.SelectedIndex = 7 Then 'Hardening

            If isundrained Then
                Dim Eoed As Double = TXT_SCHANZ_SH_E50.Text / 3 / (1 - 2 * TXT_SCHANZ_SH_vur.Text)
                Dim Kw As Double = 300 * (0.495 - TXT_SCHANZ_SH_vur.Text) * Eoed / (1 + TXT_SCHANZ_SH_vur.Text)

                ' Unlike the smooth and Matsuoka lines, this one has no Eoed value between E50 and
                ' Eur.
                outputfile.WriteLine("HardeningOpt" & " " & 1 & " " & TXT_SCHANZ_SH_E50.Text & " " & TXT_SCHANZ_SH_Eur.Text & " " & TXT_SCHANZ_SH_m.Text & " " & TXT_SCHANZ_SH_pref.Text & " " & TXT_SCHANZ_SH_vur.Text & " " & (TXT_SCHANZ_SH_su.Text * DS.ProjectInfo.ConvC) & " " & 0.01 & " " & 0.01 & " " & TXT_SCHANZ_SH_Rf.Text & " " & "undrained" & " " & Kw)
            Else
                outputfile.WriteLine("HardeningOpt" & " " & 1 & " " & TXT_SCHANZ_SH_E50.Text & " " & TXT_SCHANZ_SH_Eur.Text & " " & TXT_SCHANZ_SH_m.Text & " " & TXT_SCHANZ_SH_pref.Text & " " & TXT_SCHANZ_SH_vur.Text & " " & (TXT_SCHANZ_SH_C.Text * DS.ProjectInfo.ConvC) & " " & TXT_SCHANZ_SH_PHI.Text & " " & TXT_SCHANZ_SH_PSI.Text & " " & TXT_SCHANZ_SH_Rf.Text & " " & "drained ")
            End If

        End If



    End Sub

    ''' <summary>
    ''' Runs after any of the three triaxial boxes is validated; any exception from the check,
    ''' overflow included, replaces that box's text with "0".
    ''' </summary>
    Private Sub TXT_Triaxial_Pr_TextChanged(sender As Object, e As EventArgs) Handles _
        TXT_Triaxial_N.Validated, TXT_Triaxial_de1.Validated, TXT_Triaxial_Pr.Validated

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            sender.Text = 0
        End Try

    End Sub

    Public Sub ValidatePositiveNumber(ByVal sender As Object)
        Dim value As Long
        Dim valueIsNumeric As Boolean

        Try
            If IsNumeric(sender.ToString) Then
                valueIsNumeric = True
                If value < 0 Then Throw New Exception("Enter a positive value")
                Exit Sub
            End If
        Catch ex As Exception
        End Try


        ' Empty text is rejected before the numeric test, giving its own message.
        If sender.text.Length = 0 Then Throw New Exception("This is a required field")

        Dim txt As String = sender.Text
        valueIsNumeric = IsNumeric(txt)

        If Not valueIsNumeric Then Throw New Exception("Enter a numeric value")

        If valueIsNumeric Then
            ' Assigning to a Long rounds the number, so the sign test sees the rounded value:
            ' "-0.4" becomes 0 and passes, and text beyond the Long range throws an overflow.
            value = sender.text
            If value < 0 Then Throw New Exception("Enter a positive value")
        End If
    End Sub


    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Checked widens the form to 1100 pixels; unchecked narrows it to 350.
        If CheckBox2.Checked Then

            Me.Width = 1100

        Else
            Me.Width = 350
        End If

    End Sub



    Private Sub CBX_SoilTestPlot_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CBX_SoilTestPlot.SelectedIndexChanged

        ' Index 0 plots q (labelled σ1-σ3) against ε1 and index 1 plots εv against ε1; any other
        ' index leaves the chart as it is.
        If CBX_SoilTestPlot.SelectedIndex = 0 Then
            CVPplot(Trixialresults.e1, Trixialresults.q, "strain ε1", "σ1-σ3", "triaxial Test")
        ElseIf CBX_SoilTestPlot.SelectedIndex = 1 Then
            CVPplot(Trixialresults.e1, Trixialresults.ev, "strain ε1", "volumetric strain εv", "triaxial Test")
        End If

    End Sub
    ''' <summary>
    ''' Replaces every curve on CVP with one black curve built from the two lists.
    ''' </summary>
    Public Sub CVPplot(ByVal xdat As List(Of Double), ByVal ydat As List(Of Double), ByVal xaxis As String, ByVal yaxis As String, ByVal title As String)

        Try

            CVP.clearCurves()

            CVP.XAxisTitle = xaxis
            CVP.YAxisTitle = yaxis

            ' Arrays are sized Count+1 and filled from index 1, so element 0 stays 0 and the curve
            ' starts at (0,0); three points give four-element arrays.
            Dim xd(xdat.Count) As Double
            Dim yd(xdat.Count) As Double

            For i As Integer = 1 To xdat.Count

                xd(i) = xdat(i - 1)
                ' ydat is read at the same indices as xdat, so it needs at least as many items; a
                ' shorter list throws here, and the catch leaves the chart cleared with its titles
                ' set and no curve.
                yd(i) = ydat(i - 1)

            Next

            CVP.addCurve(New correlationControl.GraphCurve(title, Color.Black, xd, yd))

        Catch ex As Exception
        End Try

    End Sub


    Private Sub CBX_drainage_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles CBX_drainage.SelectedIndexChanged

        'set params 
        If soils(SoilId).SoilType = 1 Then
            ' Soil type 1 passes True plus whether index 0 or 1 is selected; every other soil type
            ' passes False, True whatever is selected.
            updateDrainageMats(True, CBX_drainage.SelectedIndex = 1 Or CBX_drainage.SelectedIndex = 0)
        Else
            updateDrainageMats(False, True)
        End If


    End Sub

    Private Sub BTN_SET_COPPER_Click(sender As Object, e As EventArgs) Handles BTN_SET_COPPER.Click
        ' The soil's tailings values are reset to the copper preset in the 3D project's unit
        ' system before loadTailingsParameters reloads them, so the fields show the new preset.
        soils(SoilId).TailingValues.InitializeForMaterial(
            MOD_TailingsSoilModels.TailingsParameters.TailingsMaterialType.CopperTailings, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

        loadTailingsParameters(soils(SoilId))
    End Sub

    Private Sub BTN_SET_GOLD_Click(sender As Object, e As EventArgs) Handles BTN_SET_GOLD.Click
        ' Same order as the copper button, using the gold preset.
        soils(SoilId).TailingValues.InitializeForMaterial(
            MOD_TailingsSoilModels.TailingsParameters.TailingsMaterialType.GoldTailings, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

        loadTailingsParameters(soils(SoilId))
    End Sub
End Class
End Namespace
