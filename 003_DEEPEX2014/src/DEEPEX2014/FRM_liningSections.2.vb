' Edits the lining sections in the working list liningstemp, one at a time, for the entry picked
' in LST. The gallery choice sets the section's type: it switches the visible tab pages and either
' converts the selected lining or replaces it with a fresh object that keeps only its name. The
' form is then reloaded from the section, properties are recalculated and the graphics redrawn.
' Field edits are checked and then written back through the same load, calculate and redraw steps.
' Only OK copies liningstemp into Project3D.Linings; Cancel just closes.
Imports Elegant.Ui
Imports System.Math

Imports DeepEx.MOD_3D_Project
Imports DeepEx.Mod_linedrawing


Imports DeepEx.MOD_UTILITIES

Imports DeepEx.MODULE_LINING_CALCULATIONS
Imports DeepEx.SectionTypeConstant


Namespace DEEPEX2014
Partial Friend Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the TABCL_sections pages taken off while the corrugated sheet type is shown; it is
    ''' empty at all other times.
    ''' </summary>
    Private savedSectionPages As New System.Collections.Generic.List(Of System.Windows.Forms.TabPage)



    ''' <summary>
    ''' Any non-numeric or negative entry is reset to 0 before being stored, so the section never
    ''' receives that text.
    ''' </summary>
    Private Sub TXT_tp_TextChanged(sender As Object, e As EventArgs) Handles TXT_tp.Validated

        If Not IsNumeric(sender.text) Then
            MsgBox("Use numerical value.")
            sender.text = 0
        ElseIf sender.text < 0 Then
            MsgBox("Use positive value.")
            sender.text = 0
        End If

        ' The order matters: form values go into the section first, then properties are
        ' recalculated from them, then the drawing reflects the new values.
        loadFormToSection()

        liningstemp(LST.SelectedIndex).CalculatePropertieS()

        updateGraphics()

    End Sub

    ''' <summary>
    ''' Applies the same check and refresh as the plate thickness handler to the four user-defined
    ''' property boxes.
    ''' </summary>
    Private Sub TXT_user_TextChanged(sender As Object, e As EventArgs) Handles TXT_user_E.Validated, TXT_user_I.Validated, TXT_user_A.Validated, TXT_user_Th.Validated

        If Not IsNumeric(sender.text) Then
            MsgBox("Use numerical value.")
            sender.text = 0
        ElseIf sender.text < 0 Then
            MsgBox("Use positive value.")
            sender.text = 0
        End If

        loadFormToSection()

        liningstemp(LST.SelectedIndex).CalculatePropertieS()

        updateGraphics()

    End Sub
    Private Sub click_GAL_Linings(sender As Object, e As GallerySelectedItemChangedEventArgs) Handles GAL_Linings.SelectedItemChanged

        ' Cases are matched by tooltip text, not by position; if two items shared a tooltip,
        ' Select Case would run only the first matching branch.
        Dim label As String = sender.SelectedItem.TooltipText.ToString


        Dim sect As String = sender.SelectedItem.CategoryName.ToString

        ' Saved pages are restored for any type except the corrugated sheet, so choosing it twice
        ' in a row keeps its single-page view.
        If savedSectionPages.Count > 0 AndAlso label <> GAL_Linings.Items(9).TooltipText.ToString Then
            TABCL_sections.TabPages.Clear()
            TABCL_sections.TabPages.AddRange(savedSectionPages.ToArray())
            savedSectionPages.Clear()
        End If

        Select Case label

            Case GAL_Linings.Items(0).TooltipText.ToString

                ' Items 0 to 4 all edit on section page 0, which is why they differ only in the
                ' option tabs added and the visibility of the spray group.
                TABCL_sections.SelectedIndex = 0
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabDesign)

                GRP_sprayin.Visible = False
                ChangeReinforceLining(liningstemp(LST.SelectedIndex))

            Case GAL_Linings.Items(1).TooltipText.ToString

                TABCL_sections.SelectedIndex = 0
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabLattice)
                TABCL_options.TabPages.Add(tabDesign)

                GRP_sprayin.Visible = False
                ChangeLattice(liningstemp(LST.SelectedIndex))

            Case GAL_Linings.Items(2).TooltipText.ToString

                TABCL_sections.SelectedIndex = 0
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabLattice)
                TABCL_options.TabPages.Add(tabDesign)
                GRP_sprayin.Visible = True

                ChangeLatticeSpray(liningstemp(LST.SelectedIndex))

            Case GAL_Linings.Items(3).TooltipText.ToString

                TABCL_sections.SelectedIndex = 0
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabRib)
                TABCL_options.TabPages.Add(tabDesign)
                GRP_sprayin.Visible = False

                ChangeRib(liningstemp(LST.SelectedIndex))

            Case GAL_Linings.Items(4).TooltipText.ToString


                TABCL_sections.SelectedIndex = 0
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabRib)
                TABCL_options.TabPages.Add(tabDesign)
                GRP_sprayin.Visible = True
                ChangeRibspray(liningstemp(LST.SelectedIndex))

            Case GAL_Linings.Items(5).TooltipText.ToString

                TABCL_sections.SelectedIndex = 1
                clearTabsUntilzero()

                TABCL_options.TabPages.Add(tabDesign)


                ' A plain LiningSection replaces the current one, so every setting except the name
                ' falls back to its default.
                liningstemp(LST.SelectedIndex) = New LiningSection() With {.name = liningstemp(LST.SelectedIndex).name}

            Case GAL_Linings.Items(6).TooltipText.ToString

                TABCL_sections.SelectedIndex = 3
                clearTabsUntilzero()


                liningstemp(LST.SelectedIndex) = New UserDefinedLining(liningstemp(LST.SelectedIndex).name)


            Case GAL_Linings.Items(7).TooltipText.ToString

                TABCL_sections.SelectedIndex = 2
                clearTabsUntilzero()
                TABCL_options.TabPages.Add(tabDesign)


                liningstemp(LST.SelectedIndex) = New steelplateLining(liningstemp(LST.SelectedIndex).name)

            Case GAL_Linings.Items(8).TooltipText.ToString

                TABCL_sections.SelectedIndex = 4
                clearTabsUntilzero()

                TABCL_options.TabPages.Add(tabRib)
                GRP_sprayin.Visible = False

                liningstemp(LST.SelectedIndex) = New steelRibClassLining(liningstemp(LST.SelectedIndex).name)
                ' The type code is set after construction, on the new object that now sits in the
                ' list.
                liningstemp(LST.SelectedIndex).type = 5

            Case GAL_Linings.Items(9).TooltipText.ToString

                clearTabsUntilzero()

                ' TABCL_sections keeps only the corrugated sheet page. Its other pages are saved and
                ' come back when another type is picked.
                If savedSectionPages.Count = 0 Then savedSectionPages.AddRange(TABCL_sections.TabPages.Cast(Of System.Windows.Forms.TabPage)())
                TABCL_sections.TabPages.Clear()
                TABCL_sections.TabPages.Add(TAB_CorSheet)


                liningstemp(LST.SelectedIndex) = New corrugatedSheetLining(liningstemp(LST.SelectedIndex).name)
                liningstemp(LST.SelectedIndex).type = 6
                GRB_DRAW.Visible = True

        End Select

        ' All branches end here, so the form always shows the object now in liningstemp, whether
        ' it was converted or newly created.
        LoadSectionToForm(liningstemp(LST.SelectedIndex))

        liningstemp(LST.SelectedIndex).CalculatePropertieS()


        updateGraphics()

    End Sub
    ''' <summary>
    ''' Removes pages from the end until only the first options page is left; with zero or one page
    ''' it does nothing. For example, four pages become one after three removals.
    ''' </summary>
    Public Sub clearTabsUntilzero()

        While TABCL_options.TabPages.Count > 1
            TABCL_options.TabPages.RemoveAt(TABCL_options.TabPages.Count - 1)
        End While

    End Sub
    ''' <summary>
    ''' Properties of every lining are recalculated, not just the selected one, before the list is
    ''' handed to the project.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click


        For i As Integer = 0 To liningstemp.Count - 1
            liningstemp(i).CalculatePropertieS()
        Next

        Project3D.Linings = liningstemp
        Me.Close()




    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' A steelId outside the combo's range falls back to the first material. For example, steelId 5
    ''' with 3 items selects index 0.
    ''' </summary>
    Public Sub LoadsteelplatesectionToForm(ByRef section)
        TXT_tp.Text = section.tp
        If section.steelId < CBX_plateSteelMat.Items.Count Then
            CBX_plateSteelMat.SelectedIndex = section.steelId
        Else : CBX_plateSteelMat.SelectedIndex = 0
        End If

    End Sub
    Public Sub loadformtosectionSteelPlate(ByRef section)


        Dim label As String = GAL_Linings.SelectedItem.TooltipText.ToString


        section.tp = TXT_tp.Text
        section.steelId = CBX_plateSteelMat.SelectedIndex

        ' Called after tp and steelId are set, so the recalculation sees the new values.
        section.calculateStyp()

    End Sub

    Private Sub BTN_steelplatye_Edit_Click(sender As Object, e As EventArgs) Handles Button5.Click

        Dim tagg As Integer = sender.tag

        Dim index As Integer = CBX_plateSteelMat.SelectedIndex

        Dim frmSteel As New FRM_StructuralMaterials(index, 0, False, True)

        Dim proceed As Boolean = frmSteel.GetVals

        If proceed Then
            UpdateMaterialList(CBX_plateSteelMat, Project3D.Steel)
            ' Keeps the selection in range if the material list shrank. For example, index 4 with
            ' an upper bound of 2 becomes 2.
            index = Min(index, Project3D.Steel.GetUpperBound(0))
            CBX_plateSteelMat.SelectedIndex = index
        End If


    End Sub
    Public Sub LoadReinConcreteToForm(ByRef section)


        'LIGHTLY REINFORCED CONCRETE  LINING
        TXT_wc.Text = section.Wc

        'update sprayin
        If section.hasLatticebeam Then

            CBX_latticeType.SelectedIndex = section.LatticeBeam.type
            CBX_latticeMat.SelectedIndex = section.LatticeBeam.MatId
            loadSectiontoFormLattice(section)

            If section.HasSprayin Then
                GAL_Linings.SelectedItem = GAL_Linings.Items(2)
                TXT_Ws.Text = section.Ws
            Else : GAL_Linings.SelectedItem = GAL_Linings.Items(1)
            End If

        ElseIf section.hasrib Then

            CBX_BEAM_TYPE.SelectedIndex = section.rib.BM.type
            CBX_ribMat.SelectedIndex = section.steelribid

            loadSectiontoFormRib(section)

            If section.HasSprayin Then
                GAL_Linings.SelectedItem = GAL_Linings.Items(4)
                TXT_Ws.Text = section.Ws
            Else : GAL_Linings.SelectedItem = GAL_Linings.Items(3)
            End If

        Else
            GAL_Linings.SelectedItem = GAL_Linings.Items(0)

        End If

        'reinforcement layout
        If section.conventional2layer Then

            ' Entry 0 fills the top reinforcement fields and entry 1 the bottom ones.
            Dim wireMesh As Object = section.getWireMesh
            CBX_Rbot.Text = wireMesh(1).R.Name
            CBX_Rtop.Text = wireMesh(0).R.Name
            TXT_Sbot.Text = wireMesh(1).Space
            TXT_Stop.Text = wireMesh(0).Space
            TXT_AsBot.Text = wireMesh(1).R.Ast
            TXT_AsTop.Text = wireMesh(0).R.Ast
            TXT_Cbot.Text = wireMesh(1).C
            TXT_Ctop.Text = wireMesh(0).C
        End If


        ' Out-of-range material ids fall back to index 0, as for the steel plate.
        If section.concId < CBX_ConcMat.Items.Count Then
            CBX_ConcMat.SelectedIndex = section.concId
        Else : CBX_ConcMat.SelectedIndex = 0
        End If

        If section.steelrebarId < CBX_RebarMat.Items.Count Then
            CBX_RebarMat.SelectedIndex = section.steelrebarId
        Else : CBX_RebarMat.SelectedIndex = 0
        End If


        ' An exception while reading the fiber values is ignored. Any fiber fields not yet reached
        ' keep their previous text.
        Try
            CHK_UseFiber.Checked = section.UseFiberReinforcement
            TXT_Fe3.Text = section.Fe3
            TXT_FiberPercent.Text = section.fiberReinfPercent

        Catch ex As Exception

        End Try

    End Sub
End Class
End Namespace
