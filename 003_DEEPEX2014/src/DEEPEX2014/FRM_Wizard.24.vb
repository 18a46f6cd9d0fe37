' Applies a script line of the form "With ... .name = value ..." to a wizard form by writing each
' named value into the matching text box, combo box, check box or settings field, and then filling
' the tier grid. Pairs are matched by a regular expression and routed by whether the value reads
' as a number. Repeated tier parameters are gathered in lists during the pass and written to the
' grid only after every pair has been seen, so tier values can be given in any order relative to
' the tier count. Unit-dependent tier defaults come from the shared 3D project's unit system.
Imports DEEPEX2014.FRM_Wizard
Imports II = DeepExLink.Interop.DXL
Imports System.Text
Imports System.Numerics
Imports DEEPEX2014.COMMAND_LINE_PROMPT
Imports Elegant.Ui
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Text.RegularExpressions
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes every recognised ".name = value" pair from command into val and returns True, or
    ''' returns False without touching the form when the command does not begin with "with" (any
    ''' case). Names are compared in lower case, and a later pair for the same control overwrites an
    ''' earlier one.
    ''' </summary>
    Public Shared Function SetParameterValues(ByRef val As FRM_Wizard, command As String) As Boolean
        If Not command.ToLower.StartsWith("with") Then Return False


        ' Group 1 is the name after a dot, group 2 the value up to the first character that is not
        ' a letter, digit, underscore, dot or hyphen, so quoted text or values with spaces are cut
        ' short or not matched at all.
        Dim paramRegex As New RegularExpressions.Regex("\.(\w+)\s*=\s*([\w\.\-]+)", RegexOptions.IgnoreCase)
        Dim matches As MatchCollection = paramRegex.Matches(command)
        Dim Tiers As New List(Of Double)
        Dim EmbeddedTiers As New List(Of Double)
        Dim TieBackTiers As New List(Of Double)
        Dim ExcavationTiers As New List(Of Double)
        Dim DinitTiers As New List(Of Double)

        ' Stays -1 unless ntiers is given, so by itself it never adds rows to the loop bound
        ' below.
        Dim TierCount As Integer = -1

        For Each paramMatch As Match In matches
            Dim paramName As String = paramMatch.Groups(1).Value.Trim
            Dim paramValue As String = paramMatch.Groups(2).Value.Trim


            Dim DoubleValue As Double
            ' Any value that parses as a number, with a dot as decimal mark, takes this branch. A
            ' numeric name or description is therefore silently ignored, while true/false values
            ' fall through to the string branch.
            If Double.TryParse(paramValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, DoubleValue) Then

                ' Numeric names not listed here fall through with no warning, unlike the string
                ' branch.
                Select Case paramName.ToLower
                    Case "cantd" : val.TXT_CantD.Text = DoubleValue
                    Case "d1" : val.TXT_D1.Text = DoubleValue
                    Case "d", "hexc" : val.TXT_D.Text = DoubleValue
                    Case "h" : val.TXT_h.Text = DoubleValue
                    Case "h1" : val.TXT_h1.Text = DoubleValue
                    ' Any of the three names sets all three boxes, so they always end up equal.
                    Case "h2", "h2b", "h2c" : val.TXT_h2.Text = DoubleValue : val.TXT_h2B.Text = DoubleValue : val.TXT_h2c.Text = DoubleValue
                    Case "hwall" : val.TXT_Hwall.Text = DoubleValue
                    Case "hwall2" : val.TXT_Hwall2.Text = DoubleValue
                    Case "initialgroundel", "ground" : val.TXT_InitialGroundEL.Text = DoubleValue
                    Case "base_ground_el" : val.TXT_BASE_GROUND_EL.Text = DoubleValue
                    Case "gwt", "initialwater", "water" : val.TXT_GWT.Text = DoubleValue

                    Case "b", "distancewalls", "r", "radius" : val.TXT_B.Text = DoubleValue
                    ' The box holds a half width or radius, so a diameter of 12 is stored as 6.
                    Case "diameter" : val.TXT_B.Text = DoubleValue * 0.5
                    Case "b2" : val.TXT_B2.Text = DoubleValue
                    Case "d_tierod" : val.TXT_D_TIEROD.Text = DoubleValue

                    Case "s", "supportspacing" : val.TXT_S.Text = DoubleValue
                    Case "top", "walltop" : val.TXT_Top.Text = DoubleValue
                    ' Assigning a Double to SelectedIndex rounds it to an Integer, so 1.6 selects
                    ' item 2, and an index outside the item range makes the combo box throw.
                    Case "supportsectionindex", "tiebacksection", "strutsection" : val.CBX_Index.SelectedIndex = DoubleValue

                    Case "cap_h" : val.TXT_CAP_H.Text = DoubleValue
                    Case "cap_b" : val.TXT_CAP_B.Text = DoubleValue
                    Case "linerthick" : val.TXT_LinerThick.Text = DoubleValue


                    Case "classical", "drivingpressures" : val.CBX_Classical.SelectedIndex = DoubleValue
                    Case "cantileverpressures" : val.CBX_CantileverPressures.SelectedIndex = DoubleValue
                    Case "lem_beamsupportanalysis" : val.CBX_LEM_BeamSupportAnalysis.SelectedIndex = DoubleValue


                    Case "htritop" : val.TXT_HtriTOP.Text = DoubleValue
                    Case "htribot" : val.TXT_HtriBOT.Text = DoubleValue
                    Case "mhexc" : val.TXT_mHexc.Text = DoubleValue

                    Case "mabovegwt" : val.TXT_mAboveGWT.Text = DoubleValue
                    Case "mbelowgwt" : val.TXT_mBelowGWT.Text = DoubleValue
                    Case "passivemax" : val.TXT_PassiveMax.Text = DoubleValue
                    Case "resistingpressures", "respress" : val.CBX_ResistingPressures.SelectedIndex = DoubleValue
                    Case "passiveslope" : val.STuser.RES_PassiveSlopeSettings.PassiveSlope = DoubleValue
                    Case "passiveslopebelowgwt" : val.STuser.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT = DoubleValue
                    Case "passiveslope_depthtostart", "passiveslope_do" : val.STuser.RES_PassiveSlopeSettings.DepthToStart = DoubleValue
                    Case "passiveslope_po", "passiveslope_pressurestart" : val.STuser.RES_PassiveSlopeSettings.PressureStart = DoubleValue

                    ' The value is shifted up by one and clamped to the list, so 0 selects item 1
                    ' and -1 selects item 0. With an empty list the upper clamp gives -1, which
                    ' clears the selection.
                    Case "tiebackfreelength" : Dim i As Integer = DoubleValue : i += 1 : i = Math.Max(i, 0) : i = Math.Min(i, val.CBX_TiebackFreeLength.Items.Count - 1) : val.CBX_TiebackFreeLength.SelectedIndex = i

                    Case "supportangle" : val.TXT_Angle.Text = DoubleValue
                    Case "tiebackangle" : val.TXT_Angle.Text = DoubleValue

                    Case "mse_panelh" : val.TXT_MSE_PanelH.Text = DoubleValue
                    Case "mse_embed" : val.TXT_MSE_Embed.Text = DoubleValue
                    Case "mse_space" : val.TXT_MSE_R_SPACE.Text = DoubleValue
                    Case "mse_blockwidth" : val.TXT_MSE_BlockWidth.Text = DoubleValue
                    Case "mse_blockoffset" : val.TXT_MSE_BlockOffset.Text = DoubleValue
                    Case "mse_r_type" : val.CBX_MSE_R_TYPE.SelectedIndex = DoubleValue
                    Case "mse_r_section" : val.CBX_MSE_R_SECTION.SelectedIndex = DoubleValue

                    Case "trafficbarrier" : val.CBX_MSE_TrafficBarrier.SelectedIndex = DoubleValue
                    Case "barrier_base" : val.TXT_BarrierBase.Text = DoubleValue
                    Case "barrier_h" : val.TXT_BarrierH.Text = DoubleValue
                    Case "barrier_t" : val.TXT_BarrierT.Text = DoubleValue
                    Case "barrier_xclear" : val.TXT_Barrier_Xclear.Text = DoubleValue
                    Case "barrier_stickup" : val.TXT_BarrierStickup.Text = DoubleValue
                        Dim barrierType As Integer = DoubleValue
                        Select Case barrierType
                            Case 0
                        End Select

                    Case "splayoffset" : val.TXT_SplayOffset.Text = DoubleValue
                    Case "seg_di" : val.TXT_Seg_Di.Text = DoubleValue
                    Case "seg_dtie" : val.TXT_SEG_Dtie.Text = DoubleValue
                    Case "seg_embed" : val.TXT_SEG_Embed.Text = DoubleValue

                    ' Converted to Integer by rounding, and used both as the row count and as the
                    ' divisor for the default tier height.
                    Case "ntiers" : TierCount = DoubleValue
                    ' Each repeat of a tier parameter appends one entry, so the nth occurrence
                    ' describes the nth tier.
                    Case "tier_h" : Tiers.Add(DoubleValue)
                    Case "tier_embed" : EmbeddedTiers.Add(DoubleValue)
                    Case "tier_tb" : TieBackTiers.Add(DoubleValue)
                    Case "tier_xoff" : ExcavationTiers.Add(DoubleValue)
                    Case "tier_dinit" : DinitTiers.Add(DoubleValue)

                    Case "gr_tstem" : val.Tstem = DoubleValue
                    Case "gr_tbase" : val.Tbase = DoubleValue

                End Select
            Else

                Select Case paramName.ToLower
                    ' Both names set the form caption, so whichever comes last in the command
                    ' wins.
                    Case "name" : val.Text = paramValue
                    Case "description" : val.Text = paramValue

                    ' VB passes the property through a temporary and copies the result back, so a
                    ' value other than true or false (any case) unchecks the box instead of
                    ' leaving it as it was.
                    Case "usesoilnails" : Boolean.TryParse(paramValue, val.CHK_UseSoilNails.Checked)
                    Case "iscircular" : Boolean.TryParse(paramValue, val.RB_CircularShaft.Checked)
                    Case "createcapbeam" : Boolean.TryParse(paramValue, val.CHK_CreateCapBeam.Checked)
                    Case "constructlinerwalls" : Boolean.TryParse(paramValue, val.CHK_ConstructLiners.Checked)

                    Case "circularwalers" : Boolean.TryParse(paramValue, val.CHK_CircularWalers.Checked)
                    Case "circwaler_steel" : Boolean.TryParse(paramValue, val.RB_CircWaler_Steel.Checked)
                    Case "circwaler_conc" : Boolean.TryParse(paramValue, val.RB_CircWaler_CONC.Checked)
                    Case "ringfullycircular" : Boolean.TryParse(paramValue, val.CHK_RingFullyCircular.Checked)

                    Case "usemaxpassive" : Boolean.TryParse(paramValue, val.CHK_PassMax.Checked)
                    Case "mse_onlylaststage" : Boolean.TryParse(paramValue, val.CHK_MSE_ModelOnlyLastStage.Checked)
                    ' The backfill soil is set only when the flag ends up checked, and unchecking
                    ' does not undo an earlier call.
                    Case "mse_setbackfill" : Boolean.TryParse(paramValue, val.CHK_MSE_BACKFILL.Checked) : If val.CHK_MSE_BACKFILL.Checked Then val.SetMSEbackFillSoil()

                    Case "mse_permanent" : Boolean.TryParse(paramValue, val.CHK_PermanentMSE.Checked)
                    Case "use_splays" : Boolean.TryParse(paramValue, val.CHK_USE_SPLAYS.Checked)
                    Case "segunderpin_tiebacksafterexc" : Boolean.TryParse(paramValue, val.CHK_SegUnderPin_TiebacksAfterExc.Checked)


                    Case Else

                        Console.WriteLine(String.Format("Warning: Unrecognized string parameter '{0}', skipping...", paramName))
                End Select
            End If
        Next

        ' Explicit tier heights take precedence; splitting the depth evenly happens only when
        ' ntiers is given without any tier_h.
        If Tiers.Count > 0 Then
            ' TXT_D must hold a number here, since the text is converted to Double and empty or
            ' non-numeric text throws.
            Dim D_val As Double = ((val.TXT_D.Text))
            Dim dz As Double = D_val
            dz = Math.Round(dz / TierCount, 3)
            Dim nailAngle As Double = 7
            Dim nailLen As Double = 10
            Dim nailSpacing As Double = 8
            Dim nailSpaceX As Double = 6
            ' Unit system codes above 1 select the smaller default set, so 7, 10, 8 and 6 become
            ' 2, 3.5, 2.5 and 2.
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                nailAngle = 2
                nailLen = 3.5
                nailSpacing = 2.5
                nailSpaceX = 2

            End If
            ' A missing column gets a single default entry, which the clamped indexing below then
            ' repeats on every row.
            If EmbeddedTiers.Count = 0 Then EmbeddedTiers.Add(nailAngle)
            If ExcavationTiers.Count = 0 Then ExcavationTiers.Add(nailSpaceX)
            If TieBackTiers.Count = 0 Then TieBackTiers.Add(nailLen)
            If DinitTiers.Count = 0 Then DinitTiers.Add(nailSpacing)
            ' The row count is the larger of the tier_h count and ntiers. With tier_h 5 and 4 and
            ' ntiers 3 there are three rows, and the third repeats the last height, 4.
            For i = 0 To Math.Max(Tiers.Count - 1, TierCount - 1)
                val.DGV_Tiers.Rows.Add()
                ' Columns 0 to 4 take height, tier_embed, tier_xoff, tier_dinit and tier_tb in
                ' that order. Each row is written at index i, right after a row is added, so the
                ' values land in the new row when the grid starts empty.
                val.DGV_Tiers.Item(0, i).Value = Tiers.Item(Math.Min(i, Tiers.Count - 1))
                val.DGV_Tiers.Item(1, i).Value = EmbeddedTiers.Item(Math.Min(i, EmbeddedTiers.Count - 1))
                val.DGV_Tiers.Item(2, i).Value = ExcavationTiers.Item(Math.Min(i, ExcavationTiers.Count - 1))
                val.DGV_Tiers.Item(3, i).Value = DinitTiers.Item(Math.Min(i, DinitTiers.Count - 1))
                val.DGV_Tiers.Item(4, i).Value = TieBackTiers.Item(Math.Min(i, TieBackTiers.Count - 1))
            Next
        Else
            ' Zero or a negative ntiers, with no tier_h, leaves the grid untouched.
            If TierCount > 0 Then
                Dim D_val As Double = ((val.TXT_D.Text))
                Dim dz As Double = D_val
                ' Each tier height is the depth split evenly and rounded to three decimals. For D
                ' = 10 and 3 tiers this gives 3.333.
                dz = Math.Round(dz / TierCount, 3)
                Dim nailAngle As Double = 7
                Dim nailLen As Double = 10
                Dim nailSpacing As Double = 8
                Dim nailSpaceX As Double = 6
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                    nailAngle = 2
                    nailLen = 3.5
                    nailSpacing = 2.5
                    nailSpaceX = 2

                End If
                For i = 0 To TierCount - 1
                    val.DGV_Tiers.Rows.Add()
                    val.DGV_Tiers.Item(0, i).Value = dz
                    val.DGV_Tiers.Item(1, i).Value = nailAngle
                    val.DGV_Tiers.Item(2, i).Value = nailSpaceX
                    val.DGV_Tiers.Item(3, i).Value = nailSpacing
                    val.DGV_Tiers.Item(4, i).Value = nailLen
                    ' The last tier takes up the rounding remainder so the heights add up to D
                    ' exactly: 10 - 6.666 = 3.334.
                    If i = TierCount - 1 Then val.DGV_Tiers.Item(0, i).Value = D_val - Math.Round((TierCount - 1) * dz, 3)
                Next
            End If


        End If

        ' True means only that the command began with "with", not that any parameter was
        ' recognised.
        Return True
    End Function
End Class
End Namespace
