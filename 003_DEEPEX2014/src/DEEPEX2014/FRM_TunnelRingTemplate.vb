' Provides a modal editor for the tunnel ring templates in a segmental-lining holder; every edit
' goes to a working clone, val, and is copied back to the caller only when OK is pressed. The
' constructor fills the lists, shows the dialog itself, and after ShowDialog returns either writes
' val back or restores the template counter. Selecting a template in LST loads its fields, its
' segment grid and three drawings; most field, grid and combo handlers then write straight into
' val.RINGTEMPLATES(LST.SelectedIndex). The generator buttons append new panels to val.PANELS and
' mirror them into SECS and COL_SEG in the same order, because grid column 4 maps a panel name to
' its index in val.PANELS.
Namespace DEEPEX2014
Public Class FRM_TunnelRingTemplate
    ''' <summary>
    ''' Set only by BTNOk_Click; the constructor reads it after ShowDialog returns to decide whether
    ''' val is copied back to the caller.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Working copy of the caller's holder; all edits go here until OK is pressed.
    ''' </summary>
    Dim val As New MOD_SegmentalLining.TunnelSegmentSectionHolder
    ''' <summary>
    ''' Panel tags kept in the same order as val.PANELS and COL_SEG.Items, so SECS.Count - 1 is the
    ''' index of the last known panel.
    ''' </summary>
    Dim SECS As New List(Of String)
    Dim bmpGEN As Bitmap 'generation drawing
    Dim bmpPLAN As Bitmap 'generation drawing
    Dim bmpTOP As Bitmap 'generation drawing
    ''' <summary>
    ''' Section-view scale settings; UpdateRingDrawing(o) fills them and UpdateRingTopView reuses
    ''' its X range and scale, so the section view must be drawn first.
    ''' </summary>
    Dim MyGsection As MODgraphs.GraphSetting = Nothing

    ''' <summary>
    ''' Runs the whole dialog: it prepares the controls, blocks in ShowDialog, then applies or
    ''' discards the edits through the ByRef argument o. n picks the template selected on open.
    ''' </summary>
    Friend Sub New(ByRef o As MOD_SegmentalLining.TunnelSegmentSectionHolder, ByRef n As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Edits are made on a clone so that Cancel can leave o unchanged.
        val = o.Clone
        bmpGEN = New Bitmap(PBX.Width, PBX.Height)
        Dim k, nextItem As Integer
        UpdateGasketList(CBX_Gasket, val.GASKETS)
        UpdateBoltItemList(CBX_Bolt, Project3D.Bolts)
        Dim R As MOD_SegmentalLining.TunnelRingTemplate
        ' Names come from o, which at this point has the same templates in the same order as the
        ' clone val, so list index i matches val.RINGTEMPLATES(i).
        For Each R In o.RINGTEMPLATES
            LST.Items.Add(R.NAME)
        Next R
        k = 0
        ' Fills SECS and COL_SEG in panel order so that a grid row's SectionIndex can be used
        ' directly as an index into COL_SEG.Items. A panel with an empty name is named by its
        ' position, e.g. the third panel becomes "P3".
        For Each s As MOD_SegmentalLining.SegmentalLining In o.PANELS
            SECS.Add(s.TAG)
            k += 1
            If s.Name = "" Then s.Name = "P" & k
            COL_SEG.Items.Add(s.Name)
        Next
        ' A non-negative n is clamped to the last template, e.g. n = 5 with 3 templates selects
        ' index 2; a negative n selects the first template if there is one. Setting SelectedIndex
        ' raises LST_SelectedIndexChanged, which loads the fields and drawings.
        If Not n < 0 Then
            LST.SelectedIndex = Math.Min(n, LST.Items.Count - 1)
        Else
            If LST.Items.Count > 0 Then LST.SelectedIndex = 0
        End If
        ' With no templates these buttons keep the state set in the designer.
        If LST.Items.Count > 0 Then
            BTN_DELETE.Enabled = True
            BTN_ADD.Enabled = True
            BTN_Clone.Enabled = True
        End If
        UpdateMyUnits(Project3D.GeneralInfo)
        ' The counter value is saved before the dialog opens so that it can be put back if the
        ' user cancels.
        nextItem = MOD_SegmentalLining.TunnelRingTemplate.CounterNextItem
        ' Blocks until BTNOk_Click or BTNCancel_Click hides the form.
        ShowDialog()
        If GetVals Then
            o = val.Clone
        Else
            MOD_SegmentalLining.TunnelRingTemplate.CounterNextItem = nextItem
        End If
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Must be set before Hide, because hiding ends ShowDialog and the constructor then reads
        ' GetVals at once.
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A selection of -1 disables the editing group; any other selection reloads the fields and
    ''' redraws all three views for that template.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then
            GRB.Enabled = False
        Else
            GRB.Enabled = True
            UpdateFRM(val.RINGTEMPLATES(i))
            UpdateRingDrawing()
        End If
    End Sub
    ''' <summary>
    ''' The length labels show UnitL and the diameter labels show UnitD.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_D1.Text = MyI.UnitD
        LAB_D2.Text = MyI.UnitD

    End Sub
    ''' <summary>
    ''' Only copies template values into the controls. Validated handlers write text boxes back
    ''' later, and the combo boxes write back only through their SelectionChangeCommitted handlers,
    ''' so setting them here does not change the template.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As MOD_SegmentalLining.TunnelRingTemplate)


        TXT_L.Text = o.Length
        TXT_Name.Text = o.NAME
        TXT_D.Text = o.D
        TXT_TaperAngle.Text = o.TaperAngleDeg
        TXT_TaperOffset.Text = o.TaperOffsetDX
        TXT_TaperDirection.Text = o.TaperDirectionFromVertical
        UpdateDGV(o, DGV)
        ' IsTapered is used as the combo index, and setting it raises
        ' CBX_TAPER_SelectedIndexChanged, which shows the matching taper panels.
        CBX_TAPER.SelectedIndex = o.IsTapered
        TXT_MinRotation.Text = o.MinOffsetDeg


        TXT_T.Text = o.T
        TXT_minRadius.Text = o.MinTurnRadius
        ' Combo item 0 is "Not defined", so gasket index i is shown at i + 1; a returned index of
        ' -1 selects "Not defined".
        Dim i As Integer = MOD_TunnelGasket.TunnelGasket.ReturnIndexFromTag(val.GASKETS, o.GASKET_TAG)
        CBX_Gasket.SelectedIndex = i + 1
        TXT_NoBolts.Text = o.NoBolts
        ' The bolt is matched by its displayed name rather than by index.
        CBX_Bolt.Text = o.MyBolt.Name
        CHK_UseBolts.Checked = o.SpecifyBolts
        TXT_BoltAngle.Text = o.BoltAngleDEG
    End Sub

    ''' <summary>
    ''' Adds a template that copies the last one, or, if the list is empty, one with unit-dependent
    ''' defaults. It then gives the template a new tag and selects it.
    ''' </summary>
    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        Dim T As New MOD_SegmentalLining.TunnelRingTemplate(False)
        If val.RINGTEMPLATES.Count > 0 Then
            T = val.RINGTEMPLATES(val.RINGTEMPLATES.Count - 1).Clone(False, False)

        Else

            ' English defaults are entered as given, while the metric thickness is scaled by
            ' ConvLD; for example, 0.35 × ConvLD.
            If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.English Then
                T.D = 21
                T.T = 12

                T.Length = 4

                T.MinTurnRadius = 650
            Else
                T.D = 6.3
                T.T = 0.35 * Project3D.GeneralInfo.ConvLD
                T.Length = 1
                T.MinTurnRadius = 197
            End If

            T.MinOffsetDeg = 22.5
        End If
        T.TAG = MOD_SegmentalLining.TunnelRingTemplate.GetNextTag
        ' The name is based on the count and not on existing names: with three templates the new
        ' one is "T4". After a deletion this can repeat a name that is already in use.
        T.NAME = "T" & val.RINGTEMPLATES.Count + 1
        val.RINGTEMPLATES.Add(T)
        LST.Items.Add(T.NAME)
        LST.Enabled = True
        ' Selecting the new entry loads it into the form through LST_SelectedIndexChanged.
        LST.SelectedIndex = LST.Items.Count - 1
        BTN_DELETE.Enabled = True
        BTN_Clone.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the template from val and from LST at the same index, so both lists stay aligned.
    ''' </summary>
    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        val.RINGTEMPLATES.RemoveAt(i)
        LST.Items.RemoveAt(i)
        If LST.Items.Count > 0 Then
            ' Selects the previous entry: deleting index 3 selects 2, and deleting index 0 selects
            ' the new index 0.
            LST.SelectedIndex = Math.Max(i - 1, 0)
        Else
            BTN_DELETE.Enabled = False
            BTN_Clone.Enabled = False
            LST.Enabled = False
            GRB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Duplicates the selected template with a new tag and a count-based name, appends it at the
    ''' end and selects it.
    ''' </summary>
    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        If val.RINGTEMPLATES.Count = 0 Then Exit Sub

        Dim T As New MOD_SegmentalLining.TunnelRingTemplate(False)
        T = val.RINGTEMPLATES(i).Clone(False, True)

        T.TAG = MOD_SegmentalLining.TunnelRingTemplate.GetNextTag
        T.NAME = "T" & val.RINGTEMPLATES.Count + 1
        val.RINGTEMPLATES.Add(T)
        LST.Items.Add(T.NAME)
        LST.SelectedIndex = LST.Items.Count - 1
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor discards val and restores the counter.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only shows or hides panels: index 0 shows no taper inputs, 1 shows offset and direction, and
    ''' 2 shows angle and direction. The value is stored by CBX_TaperType_Selection.
    ''' </summary>
    Private Sub CBX_TAPER_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TAPER.SelectedIndexChanged
        Dim S As Boolean
        Dim A As Boolean
        Dim B As Boolean

        Select Case CBX_TAPER.SelectedIndex

            Case 0
            Case 1
                S = True
                B = True
            Case 2
                A = True
                B = True

        End Select
        PAN_TAPER_OFFSET.Visible = S
        PAN_TAPER_ANGLE.Visible = A
        PAN_TAPER_DIRECTION.Visible = B

    End Sub
    ''' <summary>
    ''' Rebuilds the grid with one row per segment in SEGS order, so grid row i always refers to
    ''' SEGS(i); the cell, delete and add handlers rely on this.
    ''' </summary>
    Private Sub UpdateDGV(ByRef o As MOD_SegmentalLining.TunnelRingTemplate, ByRef D As DataGridView)
        D.CausesValidation = False
        D.Rows.Clear()
        Dim iR As Integer = -1
        Dim c As MOD_SegmentalLining.SegmentalLiningPositioned
        For Each c In o.SEGS
            iR += 1
            D.Rows.Add()
            UpdateDGVrow(c, D, iR)
        Next c
        D.CausesValidation = True
    End Sub
    ''' <summary>
    ''' Column layout: 0 name, 1 reference angle, 2 and 3 the segment's THETA1 and THETA2, 4 section
    ''' name, 5 reversed flag as 1 or 0, and 6 the Edit button text.
    ''' </summary>
    Private Sub UpdateDGVrow(ByRef c As MOD_SegmentalLining.SegmentalLiningPositioned, ByRef D As DataGridView, ByRef i As Integer)


        D(0, i).Value = c.NAME
        D(1, i).Value = c.THETA_REF
        D(2, i).Value = c.THETA1
        D(3, i).Value = c.THETA2
        ' SectionIndex is used directly as an index into COL_SEG.Items, so it must lie within that
        ' list.
        D(4, i).Value = COL_SEG.Items.Item(c.SectionIndex)
        If c.IsReversed Then D(5, i).Value = 1 Else D(5, i).Value = 0

        D(6, i).Value = "Edit"
    End Sub

    ''' <summary>
    ''' An empty name is stored as a single space. The LST entry is then updated to match. When
    ''' nothing is selected, i is -1 and the exception is swallowed.
    ''' </summary>
    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim s As String
            Dim i As Integer = LST.SelectedIndex
            If Not TXT_Name.Text = "" Then
                s = TXT_Name.Text
                val.RINGTEMPLATES(i).NAME = s
            Else
                val.RINGTEMPLATES(i).NAME = " "
            End If
            LST.Items(i) = val.RINGTEMPLATES(i).NAME
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Validated handlers of this form assign the text to the template property through late-bound
    ''' conversion. Text that cannot be converted, or a missing selection, raises an exception that
    ''' is swallowed, so the template keeps its previous value.
    ''' </summary>
    Private Sub TXT_minRadius_Validated(sender As Object, e As EventArgs) Handles TXT_minRadius.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).MinTurnRadius = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_D_Validated(sender As Object, e As EventArgs) Handles TXT_D.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).D = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_L_Validated(sender As Object, e As EventArgs) Handles TXT_L.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).Length = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_BoltAngle_Validated(sender As Object, e As EventArgs) Handles TXT_BoltAngle.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).BoltAngleDEG = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_TapperOffset_Validated(sender As Object, e As EventArgs) Handles TXT_TaperOffset.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).TaperOffsetDX = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_TapperOffsetAngle_Validated(sender As Object, e As EventArgs) Handles TXT_TaperAngle.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).TaperAngleDeg = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_TaperDirection_Validated(sender As Object, e As EventArgs) Handles TXT_TaperDirection.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).TaperDirectionFromVertical = sender.Text
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_MinRotation_Validated(sender As Object, e As EventArgs) Handles TXT_MinRotation.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).MinOffsetDeg = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fires only on a user choice, not when UpdateFRM sets the index, so loading a template does
    ''' not write it back; a selection of -1 is stored as 0.
    ''' </summary>
    Private Sub CBX_TaperType_Selection(sender As Object, e As EventArgs) Handles CBX_TAPER.SelectionChangeCommitted
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).IsTapered = Math.Max(CBX_TAPER.SelectedIndex, 0)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes each edited cell straight into the segment at the same row index. Any conversion
    ''' failure, such as non-numeric text in column 1, sets e.Cancel, so the cell keeps focus until
    ''' a valid value is entered.
    ''' </summary>
    Private Sub DGV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating

        Dim ilst As Integer = LST.SelectedIndex
        Dim i As Integer = e.RowIndex
        If i < 0 Then Exit Sub

        Try
            If val.RINGTEMPLATES(ilst).SEGS.Count = 0 Then Exit Sub
            If DGV.Rows(e.RowIndex).IsNewRow Then Exit Sub

            Select Case e.ColumnIndex
                Case 0
                    Dim ic As Integer = e.RowIndex
                    val.RINGTEMPLATES(ilst).SEGS(ic).NAME = CStr(e.FormattedValue)

                Case 1

                    ' After the reference angle changes, THETA1 and THETA2 are read back from the
                    ' segment so that columns 2 and 3 show its current values.
                    Dim ic As Integer = e.RowIndex
                    Dim d As Double = e.FormattedValue

                    val.RINGTEMPLATES(ilst).SEGS(ic).THETA_REF = d
                    DGV(2, ic).Value = val.RINGTEMPLATES(ilst).SEGS(ic).THETA1
                    DGV(3, ic).Value = val.RINGTEMPLATES(ilst).SEGS(ic).THETA2
                    UpdateRingDrawing()
                Case 4 'COL_SEG
                    Dim ic As Integer = e.RowIndex
                    Dim s As String = e.FormattedValue
                    ' The section is found by its name in COL_SEG, so if names repeat, the first
                    ' match wins. A name that is not found clears the link, setting the index to
                    ' -1 and the tag to "".
                    Dim j As Integer = COL_SEG.Items.IndexOf(s)

                    If Not j < 0 Then
                        val.RINGTEMPLATES(ilst).SEGS(ic).SectionIndex = j
                        val.RINGTEMPLATES(ilst).SEGS(ic).SectionTag = val.PANELS(j).TAG
                    Else
                        val.RINGTEMPLATES(ilst).SEGS(ic).SectionIndex = -1
                        val.RINGTEMPLATES(ilst).SEGS(ic).SectionTag = ""
                    End If

                    UpdateRingDrawing()
                Case 5
                    Dim ic As Integer = e.RowIndex
                    ' 0 means not reversed and any other value means reversed.
                    Dim rev As Integer = e.FormattedValue
                    If rev = 0 Then
                        val.RINGTEMPLATES(ilst).SEGS(ic).IsReversed = False
                    Else
                        val.RINGTEMPLATES(ilst).SEGS(ic).IsReversed = True
                    End If

            End Select

        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub

    ''' <summary>
    ''' The Edit button opens the panel editor on the whole working holder at this segment's section
    ''' index, and the ring is redrawn only if that editor reports accepted values.
    ''' </summary>
    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Dim ilst As Integer = LST.SelectedIndex
        If ilst < 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case 6
                Dim ic As Integer = e.RowIndex
                Dim jsec As Integer = val.RINGTEMPLATES(ilst).SEGS(ic).SectionIndex
                Dim F As New FRM_SegmentalLining(val, jsec)
                If F.GetVals Then
                    UpdateRingDrawing()
                End If

        End Select
    End Sub

    Private Sub BTN_GEN_RECT_Click(sender As Object, e As EventArgs) Handles BTN_GEN_RECT.Click
        GenRectRing()


    End Sub

    ''' <summary>
    ''' Builds a non-tapered ring. D and T come from the stored template, while the preferred angle
    ''' and length are read from the text boxes; the first invalid input gets focus and nothing is
    ''' generated.
    ''' </summary>
    Private Sub GenRectRing()
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim D As Double = val.RINGTEMPLATES(i).D
        If D <= 0 Then TXT_D.Focus() : Exit Sub
        Dim T As Double = val.RINGTEMPLATES(i).T
        If T <= 0 Then TXT_T.Focus() : Exit Sub

        Dim ANGLE As Double
        Dim L As Double
        If Not Double.TryParse(TXT_PrefferedAngle.Text, ANGLE) Then TXT_PrefferedAngle.Focus() : Exit Sub
        If Not Double.TryParse(TXT_L.Text, L) Then TXT_L.Focus() : Exit Sub
        If Not IsNumeric(TXT_MinRotation.Text) Then TXT_MinRotation.Focus() : Exit Sub


        ' The length is converted with ConvLD for the generators, and a non-positive result is
        ' passed as -1. The ring's Length is converted back with ConvDX before it is stored.
        L *= Project3D.GeneralInfo.ConvLD
        If L <= 0 Then L = -1

        Dim SEGS As List(Of MOD_SegmentalLining.SegmentalLining) = MOD_SegmentalLining.SegmentalRingGenerator.GenerateSegmentalRingsAndJoints(val, 0, D, T, Project3D.GeneralInfo, ANGLE, L)

        If SEGS.Count = 0 Then Exit Sub
        Dim s As MOD_SegmentalLining.SegmentalLining
        ' New panels are added to SECS, COL_SEG and val.PANELS in the same order, keeping COL_SEG
        ' index equal to panel index.
        For Each s In SEGS
            SECS.Add(s.TAG)
            COL_SEG.Items.Add(s.Name)
        Next s


        val.PANELS.AddRange(SEGS)

        Dim MyOff As Double = T
        Dim Rx1 As MOD_SegmentalLining.TunnelRingTemplate = MOD_SegmentalLining.SegmentalRingGenerator.GenerateStartRingRectWithOneKeyTwoCountersQuick(val.PANELS, D, T, L, Project3D.GeneralInfo)
        If Not Rx1 Is Nothing Then
            Rx1.TaperDirectionFromVertical = 0
            Rx1.NAME = val.RINGTEMPLATES(i).NAME
            Rx1.MinOffsetDeg = TXT_MinRotation.Text
            Rx1.Length = L * Project3D.GeneralInfo.ConvDX
            Rx1.T = T
            ' The generated ring is copied into the existing template object rather than replacing
            ' it in the list; UpdateFRM then shows the generated values.
            Rx1.CopyBasicTo(val.RINGTEMPLATES(i), True)

            UpdateFRM(Rx1)
            UpdateRingDrawing()
        End If
    End Sub
    Private Sub BTN_GEN_TAPPERED_Click(sender As Object, e As EventArgs) Handles BTN_GEN_TAPPERED.Click
        GenTaperRing()
    End Sub
    ''' <summary>
    ''' Builds a tapered ring. Base panels are generated only when val.PANELS is empty; the taper
    ''' generator may add more panels itself.
    ''' </summary>
    Private Sub GenTaperRing()
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim D As Double = val.RINGTEMPLATES(i).D
        If D <= 0 Then TXT_D.Focus() : Exit Sub
        Dim T As Double = val.RINGTEMPLATES(i).T
        If T <= 0 Then TXT_T.Focus() : Exit Sub

        Dim ANGLE As Double
        Dim L As Double
        If Not Double.TryParse(TXT_PrefferedAngle.Text, ANGLE) Then TXT_PrefferedAngle.Focus() : Exit Sub
        If Not Double.TryParse(TXT_L.Text, L) Then TXT_L.Focus() : Exit Sub
        If Not IsNumeric(TXT_MinRotation.Text) Then TXT_MinRotation.Focus() : Exit Sub

        L *= Project3D.GeneralInfo.ConvLD
        If L <= 0 Then L = -1
        ' The position of the last known panel is recorded so that panels added later by the
        ' generator can be mirrored into SECS and COL_SEG.
        Dim IndexLastPanel As Integer = SECS.Count - 1

        If val.PANELS.Count = 0 Then


            Dim SEGS As List(Of MOD_SegmentalLining.SegmentalLining) = MOD_SegmentalLining.SegmentalRingGenerator.GenerateSegmentalRingsAndJoints(val, 0, D, T, Project3D.GeneralInfo, ANGLE, L)

            If SEGS.Count = 0 Then Exit Sub


            Dim s As MOD_SegmentalLining.SegmentalLining
            For Each s In SEGS
                SECS.Add(s.TAG)
                COL_SEG.Items.Add(s.Name)
            Next s


            val.PANELS.AddRange(SEGS)
            IndexLastPanel = SECS.Count - 1
        End If

        Dim MyOffA As Double = T
        Dim MyOff As Double = 0.0#

        ' The offset is the template's total taper. When it is 0, the default is 0.4, or 12 in
        ' English units.
        MyOff = val.RINGTEMPLATES(i).ReturnTotalTaper(Project3D.GeneralInfo)
        If MyOff = 0 Then
            MyOff = 0.4
            If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.English Then MyOff = 12
        End If

        Dim q As Integer = 1
        Dim x As String
        x = "Would you like symmetrical taper (yes) or on end side (no)?"

        ' q = 1 means symmetrical taper (Yes) and q = 2 means taper on the end side (No).
        If MsgBox(x, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Select Taper") = vbNo Then
            q = 2
        End If

        Dim Rx1 As MOD_SegmentalLining.TunnelRingTemplate = MOD_SegmentalLining.SegmentalRingGenerator.GenerateStartRingRectWithOneKeyTwoCountersQuickTapper(val.PANELS, D, T, L, Project3D.GeneralInfo, MyOff, q)
        ' Mirrors panels the generator appended: for example, if there were 6 panels before and
        ' the generator added 2, indices 6 and 7 are added to SECS and COL_SEG.
        If val.PANELS.Count > IndexLastPanel + 1 Then
            For ii As Integer = IndexLastPanel + 1 To val.PANELS.Count - 1
                SECS.Add(val.PANELS(ii).TAG)
                COL_SEG.Items.Add(val.PANELS(ii).Name)
            Next

        End If

        If Not Rx1 Is Nothing Then
            ' This ring's taper direction is stored as 90 from vertical, while the other two taper
            ' generators store 0.
            Rx1.TaperDirectionFromVertical = 90
            Rx1.NAME = val.RINGTEMPLATES(i).NAME
            Rx1.MinOffsetDeg = TXT_MinRotation.Text
            Rx1.Length = L * Project3D.GeneralInfo.ConvDX
            Rx1.T = T
            Rx1.IsTapered = 1
            Rx1.TaperOffsetDX = MyOff
            Rx1.CopyBasicTo(val.RINGTEMPLATES(i), True)

            UpdateFRM(Rx1)
            UpdateRingDrawing()
        End If

    End Sub


    Private Sub BTN_GEN_VERTICAL_TAPER_Click(sender As Object, e As EventArgs) Handles BTN_GEN_VERTICAL_TAPER.Click
        GenTaperRingWithVerticalTaper()
    End Sub
    ''' <summary>
    ''' Builds a ring with vertical taper. No base panels are generated first; all panels come from
    ''' the generator call and are then mirrored into SECS and COL_SEG.
    ''' </summary>
    Private Sub GenTaperRingWithVerticalTaper()
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim D As Double = val.RINGTEMPLATES(i).D
        If D <= 0 Then TXT_D.Focus() : Exit Sub
        Dim T As Double = val.RINGTEMPLATES(i).T
        If T <= 0 Then TXT_T.Focus() : Exit Sub

        Dim ANGLE As Double
        Dim L As Double
        If Not Double.TryParse(TXT_PrefferedAngle.Text, ANGLE) Then TXT_PrefferedAngle.Focus() : Exit Sub
        If Not Double.TryParse(TXT_L.Text, L) Then TXT_L.Focus() : Exit Sub
        If Not IsNumeric(TXT_MinRotation.Text) Then TXT_MinRotation.Focus() : Exit Sub

        L *= Project3D.GeneralInfo.ConvLD
        If L <= 0 Then L = -1
        Dim IndexLastPanel As Integer = SECS.Count - 1

        Dim MyOffA As Double = T
        Dim MyOff As Double = 0.0#
        ' The offset is read from the text box only when the offset panel is visible, which is
        ' taper type 1. Otherwise, or when it reads as 0, the default is 0.05, or 2 in English
        ' units.
        If PAN_TAPER_OFFSET.Visible AndAlso Not Double.TryParse(TXT_TaperOffset.Text, MyOff) Then TXT_TaperOffset.Focus() : Exit Sub
        If MyOff = 0 Then
            MyOff = 0.05
            If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.English Then MyOff = 2
        End If


        ' Defaults to taper on the end side; answering Yes switches to symmetrical.
        Dim q As Integer = 2
        Dim x As String
        x = "Would you like symmetrical taper (yes) or on end side (no)?"

        If MsgBox(x, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Select Taper") = vbYes Then
            q = 1
        End If

        Dim Rx1 As MOD_SegmentalLining.TunnelRingTemplate = MOD_SegmentalLining.SegmentalRingGenerator.GenerateStartRingRectWithOneKeyTwoCountersWithVerticalTaperAndSections(val.PANELS, D, Project3D.GeneralInfo, T, "", "", "", MyOff, "", q, L)
        If val.PANELS.Count > IndexLastPanel + 1 Then
            For ii As Integer = IndexLastPanel + 1 To val.PANELS.Count - 1
                SECS.Add(val.PANELS(ii).TAG)
                COL_SEG.Items.Add(val.PANELS(ii).Name)
            Next

        End If

        If Not Rx1 Is Nothing Then
            Rx1.D = D
            Rx1.TaperDirectionFromVertical = 0
            Rx1.NAME = val.RINGTEMPLATES(i).NAME
            Rx1.MinOffsetDeg = TXT_MinRotation.Text
            Rx1.Length = L * Project3D.GeneralInfo.ConvDX
            Rx1.T = T
            Rx1.IsTapered = 1
            Rx1.TaperOffsetDX = MyOff
            Rx1.CopyBasicTo(val.RINGTEMPLATES(i), True)

            UpdateFRM(Rx1)
            UpdateRingDrawing()
        End If

    End Sub

    Private Sub BTN_GEN_UNIVERSAL_Click(sender As Object, e As EventArgs) Handles BTN_GEN_UNIVERSAL.Click
        GenTaperRingWithRhomboidalSegs()
    End Sub
    ''' <summary>
    ''' Builds a taper ring from rhomboidal segments. It uses the same offset rules as the
    ''' vertical-taper generator and also checks that the preferred angle divides the full circle.
    ''' </summary>
    Private Sub GenTaperRingWithRhomboidalSegs()
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim D As Double = val.RINGTEMPLATES(i).D
        If D <= 0 Then TXT_D.Focus() : Exit Sub
        Dim T As Double = val.RINGTEMPLATES(i).T
        If T <= 0 Then TXT_T.Focus() : Exit Sub

        Dim ANGLE As Double
        Dim L As Double
        If Not Double.TryParse(TXT_PrefferedAngle.Text, ANGLE) Then TXT_PrefferedAngle.Focus() : Exit Sub
        If Not Double.TryParse(TXT_L.Text, L) Then TXT_L.Focus() : Exit Sub
        If Not IsNumeric(TXT_MinRotation.Text) Then TXT_MinRotation.Focus() : Exit Sub

        L *= Project3D.GeneralInfo.ConvLD
        If L <= 0 Then L = -1
        Dim IndexLastPanel As Integer = SECS.Count - 1

        Dim MyOffA As Double = T
        Dim MyOff As Double = 0.0#
        If PAN_TAPER_OFFSET.Visible AndAlso Not Double.TryParse(TXT_TaperOffset.Text, MyOff) Then TXT_TaperOffset.Focus() : Exit Sub
        If MyOff = 0 Then
            MyOff = 0.05
            If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.English Then MyOff = 2
        End If

        Dim SegAng As Double = TXT_PrefferedAngle.Text
        ' For example, 45° gives 8 segments and passes. 50° gives 7.2, so the user is asked: Yes
        ' uses 60° (6 segments), No keeps 50°, and Cancel stops.
        Dim SegNum As Double = 360 / SegAng
        Dim x As String
        x = "Would you like symmetrical taper (yes) or on end side (no)?"
        If Not Int(SegNum) = SegNum Then
            x = "Preferred angle does not generate an integer number of segments. Would you like to use 60 degrees?"
            Select Case MsgBox(x, MsgBoxStyle.YesNoCancel, ModMain.MyProgName & ": Unreasonable number of segments")
                Case vbYes
                    SegAng = 60

                Case vbNo

                Case vbCancel
                    Exit Sub

            End Select
        End If
        Dim q As Integer = 2
        x = "Would you like symmetrical taper (yes) or on end side (no)?"

        If MsgBox(x, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Select Taper") = vbYes Then
            q = 1
        End If

        Dim Rx1 As MOD_SegmentalLining.TunnelRingTemplate = MOD_SegmentalLining.SegmentalRingGenerator.GenerateStartRingRectWithRhombusVerticalTaperAndSections(val.PANELS, D, Project3D.GeneralInfo, T, "", MyOff, q, SegAng, L)
        If val.PANELS.Count > IndexLastPanel + 1 Then
            For ii As Integer = IndexLastPanel + 1 To val.PANELS.Count - 1
                SECS.Add(val.PANELS(ii).TAG)
                COL_SEG.Items.Add(val.PANELS(ii).Name)
            Next

        End If

        If Not Rx1 Is Nothing Then
            Rx1.D = D
            Rx1.TaperDirectionFromVertical = 0
            Rx1.NAME = val.RINGTEMPLATES(i).NAME
            Rx1.MinOffsetDeg = TXT_MinRotation.Text
            Rx1.Length = L * Project3D.GeneralInfo.ConvDX
            Rx1.T = T
            Rx1.IsTapered = 1
            Rx1.TaperOffsetDX = MyOff
            Rx1.CopyBasicTo(val.RINGTEMPLATES(i), True)
            UpdateFRM(Rx1)
            UpdateRingDrawing()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the section, layout and top views in that order, because the top view takes its
    ''' scale from the section view. Drawing errors are swallowed so that editing can continue.
    ''' </summary>
    Private Sub UpdateRingDrawing()
        Dim i As Integer = LST.SelectedIndex


        If i < 0 Then Exit Sub
        Try
            Dim R As MOD_SegmentalLining.TunnelRingTemplate = val.RINGTEMPLATES(i)
            UpdateRingDrawing(R)
            UpdateRingLayoutView(R)

            UpdateRingTopView(R)


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Draws into a new bitmap, puts it in the picture box, and only then disposes the old bitmap,
    ''' so the box never shows a disposed image.
    ''' </summary>
    Private Sub UpdateRingDrawing(ByRef o As MOD_SegmentalLining.TunnelRingTemplate)
        Dim oldGEN As Bitmap = bmpGEN
        bmpGEN = New Bitmap(PBX.Width, PBX.Height)
        Dim gfxGF As Graphics
        gfxGF = Graphics.FromImage(bmpGEN)

        ' The square extent is ±0.75D; for example, D = 6.3 gives ±4.725 around a ring of radius
        ' 3.15. A zero diameter falls back to ±5.
        Dim mx As Double = o.D * 0.75
        If mx = 0 Then mx = 5

        MyGsection.Xmax = mx
        MyGsection.Ymax = mx
        MyGsection.Xmin = -mx
        MyGsection.Ymin = -mx
        MyGsection.SameScales = True
        MyGsection.UseAutoScale = True

        MODgraphs.SetDrawingScales(MyGsection, PBX.Width, PBX.Height, 0, 0)
        ' Both axes use the smaller scale so that the ring is not distorted when the box is not
        ' square.
        MyGsection.ScaleX = Math.Min(MyGsection.ScaleX, MyGsection.ScaleY)
        MyGsection.ScaleY = MyGsection.ScaleX

        gfxGF.Clear(PBX.BackColor)

        MOD_DrawDeepEX2D.DrawDeepEX2D.DrawSegmentalLiningRing(gfxGF, MyGsection, 0, 0, Project3D.GeneralInfo, o, 0, val, 0, 0, val.JOINTS, val.PANELS)
        gfxGF.Dispose()

        PBX.Image = bmpGEN
        If oldGEN IsNot Nothing Then oldGEN.Dispose()
        PBX.Refresh()


    End Sub


    ''' <summary>
    ''' Draws the unrolled layout. X runs from -D/5 to 1.25 times the circumference; for example, D
    ''' = 6.3 gives -1.26 to about 24.74. Y spans ±2, or ±5 in English units.
    ''' </summary>
    Private Sub UpdateRingLayoutView(ByRef o As MOD_SegmentalLining.TunnelRingTemplate)
        Dim oldPLAN As Bitmap = bmpPLAN
        bmpPLAN = New Bitmap(PBX_LAYOUT.Width, PBX_LAYOUT.Height)
        Dim gfxPL As Graphics
        gfxPL = Graphics.FromImage(bmpPLAN)

        Dim mx As Double = o.D * Math.PI * 1.25
        Dim my As Double = 2
        my = 2
        If Project3D.GeneralInfo.UnitSystem = UnitSystemEnum.English Then my = 5

        Dim MyGPL As MODgraphs.GraphSetting = Nothing
        MyGPL.Xmax = mx
        MyGPL.Ymax = my
        MyGPL.Xmin = -o.D / 5
        MyGPL.Ymin = -my
        MyGPL.SameScales = True
        MyGPL.UseAutoScale = True

        Debug.Print("PBX_LAYOUT:")
        MODgraphs.SetDrawingScales(MyGPL, PBX_LAYOUT.Width, PBX_LAYOUT.Height, 0, 0)
        MyGPL.ScaleX = Math.Min(MyGPL.ScaleX, MyGPL.ScaleY)
        MyGPL.ScaleY = MyGPL.ScaleX

        gfxPL.Clear(PBX_LAYOUT.BackColor)


        MOD_DrawDeepEX2D.DrawDeepEX2D.DrawSegmentalRightLayoutView(gfxPL, MyGPL, 0, 0, Project3D.GeneralInfo, o, 0, val, 0, 0)
        ' The TBM arrow is drawn in pixel coordinates, from (20, 20) down to (20, 60), independent
        ' of the drawing scale.
        Dim ix As Integer = 20
        Dim iy As Integer = 20
        Dim x As Double = ix
        Dim y As Double = iy
        Dim xx As Double = ix
        Dim offy As Double = iy + 40
        MODgraphs.Draw_Arrow_FromTo(gfxPL, x, y, xx, offy, "TBM", True, Color.Red, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red)

        ix = xx
        iy = y
        ix = x
        gfxPL.Dispose()
        PBX_LAYOUT.Image = bmpPLAN
        If oldPLAN IsNot Nothing Then oldPLAN.Dispose()
        PBX_LAYOUT.Refresh()

    End Sub

    ''' <summary>
    ''' Shares the section view's X range and scale so that the two views line up horizontally;
    ''' autoscale is off so these values are kept.
    ''' </summary>
    Private Sub UpdateRingTopView(ByRef o As MOD_SegmentalLining.TunnelRingTemplate)
        Dim oldTOP As Bitmap = bmpTOP
        bmpTOP = New Bitmap(PBX_TOP_VIEW.Width, PBX_TOP_VIEW.Height)
        Dim gfxPL As Graphics
        gfxPL = Graphics.FromImage(bmpTOP)

        Dim MyGPL As MODgraphs.GraphSetting = Nothing
        MyGPL.Xmax = MyGsection.Xmax
        MyGPL.Xmin = MyGsection.Xmin
        MyGPL.ScaleX = MyGsection.ScaleX
        MyGPL.ScaleY = MyGPL.ScaleX
        ' Y is set so that the full box height is used around 0. For example, a height of 200 px
        ' at 20 px per unit gives ±5.
        MyGPL.Ymax = 0.5 * PBX_TOP_VIEW.Height / MyGPL.ScaleY

        MyGPL.Ymin = -MyGPL.Ymax
        MyGPL.SameScales = True
        MyGPL.UseAutoScale = False
        gfxPL.Clear(PBX_TOP_VIEW.BackColor)
        Dim CenterNode As New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0, .Z = 0}

        Debug.Print("PBX_TOP_VIEW:")

        MOD_DrawDeepEX2D.DrawDeepEX2D.DrawSegmentalRightTopView(gfxPL, MyGPL, CenterNode, Project3D.GeneralInfo, o, 0, val, 0, 0, Math.PI / 2)

        Dim ix As Integer = 20
        ' Here the arrow points upward from 10 px above the bottom edge.
        Dim iy As Integer = PBX_TOP_VIEW.Height - 10
        Dim x As Double = ix
        Dim y As Double = iy
        Dim xx As Double = ix
        Dim offy As Double = iy - 40
        MODgraphs.Draw_Arrow_FromTo(gfxPL, x, y, xx, offy, "TBM", True, Color.Red, MOD_DrawDeepEX2D.MyFontMedium, Brushes.Red)

        ix = xx
        iy = y
        ix = x
        gfxPL.Dispose()
        PBX_TOP_VIEW.Image = bmpTOP
        If oldTOP IsNot Nothing Then oldTOP.Dispose()
        PBX_TOP_VIEW.Refresh()

    End Sub

    ''' <summary>
    ''' Removes the segment at the same row index so that SEGS stays aligned with the grid; the
    ''' uncommitted new row is ignored.
    ''' </summary>
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim j As Integer = e.Row.Index
        If j < 0 Then Exit Sub
        If DGV.Rows(j).IsNewRow Then Exit Sub
        Try
            val.RINGTEMPLATES(i).SEGS.RemoveAt(j)
        Catch ex As Exception

        End Try

        UpdateRingDrawing()
    End Sub

    ''' <summary>
    ''' Creates a segment as soon as the user starts a new row. It clones the last segment and
    ''' shifts it by half its span; for example, THETA_REF 90 with THETA 60 gives 120.
    ''' </summary>
    Private Sub DGV_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV.UserAddedRow
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim j As Integer = e.Row.Index

        Dim Add2 As New MOD_SegmentalLining.SegmentalLiningPositioned(False)
        Dim c As Integer
        If val.RINGTEMPLATES(i).SEGS.Count > 0 Then
            c = val.RINGTEMPLATES(i).SEGS.Count - 1
            Add2 = val.RINGTEMPLATES(i).SEGS(c).Clone
            Add2.THETA_REF += Add2.THETA / 2
            Add2.NAME = "P"
            Add2.TAG = MOD_SegmentalLining.SegmentalLiningPositioned.GetNextTag
        Else
            Add2.NAME = "P"
            Add2.TAG = MOD_SegmentalLining.SegmentalLiningPositioned.GetNextTag
            Add2.SectionIndex = 0
            Add2.SectionTag = val.PANELS(0).TAG
            Add2.THETA = val.PANELS(0).THETA_DEG
        End If
        val.RINGTEMPLATES(i).SEGS.Add(Add2)


        UpdateDGVrow(Add2, DGV, e.Row.Index)


        UpdateRingDrawing()
    End Sub

    ''' <summary>
    ''' The bitmaps are sized from the current picture boxes, so redrawing after a resize fits the
    ''' new sizes.
    ''' </summary>
    Private Sub FRM_Resized(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        UpdateRingDrawing()

    End Sub
    ''' <summary>
    ''' Replaces the taper offset with the template's required deviation and shows it in the text
    ''' box.
    ''' </summary>
    Private Sub BTN_ComputeOffset_Click(sender As Object, e As EventArgs) Handles BTN_ComputeOffset.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim DV As Double = val.RINGTEMPLATES(i).ReturnRequiredDeviation(Project3D.GeneralInfo)
        val.RINGTEMPLATES(i).TaperOffsetDX = DV
        TXT_TaperOffset.Text = DV
    End Sub

    ''' <summary>
    ''' Item 0 is the "Not defined" placeholder, so combo index k refers to gasket k - 1.
    ''' </summary>
    Private Sub UpdateGasketList(ByRef c As ComboBox, ByRef L As List(Of MOD_TunnelGasket.TunnelGasket))

        c.Items.Clear()
        c.Items.Add("Not defined")
        For Each G As MOD_TunnelGasket.TunnelGasket In L
            c.Items.Add(G.Name)
        Next
    End Sub

    ''' <summary>
    ''' There is no placeholder here, so combo index k is Project3D.Bolts index k; a list of Nothing
    ''' leaves the combo empty.
    ''' </summary>
    Private Sub UpdateBoltItemList(ByRef c As ComboBox, ByRef L As List(Of MOD_Bolts.Bolt))
        c.Items.Clear()
        If L Is Nothing Then Exit Sub
        For Each B As MOD_Bolts.Bolt In L
            c.Items.Add(B.Name)
        Next
    End Sub
    ''' <summary>
    ''' Subtracts 1 for the placeholder; choosing "Not defined" stores an empty gasket tag.
    ''' </summary>
    Private Sub CBX_Gasket_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Gasket.SelectionChangeCommitted
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Dim g As Integer = CBX_Gasket.SelectedIndex - 1
        If Not g < 0 Then
            val.RINGTEMPLATES(i).GASKET_TAG = val.GASKETS(g).TAG
        Else
            val.RINGTEMPLATES(i).GASKET_TAG = ""
        End If

    End Sub

    ''' <summary>
    ''' When the project has no bolts, offers to add the standard set and refreshes the combo.
    ''' Otherwise it edits the selected template's own bolt and shows its name if the editor reports
    ''' accepted values.
    ''' </summary>
    Private Sub BTN_Bolt_EditAdd_Click(sender As Object, e As EventArgs) Handles BTN_Bolt_EditAdd.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        If Project3D.Bolts.Count = 0 Then
            Dim x As String
            x = "Would you like to add standard bolts?"

            If MsgBox(x, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Generate bolts?") = vbYes Then

                MOD_Bolts.Bolt.SetDefaultAllAstmBolts(Project3D.Bolts, Project3D.GeneralInfo)
                UpdateBoltItemList(CBX_Bolt, Project3D.Bolts)
            End If
        Else
            Dim FA As New FRM_Bolt(val.RINGTEMPLATES(i).MyBolt)
            If FA.GetVals Then
                CBX_Bolt.Text = val.RINGTEMPLATES(i).MyBolt.Name

            End If
        End If
    End Sub

    Private Sub TXT_NoBolts_Validated(sender As Object, e As EventArgs) Handles TXT_NoBolts.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).NoBolts = sender.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only toggles the bolt panel; this also runs when UpdateFRM sets Checked.
    ''' </summary>
    Private Sub CHK_UseBolts_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseBolts.CheckedChanged
        PAN_BOLTS.Visible = CHK_UseBolts.Checked
    End Sub
    ''' <summary>
    ''' Writes to the template only on a user click, so loading a template does not change its
    ''' stored setting.
    ''' </summary>
    Private Sub CHK_UseBolts_Click(sender As Object, e As EventArgs) Handles CHK_UseBolts.Click
        Try
            Dim i As Integer = LST.SelectedIndex
            val.RINGTEMPLATES(i).SpecifyBolts = CHK_UseBolts.Checked
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CBX_Bolts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Bolt.SelectionChangeCommitted
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        If CBX_Bolt.SelectedIndex < 0 Then Exit Sub
        ' Stores the result of Clone on the project bolt rather than the list entry itself.
        val.RINGTEMPLATES(i).MyBolt = Project3D.Bolts(CBX_Bolt.SelectedIndex).Clone

    End Sub


End Class
End Namespace
