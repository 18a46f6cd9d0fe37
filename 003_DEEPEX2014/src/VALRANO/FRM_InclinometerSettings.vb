' The form edits the settings of one MOD_InclinoViewer.Inclino. UpdateMyform copies a record's
' values into the controls, and GetMyForm reads the controls back into a record, converting text
' with CInt, CSng and CDbl. Both run under On Error Resume Next, so a failed conversion or an
' out-of-range list index skips only that statement, and the target keeps its earlier value.
' Probe, section, spiral and transposition lists come from the shared MOD_InclinoViewer.MyProbes
' and MySite data. The OK button sets GetVals before hiding the form, and the checkbox handlers
' show or hide the panel that belongs to each option.
Namespace DEEPEX2014
Partial Class FRM_InclinometerSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because of On Error Resume Next, a bad stored value (for example a marker index beyond
    ''' CBX_Marker's items) leaves that one control as it was and loading continues. MyI is changed
    ''' as well as read: see the probe branch below.
    ''' </summary>
    Private Sub UpdateMyform(ByRef MyI As MOD_InclinoViewer.Inclino)
        On Error Resume Next
        TBX_InstId.Text = MyI.MyID
        TBX_InstName.Text = MyI.Name
        TBX_InstDate.Text = MyI.iDate
        CBX_InstStatus.Text = MyI.State
        CBX_InstType.Text = MyI.kType

        TXT_XposDescribe.Text = MyI.x_pos
        TBX_Xpos.Text = MyI.X_Point
        TXT_YposDescribe.Text = MyI.y_pos
        TBX_Ypos.Text = MyI.Y_Point

        TXT_ZposDescribe.Text = MyI.z_pos
        TBX_Zpos.Text = MyI.Z_Point

        ' The angle is shown rounded, so a later GetMyForm stores the rounded value; 12.3456789
        ' comes back as 12.34568.
        TBX_InstAlpha.Text = Math.Round(MyI.alpha, 5)
        TBX_InstDepth.Text = MyI.DepthMax
        ' The file list is cleared first so that a repeat call, as made by BTN_PassProbeNow, does
        ' not add the reading files twice.
        LST_FileChoosen.Items.Clear()
        CBX_Marker.SelectedIndex = MyI.MyMarker
        BTN_Color.BackColor = MyI.MyColor
        TXT_Step.Text = MyI.DepthStp
        CBX_Brand.Text = MyI.Brand

        TXT_ProbeConstant.Text = MyI.ProbeConstant
        TXT_Xrelative.Text = MyI.Xrelative
        TXT_RotatedAlpha.Text = MyI.RotatedAlpha
        CHK_UseRotated.Checked = MyI.UseCustomRotated
        CHK_TransposeBase.Checked = MyI.TransposeBase
        TXT_TransposeA.Text = MyI.Transpose_A
        TXT_TransposeB.Text = MyI.Transpose_B
        CBX_SisgeoSequence.SelectedIndex = MyI.SISGEO_ReadingSequence
        Dim A, I As Integer

        ' A record with no readings, or an empty array, leaves the file list empty.
        If MyI.Readings IsNot Nothing Then
            If MyI.Readings.Length > 0 Then
                A = MyI.Readings.GetUpperBound(0)
                For I = 0 To A
                    LST_FileChoosen.Items.Add(MyI.Readings(I).MyDataFile)
                Next
            End If
        End If


        Dim I2, A2 As Integer
        ' With no probe definitions loaded, the record's own UseProbeConfigFile is forced to
        ' False, not just the checkbox.
        If MOD_InclinoViewer.MyProbes Is Nothing Then
            CHK_UseProbeFile.Enabled = False
            MyI.UseProbeConfigFile = False
            CHK_UseProbeFile.Checked = MyI.UseProbeConfigFile

        Else
            ' A filled probe list means the form was already loaded once. The jump then skips the
            ' probe checkbox, the probe selection and the whole section block, so HasSection and
            ' SectionName are not reloaded on a repeat call.
            If CBX_Probes.Items.Count > 0 Then GoTo SkipSections
            CHK_UseProbeFile.Checked = MyI.UseProbeConfigFile
            I2 = 0
            A2 = MOD_InclinoViewer.MyProbes.GetUpperBound(0)
            For I2 = 0 To A2
                CBX_Probes.Items.Add(MOD_InclinoViewer.MyProbes(I2).ProbeName)
                ' The record stores the probe as name plus ".xml", and GetMyForm builds it the
                ' same way. If several probes match, the last match stays selected.
                If MyI.ProbeConfigFile = MOD_InclinoViewer.MyProbes(I2).ProbeName & ".xml" Then
                    CBX_Probes.SelectedIndex = I2
                End If
            Next
            ' An empty probe file name selects the first probe, so the list never starts without a
            ' selection in this case.
            If MyI.ProbeConfigFile = "" Then CBX_Probes.SelectedIndex = 0
        End If

        If MOD_InclinoViewer.MySite.MySections Is Nothing Then
            CHK_HasSection.Enabled = False
        Else
            CHK_HasSection.Checked = MyI.HasSection
            ' Only the items already in CBX_Sections are searched, and the first exact match wins.
            ' With no match, the selection is left unchanged.
            For I2 = 0 To CBX_Sections.Items.Count - 1
                If MyI.SectionName = CBX_Sections.Items(I2) Then
                    CBX_Sections.SelectedIndex = I2
                    Exit For
                End If
            Next
        End If
SkipSections:
        If MOD_InclinoViewer.MySite.MySpirals Is Nothing Then
            CBX_Spiral.Enabled = False
        Else
            CBX_Spiral.Enabled = True
            ' The list is rebuilt with "index: name" labels before CHK_UseSpiralCorrection is set
            ' below. Its handler then finds a non-empty list and does not add its own name-only
            ' entries.
            CBX_Spiral.Items.Clear()
            A = MOD_InclinoViewer.MySite.MySpirals.GetUpperBound(0)
            For I = 0 To A
                CBX_Spiral.Items.Add(I & ": " & MOD_InclinoViewer.MySite.MySpirals(I).Name)
            Next
            ' A SpiralIndex outside the list raises an error here, which is skipped, so the list
            ' is left with no selection.
            CBX_Spiral.SelectedIndex = MyI.SpiralIndex
        End If
        CHK_UseSpiralCorrection.Checked = MyI.UseSpiralCorrection
        If MOD_InclinoViewer.MySite.MyTranspose Is Nothing Then
            CBX_TransposeIndex.Enabled = False
        Else
            CBX_TransposeIndex.Enabled = True
            CBX_TransposeIndex.Items.Clear()
            ' This is the same rebuild as for spirals, done before CHK_UseTransposeCorrection
            ' fires its handler.
            A = MOD_InclinoViewer.MySite.MyTranspose.GetUpperBound(0)
            For I = 0 To A
                CBX_TransposeIndex.Items.Add(I & ": " & MOD_InclinoViewer.MySite.MyTranspose(I).Name)
            Next
            CBX_TransposeIndex.SelectedIndex = MyI.TransposeIndex

        End If
        CHK_UseTransposeCorrection.Checked = MyI.UseTransposeCorrection
        CHK_SumFromTop.Checked = MyI.SumFromTop
        CHK_UseCustomBaseReading.Checked = MyI.UseCustomBaseReading
        Dim LenB, B As Integer
        ' Without readings, the custom base-reading option is unchecked and disabled, overriding
        ' the value set just above.
        If MyI.Readings Is Nothing Then
            CHK_UseCustomBaseReading.Checked = False
            CHK_UseCustomBaseReading.Enabled = False
        Else

            ' Entries are numbered from 1 for display, while the stored BaseReadingIndex counts
            ' from 0.
            For B = 0 To MyI.Readings.GetUpperBound(0)
                CBX_BASE_READ.Items.Add(B + 1 & ": " & MyI.Readings(B).aDate & " " & MyI.Readings(B).aTime)
            Next
            LenB = MyI.Readings.GetUpperBound(0)
            ' The stored index is clamped to the available readings. With 5 readings (upper bound
            ' 4), an index of 7 selects 4 and an index of -1 selects 0.
            CBX_BASE_READ.SelectedIndex = Math.Min(Math.Max(MyI.BaseReadingIndex, 0), LenB)

        End If
        If MyI.GraphScaleCumulative Is Nothing Then
            CHK_CustomX.Enabled = False
        Else
            CHK_CustomX.Checked = MyI.GraphScaleCumulative.Xaxis.IsCustom
            TXT_MajorUnit.Text = MyI.GraphScaleCumulative.Xaxis.TickBig
            TXT_MinorUnit.Text = MyI.GraphScaleCumulative.Xaxis.TickSmall
            TXT_Xmax.Text = MyI.GraphScaleCumulative.Xaxis.Max
            TXT_xMin.Text = MyI.GraphScaleCumulative.Xaxis.Min
        End If
        ' The checkbox can fire its handler, which sets this list to index 1.
        ' The stored value is therefore loaded after the check state is set.
        CHK_UseDifferentElevations.Checked = MyI.UseDifferentElevations
        CBX_DepthType_Dif.SelectedIndex = MyI.DepthType_Difference
        CHK_ReportDepths.Checked = MyI.ReportDepths
        CBX_ExcLevels.SelectedIndex = MyI.PlotExcavationDepth
        CBX_WaterLevels.SelectedIndex = MyI.PlotWaterLevels
        ' The brand test ignores case and only checks the prefix, so "Sisgeo probe" shows both
        ' SISGEO panels. A Nothing brand raises an error, which is skipped, and leaves the panels
        ' as they were.
        If MyI.Brand.ToUpper.StartsWith("SISGEO") Then
            PAN_SISGEO_SEQ.Visible = True
            PAN_SISGEO_DIR.Visible = True
        Else
            PAN_SISGEO_SEQ.Visible = False
            PAN_SISGEO_DIR.Visible = False
        End If

        ' A stored direction of -1 maps to list entry 0 and +1 maps to entry 1. Any other value
        ' leaves the list's selection untouched. GetMyForm applies the reverse mapping.
        Select Case MyI.SISGEO_DIR_A
            Case -1
                CBX_DIR_A.SelectedIndex = 0
            Case 1
                CBX_DIR_A.SelectedIndex = 1

        End Select
        Select Case MyI.SISGEO_DIR_B
            Case -1
                CBX_DIR_B.SelectedIndex = 0
            Case 1
                CBX_DIR_B.SelectedIndex = 1

        End Select

        CHK_UseZeroPoint.Checked = MyI.IncludeBottomABSpoint
        TXT_QuickDescribe.Text = MyI.QuickDescribe
        CHK_ShowDecribe.Checked = MyI.ShowDescription
        CBX_DateFormat.SelectedIndex = MyI.GeokonDateFormat
        CHK_IsHorizontal.Checked = MyI.IsHorizontalInclinometer
        CHK_UseCustomElev.Checked = MyI.UseCustomElevations

        TXT_CustomTopEL.Text = CStr(MyI.TopCustomEL)
        TXT_CustomBottomEL.Text = CStr(MyI.BotCustomEL)
        MOD_InclinoViewer.UpdateCBXListtoMatchValue(CBX_Font, MyI.FontSize)
        MOD_InclinoViewer.UpdateCBXListtoMatchValue(CBX_FontLegend, MyI.FontSizeLegend)
        MOD_InclinoViewer.UpdateCBXListtoMatchValue(CBX_MarkerSize, MyI.MarkerSize)

        ' An empty database file name leaves whatever text the box already holds.
        If Not MyI.DatabaseFile = "" Then
            TXT_DataBaseName.Text = MyI.DatabaseFile

        End If
        CHK_ConnectedToDatabase.Checked = MyI.ConnectToDatabase
        TXT_DB_POINTER.Text = MyI.DatabasePointer


        CHK_ABS_DATABASE.Checked = MyI.DatabaseFileIsABSOLUTE
        TXT_LAT.Text = MyI.LAT
        TXT_Longitude.Text = MyI.LON

        ' InitDatabaseFileLoc has no control of its own. It is held on the form only so that
        ' GetMyForm can write it back.
        InitDatabaseFileLoc = MyI.DatabaseInitialFileLocation

        CHK_UseCustomWarning.Checked = MyI.UseCustomWarningLevels
        ' WR is the form's working copy of the warning levels; GetMyForm calls CopyArray with the
        ' arguments swapped.
        WarningLevel.CopyArray(MyI.WarningLevels, WR)
        CBX_DUX_FORMAT.SelectedIndex = MyI.DUX_FORMAT

    End Sub
    ''' <summary>
    ''' This writes every control into MyI. An entry that cannot be converted (for example "abc" in
    ''' TBX_Xpos) raises an error, which is skipped, so that field keeps its prior value. For a
    ''' freshly created Inclino, that is its default.
    ''' </summary>
    Private Sub GetMyForm(ByRef MyI As MOD_InclinoViewer.Inclino)
        On Error Resume Next

        ' CInt rounds rather than truncates, so "12.6" is stored as 13.
        MyI.MyID = CInt(TBX_InstId.Text)
        MyI.Name = TBX_InstName.Text
        MyI.iDate = TBX_InstDate.Text
        MyI.State = CBX_InstStatus.Text
        MyI.kType = CBX_InstType.Text
        MyI.DepthStp = CSng(TXT_Step.Text)
        MyI.x_pos = TXT_XposDescribe.Text
        MyI.X_Point = CDbl(TBX_Xpos.Text)
        MyI.y_pos = TXT_YposDescribe.Text
        MyI.Y_Point = CDbl(TBX_Ypos.Text)
        MyI.z_pos = TXT_ZposDescribe.Text
        MyI.Z_Point = CDbl(TBX_Zpos.Text)
        MyI.alpha = CDbl(TBX_InstAlpha.Text)
        MyI.DepthMax = CSng(TBX_InstDepth.Text)
        MyI.MyMarker = CBX_Marker.SelectedIndex
        MyI.MyColor = BTN_Color.BackColor
        MyI.Brand = CBX_Brand.Text
        MyI.ProbeConstant = CDbl(TXT_ProbeConstant.Text)
        MyI.Xrelative = CDbl(TXT_Xrelative.Text)

        MyI.RotatedAlpha = CDbl(TXT_RotatedAlpha.Text)
        MyI.UseCustomRotated = CHK_UseRotated.Checked
        MyI.SISGEO_ReadingSequence = CBX_SisgeoSequence.SelectedIndex

        ' List entry 0 maps to -1 and entry 1 maps to +1. With no selection (-1), the stored
        ' direction is unchanged.
        Select Case CBX_DIR_A.SelectedIndex
            Case 0
                MyI.SISGEO_DIR_A = -1
            Case 1
                MyI.SISGEO_DIR_A = +1

        End Select
        Select Case CBX_DIR_B.SelectedIndex
            Case 0
                MyI.SISGEO_DIR_B = -1
            Case 1
                MyI.SISGEO_DIR_B = +1

        End Select
        MyI.UseProbeConfigFile = CHK_UseProbeFile.Checked
        ' The probe index is used directly on MyProbes, which works because UpdateMyform fills
        ' CBX_Probes in array order. With no selection, the previous probe file and index are
        ' kept.
        If Not CBX_Probes.SelectedIndex < 0 Then
            MyI.ProbeConfigFile = MOD_InclinoViewer.MyProbes(CBX_Probes.SelectedIndex).ProbeName & ".xml"
            MyI.ProbeConfigIndex = CBX_Probes.SelectedIndex
        End If
        MyI.HasSection = CHK_HasSection.Checked
        ' With no sections on the site, the section flag and name are cleared whatever the
        ' checkbox shows.
        If MOD_InclinoViewer.MySite.MySections Is Nothing Then
            MyI.HasSection = False
            MyI.SectionName = ""
        Else
            ' PassCrossSectionIndex is called after SectionName is set; if there is no selected
            ' item the assignment fails, is skipped, and the call still runs.
            MyI.SectionName = CBX_Sections.SelectedItem.ToString
            MyI.PassCrossSectionIndex()
        End If
        MyI.UseSpiralCorrection = CHK_UseSpiralCorrection.Checked
        ' SpiralIndex is stored as -1 when no spiral is selected.
        MyI.SpiralIndex = CBX_Spiral.SelectedIndex

        MyI.TransposeBase = CHK_TransposeBase.Checked
        MyI.Transpose_A = CDbl(TXT_TransposeA.Text)
        MyI.Transpose_B = CDbl(TXT_TransposeB.Text)
        MyI.UseTransposeCorrection = CHK_UseTransposeCorrection.Checked
        MyI.TransposeIndex = CBX_TransposeIndex.SelectedIndex

        MyI.SumFromTop = CHK_SumFromTop.Checked

        MyI.UseCustomBaseReading = CHK_UseCustomBaseReading.Checked

        MyI.BaseReadingIndex = CBX_BASE_READ.SelectedIndex

        ' This tests the checkbox directly, because it is read into the inclinometer further
        ' down. A scale created here starts from the defaults, and the axis text boxes are then
        ' applied to it.
        If Not CHK_IsHorizontal.Checked Then

            If MyI.GraphScaleCumulative Is Nothing Then
                MyI.GraphScaleCumulative = New MOD_Graph.GraphScale(MySite.UnitsDx, False)
            End If
            MyI.GraphScaleCumulative.Xaxis.IsCustom = CHK_CustomX.Checked
            MyI.GraphScaleCumulative.Xaxis.TickBig = TXT_MajorUnit.Text
            MyI.GraphScaleCumulative.Xaxis.TickSmall = TXT_MinorUnit.Text
            MyI.GraphScaleCumulative.Xaxis.Max = TXT_Xmax.Text
            MyI.GraphScaleCumulative.Xaxis.Min = TXT_xMin.Text
            ' This value is overwritten further down, where Yaxis.IsCustom is set from
            ' UseCustomElevations.
            MyI.GraphScaleCumulative.Yaxis.IsCustom = False
        Else
            If MyI.GraphScaleCumulative Is Nothing Then
                MyI.GraphScaleCumulative = New MOD_Graph.GraphScale(MySite.UnitsDx, True)
            End If
            MyI.GraphScaleCumulative.Xaxis.IsCustom = False
            ' For a horizontal instrument the same four axis text boxes feed the Y axis instead of
            ' the X axis.
            MyI.GraphScaleCumulative.Yaxis.TickBig = TXT_MajorUnit.Text
            MyI.GraphScaleCumulative.Yaxis.TickSmall = TXT_MinorUnit.Text
            MyI.GraphScaleCumulative.Yaxis.Max = TXT_Xmax.Text
            MyI.GraphScaleCumulative.Yaxis.Min = TXT_xMin.Text

        End If
        MyI.DepthType_Difference = CBX_DepthType_Dif.SelectedIndex
        MyI.UseDifferentElevations = CHK_UseDifferentElevations.Checked
        MyI.ReportDepths = CHK_ReportDepths.Checked
        MyI.PlotExcavationDepth = CBX_ExcLevels.SelectedIndex
        MyI.PlotWaterLevels = CBX_WaterLevels.SelectedIndex

        MyI.IncludeBottomABSpoint = CHK_UseZeroPoint.Checked
        MyI.QuickDescribe = TXT_QuickDescribe.Text
        MyI.ShowDescription = CHK_ShowDecribe.Checked
        MyI.GeokonDateFormat = CBX_DateFormat.SelectedIndex
        MyI.IsHorizontalInclinometer = CHK_IsHorizontal.Checked
        MyI.UseCustomElevations = CHK_UseCustomElev.Checked
        MyI.TopCustomEL = CDbl(TXT_CustomTopEL.Text)
        MyI.BotCustomEL = CDbl(TXT_CustomBottomEL.Text)
        ' Custom elevations replace the Y range, for example top 100 and bottom 80 give Max 100
        ' and Min 80. For a horizontal instrument this runs after, and overrides, the Max and Min
        ' taken from the text boxes.
        If MyI.UseCustomElevations Then
            MyI.GraphScaleCumulative.Yaxis.Max = MyI.TopCustomEL
            MyI.GraphScaleCumulative.Yaxis.Min = MyI.BotCustomEL
        End If
        MyI.GraphScaleCumulative.Yaxis.IsCustom = MyI.UseCustomElevations
        ' List entry 0, or no selection, is stored as -1. Any other entry is parsed from its text,
        ' so an item "10" gives FontSize 10.
        If Not CBX_Font.SelectedIndex <= 0 Then
            MyI.FontSize = CInt(CBX_Font.Items(CBX_Font.SelectedIndex))
        Else
            MyI.FontSize = -1
        End If

        If Not CBX_FontLegend.SelectedIndex <= 0 Then
            MyI.FontSizeLegend = CInt(CBX_FontLegend.Items(CBX_FontLegend.SelectedIndex))
        Else
            MyI.FontSizeLegend = -1
        End If

        If Not CBX_MarkerSize.SelectedIndex <= 0 Then
            MyI.MarkerSize = CInt(CBX_MarkerSize.Items(CBX_MarkerSize.SelectedIndex))
        Else
            MyI.MarkerSize = -1
        End If
        MyI.ConnectToDatabase = CHK_ConnectedToDatabase.Checked
        MyI.DatabasePointer = CInt(TXT_DB_POINTER.Text)

        If Not TXT_DataBaseName.Text = "" Then
            MyI.DatabaseFile = TXT_DataBaseName.Text
        Else
            MyI.DatabaseFile = ""
        End If

        MyI.DatabaseFileIsABSOLUTE = CHK_ABS_DATABASE.Checked
        MyI.DatabaseInitialFileLocation = InitDatabaseFileLoc
        MyI.LAT = CDbl(TXT_LAT.Text)
        MyI.LON = CDbl(TXT_Longitude.Text)
        WarningLevel.CopyArray(WR, MyI.WarningLevels)
        MyI.UseCustomWarningLevels = CHK_UseCustomWarning.Checked
        MyI.DUX_FORMAT = CBX_DUX_FORMAT.SelectedIndex
    End Sub

    ''' <summary>
    ''' GetVals marks that the form was accepted. Hiding, rather than closing, keeps the form and
    ''' its controls available.
    ''' </summary>
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        GetVals = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Cancel does not clear GetVals, which may already be True after a spiral or transposition
    ''' edit.
    ''' </summary>
    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The dialog opens at the current colour and its result is not checked; cancelling returns
    ''' that same colour, so the button stays unchanged.
    ''' </summary>
    Private Sub BTN_Color_Click(sender As Object, e As EventArgs) Handles BTN_Color.Click
        ColorDialog1.Color = BTN_Color.BackColor
        ColorDialog1.ShowDialog()
        BTN_Color.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' When a probe file is used, the probe panel is shown and the brand label and panel are
    ''' hidden; field locking is recalculated in both cases.
    ''' </summary>
    Private Sub CHK_UseProbeFile_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseProbeFile.CheckedChanged
        PAN_Probes.Visible = CHK_UseProbeFile.Checked
        EnableDisableProbeItems()
        Dim EnableItems As Boolean = True
        If CHK_UseProbeFile.Checked Then EnableItems = False
        Label5.Visible = EnableItems
        PAN_BRAND.Visible = EnableItems
    End Sub
    ''' <summary>
    ''' All probe-related fields are enabled first, and then each field the selected probe supplies
    ''' is disabled. This lets a change of probe or checkbox release fields that an earlier probe
    ''' had locked.
    ''' </summary>
    Private Sub EnableDisableProbeItems()
        On Error Resume Next
        TBX_InstId.Enabled = True
        TBX_InstName.Enabled = True
        TBX_InstDate.Enabled = True
        CBX_InstStatus.Enabled = True
        CBX_InstType.Enabled = True

        TXT_XposDescribe.Enabled = True
        TBX_Xpos.Enabled = True
        TXT_YposDescribe.Enabled = True
        TBX_Ypos.Enabled = True

        TXT_ZposDescribe.Enabled = True
        TBX_Zpos.Enabled = True

        TBX_InstAlpha.Enabled = True
        TBX_InstDepth.Enabled = True
        TXT_Step.Enabled = True
        CBX_Brand.Enabled = True

        ' With no probes loaded or the probe option off, the method stops here with every field
        ' enabled.
        If MyProbes Is Nothing Or Not CHK_UseProbeFile.Checked Then Exit Sub

        Dim sel As Integer = CBX_Probes.SelectedIndex
        ' With no entry selected, every field stays enabled.
        If sel < 0 Then Exit Sub

        ' LineItems entries 0, 1, 3, 5 and 8 to 14 lock the name, date, angle, id, step, the three
        ' position descriptions and the three coordinates, in that order. The other entries do not
        ' affect this form.
        If MyProbes(sel).LineItems(0).Use Then TBX_InstName.Enabled = False

        If MyProbes(sel).LineItems(1).Use Then TBX_InstDate.Enabled = False

        If MyProbes(sel).LineItems(3).Use Then TBX_InstAlpha.Enabled = False

        If MyProbes(sel).LineItems(5).Use Then TBX_InstId.Enabled = False


        If MyProbes(sel).LineItems(8).Use Then TXT_Step.Enabled = False
        If MyProbes(sel).LineItems(9).Use Then TXT_XposDescribe.Enabled = False
        If MyProbes(sel).LineItems(10).Use Then TXT_YposDescribe.Enabled = False
        If MyProbes(sel).LineItems(11).Use Then TXT_ZposDescribe.Enabled = False
        If MyProbes(sel).LineItems(12).Use Then TBX_Xpos.Enabled = False
        If MyProbes(sel).LineItems(13).Use Then TBX_Ypos.Enabled = False

        If MyProbes(sel).LineItems(14).Use Then TBX_Zpos.Enabled = False
        TBX_InstDepth.Enabled = True
        CBX_Brand.Enabled = True

    End Sub

    ''' <summary>
    ''' The form is read into a new Inclino and passed through the selected probe file, then shown
    ''' again. Because CBX_Probes is already filled, UpdateMyform takes its skip branch, so the
    ''' probe selection and section settings stay as they are.
    ''' </summary>
    Private Sub BTN_PassProbeNow_Click(sender As Object, e As EventArgs) Handles BTN_PassProbeNow.Click
        On Error Resume Next
        ' The probe file path is the site's base path followed by the probe's relative file name.
        Dim FName As String = MySite.myPrefs.BasePath & MOD_InclinoViewer.MyProbes(CBX_Probes.SelectedIndex).MyRelativeFileName

        Dim MyI As New MOD_InclinoViewer.Inclino
        GetMyForm(MyI)
        MOD_InclinoViewer.MyProbes(CBX_Probes.SelectedIndex).PassToInclinometer(FName, MyI, False)
        UpdateMyform(MyI)
    End Sub

    Private Sub CBX_Probes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Probes.SelectedIndexChanged
    End Sub

    Private Sub CHK_HasSection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasSection.CheckedChanged
        PAN_Section.Visible = CHK_HasSection.Checked
    End Sub
    ''' <summary>
    ''' Seven labels show the depth unit and six show the displacement unit, each taken from the
    ''' site settings.
    ''' </summary>
    Private Sub UpdateUnits()
        L1.Text = UnitDescribeString(MySite.UnitsDepth)
        L2.Text = L1.Text
        L3.Text = L1.Text
        L4.Text = L1.Text
        L5.Text = L1.Text
        LAB_L6.Text = L1.Text
        LAB_L7.Text = L1.Text
        LAB_DX1.Text = UnitDescribeString(MySite.UnitsDx)
        LAB_DX2.Text = LAB_DX1.Text
        LAB_DX3.Text = LAB_DX1.Text
        LAB_DX4.Text = LAB_DX1.Text
        LAB_DX5.Text = LAB_DX1.Text
        LAB_DX6.Text = LAB_DX1.Text
    End Sub
    ''' <summary>
    ''' The editor opens on the selected spiral, or with -1 when the site has no spirals.
    ''' </summary>
    Private Sub BTN_Spiral_Edit_Click(sender As Object, e As EventArgs) Handles BTN_Spiral_Edit.Click
        Dim MyFSP As FRM_Spiral
        Dim ind As Integer = CBX_Spiral.SelectedIndex
        If MOD_InclinoViewer.MySite.MySpirals Is Nothing Then ind = -1
        MyFSP = New FRM_Spiral(ind)
        ' After an accepted edit the site is saved and the list is rebuilt. Clearing the items
        ' drops the selection, so SpiralIndex is stored as -1 unless a spiral is chosen again.
        If MyFSP.GetVals Then
            MySite.SaveSite()
            If MOD_InclinoViewer.MySite.MySpirals Is Nothing Then
                CBX_Spiral.Items.Clear()
                CBX_Spiral.Enabled = False
            Else
                CBX_Spiral.Enabled = True
                CBX_Spiral.Items.Clear()
                For I As Integer = 0 To MOD_InclinoViewer.MySite.MySpirals.GetUpperBound(0)
                    CBX_Spiral.Items.Add(I & ": " & MOD_InclinoViewer.MySite.MySpirals(I).Name)
                Next
            End If
            ' Cancel is disabled and GetVals is set, so after the site has been saved the form
            ' reports itself as accepted.
            BTN_Cancel.Enabled = False
            GetVals = True
        End If
    End Sub

    Private Sub CHK_UseSpiralCorrection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseSpiralCorrection.CheckedChanged
        Panel_Spiral.Visible = CHK_UseSpiralCorrection.Checked
        If MOD_InclinoViewer.MySite.MySpirals Is Nothing Then
            CBX_Spiral.Enabled = False
        Else
            CBX_Spiral.Enabled = True
            ' The list is only filled when empty, and then with plain names, without the "index:
            ' name" labels that UpdateMyform uses.
            If CBX_Spiral.Items.Count = 0 Then
                Dim A As Integer = MOD_InclinoViewer.MySite.MySpirals.GetUpperBound(0)
                For I As Integer = 0 To A
                    CBX_Spiral.Items.Add(MOD_InclinoViewer.MySite.MySpirals(I).Name)

                Next
            End If

        End If

    End Sub

    Private Sub CHK_UseRotated_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseRotated.CheckedChanged
        PAN_ROT.Visible = CHK_UseRotated.Checked
    End Sub

    Private Sub CHK_TransposeBase_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_TransposeBase.CheckedChanged
        PAN_Transpose.Visible = CHK_TransposeBase.Checked
    End Sub

    Private Sub CHK_TransposeCorrection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseTransposeCorrection.CheckedChanged

        PAN_TransposeCorrections.Visible = CHK_UseTransposeCorrection.Checked
        If MOD_InclinoViewer.MySite.MyTranspose Is Nothing Then
            CBX_TransposeIndex.Enabled = False
        Else
            CBX_TransposeIndex.Enabled = True
            ' As for spirals, the list is filled only when empty, with plain names.
            If CBX_TransposeIndex.Items.Count = 0 Then
                Dim A As Integer = MOD_InclinoViewer.MySite.MyTranspose.GetUpperBound(0)
                For I As Integer = 0 To A
                    CBX_TransposeIndex.Items.Add(MOD_InclinoViewer.MySite.MyTranspose(I).Name)

                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' This mirrors the spiral editor: open on the selected entry or -1, then save the site,
    ''' rebuild the list and force acceptance.
    ''' </summary>
    Private Sub BTN_Transpose_Edit_Click(sender As Object, e As EventArgs) Handles BTN_TranposeEdit.Click
        Dim MyFSP As FRM_Transpose
        Dim ind As Integer = CBX_TransposeIndex.SelectedIndex
        If MOD_InclinoViewer.MySite.MyTranspose Is Nothing Then ind = -1
        MyFSP = New FRM_Transpose(ind)
        If MyFSP.GetVals Then
            MySite.SaveSite()
            If MOD_InclinoViewer.MySite.MyTranspose Is Nothing Then
                CBX_TransposeIndex.Items.Clear()
                CBX_TransposeIndex.Enabled = False
            Else
                CBX_TransposeIndex.Enabled = True
                CBX_TransposeIndex.Items.Clear()
                For I As Integer = 0 To MOD_InclinoViewer.MySite.MyTranspose.GetUpperBound(0)
                    CBX_TransposeIndex.Items.Add(I & ": " & MOD_InclinoViewer.MySite.MyTranspose(I).Name)
                Next
            End If
            BTN_Cancel.Enabled = False
            GetVals = True
        End If

    End Sub

    Private Sub CHK_UseCustomBaseReading_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomBaseReading.CheckedChanged
        PAN_BASE_READ.Visible = CHK_UseCustomBaseReading.Checked

    End Sub


    Private Sub CHK_CustomX_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CustomX.CheckedChanged
        PAN_AxisScale.Visible = CHK_CustomX.Checked

    End Sub

    Private Sub CHK_UseDifferentElevations_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseDifferentElevations.CheckedChanged
        PAN_AdditionalCasing.Visible = CHK_UseDifferentElevations.Checked
        ' This runs on every toggle, checking or unchecking, and resets the depth type to entry 1.
        CBX_DepthType_Dif.SelectedIndex = 1

    End Sub

End Class
End Namespace
