' Mirrors weld selections between a steel connection instance and clickable label boxes, and fills
' result grids and text boxes for one stage. Each weld side label works as a toggle, and its
' colour is the selection state. A click turns it red with a border (selected) or light gray
' without one (unselected). The Get routines later rebuild the instance's StrutWelds by reading
' back which labels are red, while UpdateHBeamWelds paints labels from an existing weld list.
' Result routines look up the stage results first and leave the form unchanged when none is found.
Namespace DEEPEX2014
Partial Public Class FRM_SteelConnectionInstance
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Paints H-beam side labels from the instance's welds. Side indexes 1 to 11 map to fixed
    ''' labels, and a weld with any other index is skipped. Labels with no matching weld keep their
    ''' current look, so this call adds to what is shown rather than resetting it. Example: a weld
    ''' with SideIndex 4 and Use False turns WebB gray and borderless.
    ''' </summary>
    Private Sub UpdateHBeamWelds(ByRef C As SteelConnectionInstance)

        For Each w In C.StrutWelds
            Dim L As Label = Nothing
            Select Case w.SideIndex
                Case 1
                    L = FlangeOutR
                Case 2
                    L = FlangeBR
                Case 3
                    L = FlangeInRB
                Case 4
                    L = WebB
                Case 5
                    L = FlangeInLB
                Case 6
                    L = FlangeBL
                Case 7
                    L = FLangeOutL
                Case 8
                    L = FlangeTL
                Case 9
                    L = FlangeInLT
                Case 10
                    L = WebT
                Case 11
                    L = FlangeInRT
            End Select
            If L IsNot Nothing Then UpdateWeldLabel(w.Use, L)
        Next

    End Sub
    ''' <summary>
    ''' Uses the same red/FixedSingle and LightGray/None pairs as the click handlers, so a label
    ''' painted here is read back correctly by AddWeldFromLabelBox, which tests only BackColor.
    ''' </summary>
    Private Sub UpdateWeldLabel(IsActive As Boolean, ByRef sender As Label)


        If IsActive = True Then
            sender.BorderStyle = BorderStyle.FixedSingle
            sender.BackColor = Color.Red
        Else
            sender.BorderStyle = BorderStyle.None
            sender.BackColor = Color.LightGray
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds StrutWelds from the labels using the same side-to-label mapping as
    ''' UpdateHBeamWelds, so a weld stored under side n is repainted later on the same label. The
    ''' list is cleared first, so sides that are no longer red drop out. An index with no label
    ''' produces no weld.
    ''' </summary>
    Private Sub GetHBeamWelds(ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

        C.StrutWelds.Clear()
        For Index = 1 To 12
            Dim L As Label = Nothing
            Select Case Index
                Case 1
                    L = FlangeOutR
                Case 2
                    L = FlangeBR
                Case 3
                    L = FlangeInRB
                Case 4
                    L = WebB
                Case 5
                    L = FlangeInLB
                Case 6
                    L = FlangeBL
                Case 7
                    L = FLangeOutL
                Case 8
                    L = FlangeTL
                Case 9
                    L = FlangeInLT
                Case 10
                    L = WebT
                Case 11
                    L = FlangeInRT
            End Select

            ' Passing s3 selects the Strut3DD overload of AddWeldFromLabelBox.
            If L IsNot Nothing Then AddWeldFromLabelBox(Index, L, s3, C, P3)
        Next


    End Sub
    ''' <summary>
    ''' Same as GetHBeamWelds, but w2 is a WaleSegment, so the other AddWeldFromLabelBox overload
    ''' runs and the weld length is adjusted against that segment.
    ''' </summary>
    Private Sub GetHBeamWeldsWaler(ByRef C As SteelConnectionInstance, ByRef w2 As WaleSegment, ByRef P3 As Project3D_Deep)

        C.StrutWelds.Clear()
        For Index = 1 To 12
            Dim L As Label = Nothing
            Select Case Index
                Case 1
                    L = FlangeOutR
                Case 2
                    L = FlangeBR
                Case 3
                    L = FlangeInRB
                Case 4
                    L = WebB
                Case 5
                    L = FlangeInLB
                Case 6
                    L = FlangeBL
                Case 7
                    L = FLangeOutL
                Case 8
                    L = FlangeTL
                Case 9
                    L = FlangeInLT
                Case 10
                    L = WebT
                Case 11
                    L = FlangeInRT
            End Select

            If L IsNot Nothing Then AddWeldFromLabelBox(Index, L, w2, C, P3)
        Next

    End Sub

    ''' <summary>
    ''' Only sides 4 and 10 (the two web labels) can yield welds.
    ''' </summary>
    Private Sub GetPlateWelds(ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

        C.StrutWelds.Clear()

        ' Both web labels are forced red before they are read back, so each call produces exactly
        ' these two welds, whatever the user clicked.
        WebB.BackColor = Color.Red
        WebT.BackColor = Color.Red
        For Index = 1 To 12
            Dim L As Label = Nothing
            Select Case Index

                Case 4
                    L = WebB
                Case 10
                    L = WebT
            End Select

            If L IsNot Nothing Then AddWeldFromLabelBox(Index, L, s3, C, P3)
        Next

    End Sub
    ''' <summary>
    ''' Uses the hollow-section label set: sides 1, 2, 4 and 10 map to top flange, bottom flange,
    ''' left web and right web. Other indexes leave L as Nothing and add no weld.
    ''' </summary>
    Private Sub GetRectWelds(ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

        C.StrutWelds.Clear()

        For Index = 1 To 12
            Dim L As Label = Nothing
            Select Case Index
                Case 1
                    L = HS_FlangeTop
                Case 2
                    L = HS_FlangeBot
                Case 3
                Case 4
                    L = HS_WebLeft
                Case 10
                    L = HS_WebR
            End Select
            If L IsNot Nothing Then AddWeldFromLabelBox(Index, L, s3, C, P3)

        Next

    End Sub
    ''' <summary>
    ''' Creates a weld only when the label is red. The weld's t field takes the current text of
    ''' CBX_StrutWeld. SteelConnectionGenerator.AdjustWeldLength then works on the new weld, given
    ''' the strut, RAD of the instance's AngHOR, the instance and the project, before the weld is
    ''' appended to StrutWelds.
    ''' </summary>
    Private Sub AddWeldFromLabelBox(SideIndex As Integer, ByRef lbox As Label, ByRef S33 As Strut3DD, ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

        If lbox.BackColor = Color.Red Then
            Dim w As New Weld
            w.Use = True
            w.t = CBX_StrutWeld.Text
            w.SideIndex = SideIndex

            SteelConnectionGenerator.AdjustWeldLength(S33, w, RAD(C.AngHOR), C, P3)
            C.StrutWelds.Add(w)
        End If
    End Sub
    ''' <summary>
    ''' Same as the Strut3DD overload, except that a WaleSegment is handed to AdjustWeldLength.
    ''' </summary>
    Private Sub AddWeldFromLabelBox(SideIndex As Integer, ByRef lbox As Label, ByRef S33 As WaleSegment, ByRef C As SteelConnectionInstance, ByRef P3 As Project3D_Deep)

        If lbox.BackColor = Color.Red Then
            Dim w As New Weld
            w.Use = True
            w.t = CBX_StrutWeld.Text
            w.SideIndex = SideIndex
            SteelConnectionGenerator.AdjustWeldLength(S33, w, RAD(C.AngHOR), C, P3)
            C.StrutWelds.Add(w)
        End If
    End Sub

    ''' <summary>
    ''' Toggles one H-beam side label. BorderStyle is the test and BackColor is what the Get
    ''' routines read, and both always change together here. Because sender is Object, the property
    ''' access is late bound. The empty Catch makes a sender without these properties do nothing.
    ''' </summary>
    Private Sub SelectWeldChanged(sender As Object, e As EventArgs) Handles FlangeBL.Click, FLangeOutL.Click, FlangeTL.Click, FlangeInLT.Click, WebT.Click, FlangeInLB.Click, WebB.Click, FlangeInRT.Click, FlangeTR.Click, FlangeBR.Click, FlangeInRB.Click, FlangeOutR.Click

        Try
            If sender.BorderStyle = BorderStyle.FixedSingle Then
                sender.BorderStyle = BorderStyle.None
                sender.BackColor = Color.LightGray
            Else
                sender.BorderStyle = BorderStyle.FixedSingle
                sender.BackColor = Color.Red
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' The same toggle for the hollow-section side labels read by GetRectWelds.
    ''' </summary>
    Private Sub HS_WebLeft_Click(sender As Object, e As EventArgs) Handles HS_FlangeBot.Click, HS_WebLeft.Click, HS_FlangeTop.Click, HS_WebR.Click
        Try
            If sender.BorderStyle = BorderStyle.FixedSingle Then
                sender.BorderStyle = BorderStyle.None
                sender.BackColor = Color.LightGray
            Else
                sender.BorderStyle = BorderStyle.FixedSingle
                sender.BackColor = Color.Red
            End If
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' GetVals marks that the user confirmed. Hide, not Close, keeps the form and its control
    ''' values in place after it disappears.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves GetVals untouched and only hides the form.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Adds the location choices Top (item 0) and Bottom (item 1), which UpdateDGV indexes by
    ''' LocationType. The distance unit is appended to each header's existing text on every call.
    ''' Example: header "H" with UnitD "mm" becomes "H (mm)".
    ''' </summary>
    Private Sub UpdateDGVbase()

        COL_LOCATION.Items.Add("Top")
        COL_LOCATION.Items.Add("Bottom")


        COL_H.HeaderText = COL_H.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"
        COL_T.HeaderText = COL_T.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"
        COL_W.HeaderText = COL_W.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"

    End Sub

    ''' <summary>
    ''' Refills the grid with one row per stiffener in list order, keeping row i matched to
    ''' Stiffeners(i) as the CellValidated handler expects. Z follows the row just added.
    ''' LocationType must be a valid index into the COL_LOCATION items.
    ''' </summary>
    Private Sub UpdateDGV(ByRef SL As List(Of SteelStiffener), ByRef D As DataGridView)
        D.Rows.Clear()
        Dim Z = -1
        For Each s In SL
            D.Rows.Add()
            Z = Z + 1
            D.Item(0, Z).Value = s.Name
            D.Item(1, Z).Value = Me.COL_LOCATION.Items(s.LocationType)
            D.Item(2, Z).Value = s.T
            D.Item(3, Z).Value = s.Height
            D.Item(4, Z).Value = s.Width

        Next

    End Sub

    ''' <summary>
    ''' Finds the results for stage MyN and appends one row per STIFFEQ entry. Numbers are rounded
    ''' to RoundF decimal places. Rows are added without clearing the grid first.
    ''' </summary>
    Private Sub UpdateStiffResults(ByRef D As DataGridView, ByRef RES As List(Of SteelConnectionDeepResults), ByRef MyN As Integer, ByRef CI As SteelConnectionInstance)

        Dim R = SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, MyN)
        If R Is Nothing Then Exit Sub
        Dim z = -1
        For Each w In R.RES.STIFFEQ

            z = z + 1
            D.Rows.Add()
            D.Item(0, z).Value = w.EquationName
            D.Item(1, z).Value = Math.Round(w.ResistanceProvided, Project3D.GeneralInfo.RoundF)
            D.Item(2, z).Value = Math.Round(w.StiffenerForceReqT, Project3D.GeneralInfo.RoundF)
            D.Item(3, z).Value = Math.Round(w.StiffenerForceReqC, Project3D.GeneralInfo.RoundF)

            ' The codes -1, 0 and 1 show as N/A, No and Yes. Any other value leaves column 4
            ' empty.
            Select Case w.StiffenersRequired
                Case -1
                    D.Item(4, z).Value = "N/A"
                Case 0
                    D.Item(4, z).Value = "No"
                Case 1
                    D.Item(4, z).Value = "Yes"
            End Select


        Next
        TXT_StiffenerRC.Text = Math.Round(R.RES.StiffStageSummary.ForceCprovided, Project3D.GeneralInfo.RoundF)
        TXT_StiffenerRT.Text = Math.Round(R.RES.StiffStageSummary.ForceTprovided, Project3D.GeneralInfo.RoundF)
        If R.RES.StiffSummary.OK = True Then
            TXT_STIFFENER_CONDITION.Text = "Stiffeners are adequate."
        Else
            TXT_STIFFENER_CONDITION.Text = "Stiffeners are not adequate."
            TXT_STIFFENER_CONDITION.ForeColor = Color.Red
        End If

        ' This verdict comes from the instance, not the stage result, so it can differ from
        ' TXT_STIFFENER_CONDITION above.
        If CI.StiffenersRequired = True Then
            TXT_STIFF_REQ_ALL.Text = "Stiffeners are required." & ControlChars.NewLine
            Dim T1 As String
            ' On a single-line If, everything after Else belongs to the Else branch, so the text
            ' turns red only when the provided stiffeners are not adequate.
            If CI.StiffenersOK = True Then T1 = "Provided stiffeners are adequate." Else T1 = "Provided stiffeners are not adequate." : TXT_STIFF_REQ_ALL.ForeColor = Color.Red
            TXT_STIFF_REQ_ALL.Text = TXT_STIFF_REQ_ALL.Text & T1

        Else
            TXT_STIFF_REQ_ALL.Text = "Stiffeners are not required"
        End If

    End Sub

    ''' <summary>
    ''' The instance builds a string table from the stage results, and it is loaded into the grid.
    ''' Every column is set to width 60, unsortable and read-only. Afterwards the first column is
    ''' narrowed to 45 and the row headers are widened to 140.
    ''' </summary>
    Private Sub UpdateStrutWeldTable(ByRef D As DataGridView, ByRef CI As SteelConnectionInstance, ByRef RES As List(Of SteelConnectionDeepResults), ByRef MyN As Integer)

        Dim R As SteelConnectionDeepResults = SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, MyN)
        If R Is Nothing Then Exit Sub

        Dim T As String(,) = CI.PrepareWeldResultTable(Project3D.GeneralInfo, R)
        MOD_DesignSections.GenerateGridFromString(D, T, True, False)
        For Each w As DataGridViewColumn In D.Columns
            w.Width = 60
            w.SortMode = DataGridViewColumnSortMode.NotSortable
            w.ReadOnly = True
        Next

        TXT_WeldStressCheck.Text = Math.Round(R.RES.WeldsStressRatio, 3)
        ' The colour test uses the unrounded ratio. Example: 1.0004 is displayed as 1 but still
        ' turns red.
        If R.RES.WeldsStressRatio > 1.0# Then TXT_WeldStressCheck.ForeColor = Color.Red
        D.RowHeadersWidth = 140
        D.Columns(0).Width = 45

        ' The maximum ratio is read from the instance, not the stage result, and is shown red
        ' above 1.0 in the same way.
        TXT_WeldStressCheckMax.Text = Math.Round(CI.WeldStressRatioMax, 3)
        If CI.WeldStressRatioMax > 1.0# Then TXT_WeldStressCheckMax.ForeColor = Color.Red
    End Sub
    ''' <summary>
    ''' When ConnectionBeamType is 0, the stub result group is hidden and nothing else is done.
    ''' Otherwise the grid is formatted like the weld table, with wider row headers (200), and
    ''' docked to fill its container.
    ''' </summary>
    Private Sub UpdateStubConectionTable(ByRef D As DataGridView, ByRef CI As SteelConnectionInstance, ByRef RES As List(Of SteelConnectionDeepResults), ByRef MyN As Integer)

        If CI.ConnectionBeamType = 0 Then GRB_STUB_RES.Visible = False : Exit Sub
        Dim R As SteelConnectionDeepResults = SteelConnectionDeepResults.ReturnBasedOnStageNumber(RES, MyN)

        If R Is Nothing Then Exit Sub
        Dim T As String(,) = CI.PrepareStubResultsTable(Project3D.GeneralInfo, R)

        MOD_DesignSections.GenerateGridFromString(D, T, True, False)
        For Each w As DataGridViewColumn In D.Columns
            w.Width = 60
            w.SortMode = DataGridViewColumnSortMode.NotSortable
            w.ReadOnly = True
        Next
        D.RowHeadersWidth = 200
        D.Columns(0).Width = 45
        D.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' The panel flags start False, and each stub type switches on its own panels. Type 3 is the
    ''' only one that shows the cover-plate panel.
    ''' </summary>
    Private Sub CBX_STUB_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_STUB_TYPE.SelectedIndexChanged
        Dim ps, pb, pss, pcover As Boolean
        Select Case CBX_STUB_TYPE.SelectedIndex
            Case 0 'NO STUB
                PAN_STUB_CLEAR.Visible = False
            Case 1 'Profile + Plate
                ps = True
                pb = True
                PAN_STUB_CLEAR.Visible = True
            Case 2 'Profile(web) + Section(Flange)
                ps = True
                pss = True
                PAN_STUB_CLEAR.Visible = True
            Case 3
                pss = True
                pcover = True
                ps = False
                PAN_STUB_CLEAR.Visible = True
        End Select
        PAN_STUB_DIM.Visible = ps
        PAN_STUB_PLATE.Visible = pb
        PAN_STUB_SECTION.Visible = pss
        PAN_STUB_COVER_PL.Visible = pcover
        ' Weld groups change only when the strut's BM.Type is above 0. With no stub, a BM.Type
        ' above 2 shows the HS group and a lower type shows the CIRC group. Stub types 1 to 3 show
        ' the plate or flat H group and repaint the labels from c's welds.
        If Project3D.Struts(s3.SP_Index).BM.Type > 0 Then
            Select Case CBX_STUB_TYPE.SelectedIndex

                Case 0 'NO STUB
                    GRB_PLATE_WELDS.Visible = False
                    If Project3D.Struts(s3.SP_Index).BM.Type > 2 Then
                        GRB_WELDS_CIRC.Visible = False
                        GRB_WELDS_HS.Visible = True
                        GRB_WELDS_H_FLAT.Visible = False
                    Else
                        GRB_WELDS_CIRC.Visible = True
                        GRB_WELDS_HS.Visible = False
                        GRB_WELDS_H_FLAT.Visible = False
                    End If

                Case 1 'STUB TYPE
                    GRB_PLATE_WELDS.Visible = True
                    GRB_WELDS_CIRC.Visible = False
                    GRB_WELDS_HS.Visible = False
                    GRB_WELDS_H_FLAT.Visible = False

                    UpdateHBeamWelds(c)
                Case 2
                    GRB_PLATE_WELDS.Visible = False
                    GRB_WELDS_CIRC.Visible = False
                    GRB_WELDS_HS.Visible = False
                    GRB_WELDS_H_FLAT.Visible = True
                    UpdateHBeamWelds(c)
                Case 3
                    GRB_PLATE_WELDS.Visible = False
                    GRB_WELDS_CIRC.Visible = False
                    GRB_WELDS_HS.Visible = False
                    GRB_WELDS_H_FLAT.Visible = True
                    UpdateHBeamWelds(c)
            End Select
            If pcover = True Then
                ' After the cover plate is generated or matched, the combo is rebuilt and its
                ' selection moved to the plate found by tag. Combo index = list index + 1 because
                ' item 0 is the placeholder. Example: a plate at list index 2 selects item 3, and
                ' a result of -1 selects "Not selected".
                SteelConnectionGenerator.GenerateOrMatchStubCoverPlate(c, Project3D.GeneralInfo, P33.BearingPlates, P33, 0)
                Dim i As Integer = MOD_SlopeStabl.BearingPlate.ReturnPlateBasedIndexOnTag(P33.BearingPlates, c.CoverPlateTag)
                UpdateCoverPlateList(P33.BearingPlates, CBX_STUB_PLATE)
                If i >= 0 Then
                    CBX_STUB_PLATE.SelectedIndex = i + 1
                Else
                    CBX_STUB_PLATE.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Thickness (column 2) and height (column 3) are shared by all stiffeners. Editing one row
    ''' writes the value into every stiffener and every row. Row i is taken to be Stiffeners(i), so
    ''' the grid must be filled in list order. Text that is not a number is replaced by the stored
    ''' value.
    ''' </summary>
    Private Sub DGV_Stiffeners_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated
        ' Edits in column 0 are copied straight into the stiffener's Name. Columns 1 and 4 have no
        ' case, so edits there are not written back.
        Dim i = e.RowIndex
        Select Case e.ColumnIndex
            Case 0
                c.Stiffeners(i).Name = DGV.Item(e.ColumnIndex, i).Value

            Case 2

                Dim t As Double
                If Not Double.TryParse(CStr(DGV.Item(e.ColumnIndex, i).Value), t) Then DGV.Item(e.ColumnIndex, i).Value = c.Stiffeners(i).T : Exit Sub
                Dim z = -1
                For Each sf In c.Stiffeners
                    z = z + 1
                    sf.T = t
                    DGV.Item(2, z).Value = t
                Next
            Case 3

                Dim H As Double
                If Not Double.TryParse(CStr(DGV.Item(e.ColumnIndex, i).Value), H) Then DGV.Item(e.ColumnIndex, i).Value = c.Stiffeners(i).Height : Exit Sub
                Dim z = -1
                For Each sf In c.Stiffeners
                    z = z + 1
                    sf.Height = H
                    DGV.Item(3, z).Value = H
                Next
        End Select


    End Sub

    ''' <summary>
    ''' Item 0 is a "Not selected" placeholder, and the plates follow in list order, so plate k sits
    ''' at combo index k + 1.
    ''' </summary>
    Private Sub UpdateCoverPlateList(ByRef BPL As List(Of BearingPlate), ByRef C As ComboBox)
        C.Items.Clear()
        C.Items.Add("Not selected")
        For Each bp In BPL
            C.Items.Add(bp.Name)
        Next
    End Sub

    ''' <summary>
    ''' Clears the stiffener list and both grids together, so grid rows and list entries stay
    ''' aligned by index.
    ''' </summary>
    Private Sub BTN_DeleteStiffeners_Click(sender As Object, e As EventArgs) Handles BTN_DeleteStiffeners.Click
        c.Stiffeners.Clear()
        DGV.Rows.Clear()
        DGV_STIFF.Rows.Clear()

    End Sub
End Class
End Namespace
