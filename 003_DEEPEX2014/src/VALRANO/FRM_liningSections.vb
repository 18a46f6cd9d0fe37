' Edits a working list of lining sections, liningstemp, through the list box LST, whose selected
' index picks the section that every handler reads or writes. Validated handlers copy control
' values into the selected section's MySheet and then redraw. Selecting in LST loads that section
' into the controls through LoadSectionToForm. Add, clone and delete change liningstemp and then
' rebuild LST through updateListBox, so LST positions always match liningstemp positions.
' updateGraphics draws the section and shows its stiffnesses, and the envelope button plots an M-N
' curve per unit length.
Imports correlationControl

Namespace DEEPEX2014
Partial Friend Class FRM_liningSections
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' These handlers read LST.SelectedIndex without checking it, so they rely on a section being
    ''' selected. Clearing the ErrorProvider message marks the typed value as accepted before it is
    ''' stored.
    ''' </summary>
    Private Sub TXT_COR_BoltOpenV_Validated(sender As Object, e As EventArgs) Handles TXT_COR_BoltOpenV.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim value As String = sender.text
        Dim s As Object = liningstemp(LST.SelectedIndex)
        ' s is declared Object, so MySheet and its property are resolved at run time, and the text
        ' is converted to the property's type at that point.
        s.MySheet.BoltOpenV = sender.Text
        updateGraphics()
    End Sub


    Private Sub TXT_COR_BoltOpenH_Validated(sender As Object, e As EventArgs) Handles TXT_COR_BoltOpenH.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim value As String = sender.text
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.BoltOpenH = sender.Text
        updateGraphics()
    End Sub

    Private Sub TXT_COR_b_Validated(sender As Object, e As EventArgs) Handles TXT_COR_B.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim value As String = sender.text
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.b = sender.Text
        updateGraphics()
    End Sub

    Private Sub TXT_COR_A_Validated(sender As Object, e As EventArgs) Handles TXT_COR_A.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim value As String = sender.text
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.A = sender.Text
        updateGraphics()
    End Sub

    ''' <summary>
    ''' The combo's position is stored as the numeric type code. Invalidate is used here rather than
    ''' updateGraphics, so the EI and EA boxes are not recomputed.
    ''' </summary>
    Private Sub CBX_COR_MomentCalcType_Validated(sender As Object, e As EventArgs) Handles CBX_COR_MomentCalcType.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.MomentCalcType = CBX_COR_MomentCalcType.SelectedIndex
        Invalidate()
    End Sub

    Private Sub CBX_COR_TYPE_Validated(sender As Object, e As EventArgs) Handles CBX_COR_TYPE.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.Type = CBX_COR_TYPE.SelectedIndex
        Invalidate()
    End Sub

    ''' <summary>
    ''' The name is written to the sheet, to the section and to the LST entry, so the list text
    ''' stays equal to the name that updateListBox reads later.
    ''' </summary>
    Private Sub CBX_CorrugatedSheetName_Validated(sender As Object, e As EventArgs) Handles CBX_CorrugatedSheetName.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Dim value As String = sender.text
        Dim s As Object = liningstemp(LST.SelectedIndex)
        s.MySheet.Name = sender.Text
        s.Name = sender.Text
        LST.Items(LST.SelectedIndex) = sender.Text
        Invalidate()
    End Sub


    ''' <summary>
    ''' Resets the project's bolt list to defaults and then rebuilds CBX_Bolts, so combo positions
    ''' again match Project3D.Bolts positions, which CBX_Bolts_SelectedIndexChanged relies on.
    ''' </summary>
    Private Sub BTN_BoltDefault_Click(sender As Object, e As EventArgs) Handles BTN_BoltDefault.Click
        Bolt.SetDefaultAllAstmBolts(Project3D.Bolts, Project3D.GeneralInfo)
        UpdateBoltItemList(CBX_Bolts, Project3D.Bolts)
    End Sub

    Private Sub UpdateBoltItemList(ByRef c As ComboBox, ByRef L As List(Of Bolt))
        ' update combobox
        c.Items.Clear()
        ' Items are cleared before the null check, so a null list leaves an empty combo.
        If L Is Nothing Then Exit Sub
        For Each B As Bolt In L
            c.Items.Add(B.Name)
        Next
    End Sub
    Private Sub CBX_Bolts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Bolts.SelectedIndexChanged
        If CBX_Bolts.SelectedIndex < 0 Then Exit Sub
        Dim s As Object = liningstemp(LST.SelectedIndex)


        ' Only works when the selected section is a corrugated sheet lining (it has a MySheet).
        Dim cs As CorrugatedSheeting = s.MySheet
        ' The combo position indexes Project3D.Bolts directly. The section keeps what Clone
        ' returns rather than the list entry itself.
        cs.MyBolt = Project3D.Bolts(CBX_Bolts.SelectedIndex).Clone
        TXT_BoltArea.Text = cs.MyBolt.Ast
        TXT_BoltFy.Text = cs.MyBolt.Fy
        TXT_BoltFu.Text = cs.MyBolt.Fu
        CBX_Bolts.Text = cs.MyBolt.Name
        TXT_BoltDiam.Text = cs.MyBolt.Diam
    End Sub

    Private Sub PopulateCorrugatedSheetPileList(ByRef C As ComboBox)
        ' populate listbox with stored section....
        C.Items.Clear()
        Dim L As New List(Of String)
        ' The new list created above is replaced at once by the list that is returned.
        L = CorrugatedSheeting.UpdateSectionListFromFile
        If L Is Nothing Then Exit Sub
        For Each S As String In L
            'do the actual adding op
            C.Items.Add(S)
        Next
    End Sub

    Private Sub CBX_CorrugatedName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CorrugatedSheetName.SelectedIndexChanged
        If CBX_CorrugatedSheetName.SelectedIndex < 0 Then Exit Sub
        'this is a Corrugated Section...
        Dim s As Object = liningstemp(LST.SelectedIndex)
        ' The lookup uses the chosen name and the project's unit system. If nothing is found, the
        ' section is left unchanged.
        Dim cs As CorrugatedSheeting = CorrugatedSheeting.GetFromDB(CBX_CorrugatedSheetName.SelectedItem.ToString, Project3D.GeneralInfo.UnitSystem)
        If cs Is Nothing Then Exit Sub
        s.MySheet = cs.Clone
        s.Name = cs.Name
        TXT_Name.Text = cs.Name

        'now update the form....
        UpdateCorrugatedSheetData(s.MySheet)
        ' Updates the list text in place, so the selection stays on the same row.
        LST.Items(LST.SelectedIndex) = cs.Name
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex > -1 Then
            LoadSectionToForm(liningstemp(LST.SelectedIndex))

            updateGraphics()
        End If
    End Sub
    Private Sub AddSection_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        ' Finds the lowest free default name. For example, with "New section 1" and "New section
        ' 3" in LST, index 1 is taken, 2 is free, and the result is "New section 2".
        Dim index As Integer = 1
        Dim cerca As String
        Dim cont As Boolean
        Do
            cerca = "New section " & CStr(index)
            cont = True
            For i = 0 To LST.Items.Count - 1
                ' Compares the name with each LST entry as text. A match clears cont so that the
                ' next index is tried.
                If cerca = LST.Items.Item(i) Then
                    cont = False
                    Exit For
                End If
            Next
            If cont = True Then Exit Do
            index = index + 1
        Loop
        liningstemp.Add(New reinforcedConcreteLining("New section " & CStr(index)))
        ' Selecting the new last entry raises LST_SelectedIndexChanged, which loads the new
        ' section into the form.
        updateListBox(liningstemp.Count - 1)
    End Sub

    Private Sub BTN_CLONE_Click(sender As Object, e As EventArgs) Handles BTN_CLONE.Click
        If LST.SelectedIndex > -1 Then

            ' The copy goes to the end under the same name, so LST shows two identical names until
            ' one is renamed.
            liningstemp.Add(liningstemp(LST.SelectedIndex).copyme())
            updateListBox(liningstemp.Count - 1)

        Else
            MsgBox("select a Lining to clone.")
        End If

    End Sub

    Private Sub DeleteSection_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        ' At least one section is always kept. After a delete, the selection moves to the first
        ' entry.
        If liningstemp.Count = 1 Then
            MsgBox("Section list cannot be empty!", MsgBoxStyle.Critical)
        ElseIf LST.SelectedIndex > -1 Then
            liningstemp.RemoveAt(LST.SelectedIndex)
            updateListBox(0)
        End If

    End Sub
    ''' <summary>
    ''' Setting SelectedIndex after the rebuild loads that section through LST_SelectedIndexChanged.
    ''' Clearing the list first passes through index -1, which that handler ignores.
    ''' </summary>
    Public Sub updateListBox(ByVal index As Object)
        LST.Items.Clear()
        For i = 0 To liningstemp.Count - 1
            LST.Items.Add(liningstemp(i).name)
        Next
        LST.SelectedIndex = index
    End Sub


    ''' <summary>
    ''' Fills the steel rib controls from a late-bound section. calculateStyp runs before the
    ''' section is cast to steelRibClassLining for the unbraced length and lagging fields. The
    ''' timber index is capped at the upper bound of Project3D.Timber; for example, a stored 7 with
    ''' bounds 0 to 4 selects 4.
    ''' </summary>
    Public Sub LoadSteelRibSectionToForm(ByRef section As Object)

        CBX_BEAM_TYPE.SelectedIndex = section.rib.BM.type
        CBX_ribMat.SelectedIndex = section.steelribid
        TXT_AngleRib.Text = section.rib.BM.Rotation
        TXT_ribYc.Text = section.rib.x
        TXT_RibS.Text = section.Srib
        CBX_SteelSection.Text = section.rib.BM.DES
        CBX_ribMat.Text = section.steelribid
        section.calculateStyp()
        GRB_UnbracedL.Visible = True
        GRB_Lagging.Visible = True
        GAL_Linings.SelectedItem = GAL_Linings.Items.Item(8)
        Dim sect As steelRibClassLining = section
        CBX_LengthRib.SelectedIndex = sect.UnbracedLengthType
        TXT_Lub.Text = sect.Lub
        TXT_Lux.Text = sect.Lux
        TXT_Luy.Text = sect.Luy
        CHK_UseLagging.Checked = sect.HasLagging
        TXT_Tlagging.Text = sect.lag.Thick
        CBX_MatTimber.SelectedIndex = Math.Min(sect.lag.TimberMat_Index, Project3D.Timber.GetUpperBound(0))
        CBX_LagPos.SelectedIndex = sect.LagPosition
    End Sub

    Public Sub updateGraphics()

        ' The drawing made with CreateGraphics lasts only until the next repaint, which
        ' DrawWindow_Paint handles. EI is Eeq times Ieq and EA is Eeq times Aeq, and each is shown
        ' on both the lining tab and the rib tab.
        If LST.SelectedIndex > -1 Then
            Using g As Graphics = DrawWindow.CreateGraphics
                liningstemp(LST.SelectedIndex).draw2DSection(DrawWindow, g)
            End Using
            TXT_EIlining.Text = liningstemp(LST.SelectedIndex).Eeq * liningstemp(LST.SelectedIndex).Ieq
            TXT_EAlining.Text = liningstemp(LST.SelectedIndex).Eeq * liningstemp(LST.SelectedIndex).Aeq
            TXT_rib_EIlining.Text = liningstemp(LST.SelectedIndex).Eeq * liningstemp(LST.SelectedIndex).Ieq
            TXT_rib_EAlining.Text = liningstemp(LST.SelectedIndex).Eeq * liningstemp(LST.SelectedIndex).Aeq
        End If

    End Sub
    Public Sub updateGraphicsRib()

        ' Draws the rib view into PCBX_rib. Unlike updateGraphics, this does not check for a
        ' selection first.
        liningstemp(LST.SelectedIndex).draw2DSectionRib(PCBX_rib, PCBX_rib.CreateGraphics)
    End Sub

    ''' <summary>
    ''' Redraws the selected section whenever DrawWindow repaints, so the drawing survives being
    ''' covered or resized.
    ''' </summary>
    Private Sub DrawWindow_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DrawWindow.Paint
        If LST.SelectedIndex > -1 Then
            liningstemp(LST.SelectedIndex).draw2DSection(DrawWindow, e.Graphics)

        End If

    End Sub

    ''' <summary>
    ''' The order matters: the plot is cleared, strengths are set, design values come from the
    ''' concrete code of the first design section, and only then is the detailed section built and
    ''' its envelope generated. Any exception is swallowed, which leaves the plot empty.
    ''' </summary>
    Private Sub BTN_GenerateEnvelope_Click(sender As Object, e As EventArgs) Handles BTN_GenerateEnvelope.Click
        Try


            CVP.clearCurves()
            Dim d As New ConcreteDetailedSection
            'first try: Generate detailed section process for a Concrete Section in a wall
            Dim a As ConcreteSection = liningstemp(LST.SelectedIndex).getconcreteSection
            Dim CCind As Integer
            CCind = Project3D.DesignSections(0).ConcCodeIndex
            a.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
            a.Pass_Fcd_Fyd(ConcreteCodes(CCind))
            d.SetFromConcreteSection(a, 0.0, True, True, True, 0, True, 1, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
            d.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, a, ConcreteCodes(Project3D.DesignSections(0).ConcCodeIndex), 1.0, Project3D.GeneralInfo, False, False, 0.0)
            ' Each envelope point is divided by Bf times ConvDX to give values per unit length.
            ' For example, a moment of 120 with Bf 1.5 and ConvDX 1 becomes 80, which matches the
            ' per-length axis titles.
            For j = 0 To d.Menv.GetUpperBound(0)
                d.Menv(j) = d.Menv(j) / (a.Bf * Project3D.GeneralInfo.ConvDX)
                d.Nenv(j) = d.Nenv(j) / (a.Bf * Project3D.GeneralInfo.ConvDX)
            Next
            CVP.XAxisTitle = "Moment M (" & Project3D.GeneralInfo.UnitM & "/" & Project3D.GeneralInfo.UnitL & ")"
            CVP.YAxisTitle = "Axial Load N(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
            CVP.addCurve(New GraphCurve("M-N", Color.Red, d.Menv, d.Nenv))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LBL_dx1_Click(sender As Object, e As EventArgs) Handles LBL_dx1.Click

    End Sub

    Private Sub DrawWindow_Click(sender As Object, e As EventArgs) Handles DrawWindow.Click

    End Sub

    Private Sub CBX_LengthRib_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LengthRib.SelectedIndexChanged
        ' Only option 1 shows the unbraced length panel, and the lagging group follows the panel's
        ' visibility.
        Select Case CBX_LengthRib.SelectedIndex
            Case 1
                PAN_LU.Visible = True
            Case Else
                PAN_LU.Visible = False
        End Select
        GRB_Lagging.Visible = PAN_LU.Visible
    End Sub

    Private Sub CHK_UseLagging_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseLagging.CheckedChanged
        Panel3LAG.Visible = CHK_UseLagging.Checked
    End Sub

    Private Sub CHK_UseFiber_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseFiber.CheckedChanged
        ' When fiber is used, the fiber panel replaces GroupBox11 and EfgGroupBox8.
        PAN_FIBER.Visible = CHK_UseFiber.Checked
        GroupBox11.Visible = Not PAN_FIBER.Visible
        EfgGroupBox8.Visible = GroupBox11.Visible
    End Sub

    Private Sub CHK_UseFiber_Click(sender As Object, e As EventArgs) Handles CHK_UseFiber.Click
        ' The fiber click and the Fe3 and fiber percent validations all write the form back into
        ' the section through loadFormToSection.
        loadFormToSection()

    End Sub

    Private Sub TXT_fe3_Validated(sender As Object, e As EventArgs) Handles TXT_Fe3.Validated
        loadFormToSection()
    End Sub

    Private Sub TXT_fePercent_Validated(sender As Object, e As EventArgs) Handles TXT_FiberPercent.Validated
        loadFormToSection()
    End Sub
End Class
End Namespace
