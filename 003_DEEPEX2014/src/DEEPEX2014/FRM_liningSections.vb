' Edits the project's lining sections on working copies held in liningstemp, one per entry of the
' LST list, with matching indices. The second constructor fills every picker, copies the linings,
' selects one and loads it into the tab page that matches its type code. After that, Validated and
' SelectedIndexChanged handlers validate the input, write the form back into the selected copy,
' call CalculatePropertieS and then updateGraphics. RunAfterInitialization keeps the combobox
' handler idle until the constructor has finished. The first constructor only records the controls
' into an XML document and loads no lining data.
Imports System.IO

Namespace DEEPEX2014
Partial Friend Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled with the copyme result of each project lining, in project order, so LST.SelectedIndex
    ''' addresses the section being edited in both lists.
    ''' </summary>
    Public liningstemp As New List(Of LiningSection)
    ''' <summary>
    ''' Cleared by LoadSectionToForm around the reinforced-concrete and steel-rib loaders, then set
    ''' back to True.
    ''' </summary>
    Public LoadLatticeSection As Boolean = True
    Public LoadRibSection As Boolean = True
    ''' <summary>
    ''' Stays False while the constructor fills the comboboxes, since UpdateMaterialList sets
    ''' SelectedIndex to 0 and raises SelectedIndexChanged before any lining is loaded or selected.
    ''' </summary>
    Dim RunAfterInitialization As Boolean = False
    ''' <summary>
    ''' Used for registering controls in xDoc under node; liningstemp stays empty and no handler has
    ''' a section to work on.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Pickers are filled before the linings are copied and listed, so their change events arrive
    ''' while RunAfterInitialization is still False.
    ''' </summary>
    Sub New(ByRef LiningId As Integer)
        InitializeComponent()
        InitFormLocale(Me)
        updateComboboxes(Project3D)
        UpdateMyUnits(Project3D.GeneralInfo)
        tabLattice = TABCL_options.TabPages.Item(1)
        tabRib = TABCL_options.TabPages.Item(2)
        tabUserRein = TABCL_options.TabPages.Item(3)
        tabDesign = TABCL_options.TabPages.Item(4)
        ' A fixed item size of 0 by 1 hides the tab headers, so only LoadSectionToForm chooses the
        ' visible page.
        TABCL_sections.ItemSize = New Size(0, 1)
        TABCL_sections.SizeMode = TabSizeMode.Fixed
        For i = 0 To Project3D.Linings.Count - 1
            liningstemp.Add(Project3D.Linings.Item(i).copyme)
        Next
        For i = 0 To liningstemp.Count - 1
            LST.Items.Add(liningstemp(i).name)
        Next
        ' A LiningId beyond the list falls back to the first lining, for example 5 with three
        ' linings selects index 0.
        If LiningId < LST.Items.Count Then
            LST.SelectedIndex = LiningId
        Else
            LST.SelectedIndex = 0
        End If
        PopulateCorrugatedSheetPileListHere(CBX_CorrugatedSheetName)
        UpdateBoltItemList(CBX_Bolts, Project3D.Bolts)
        LoadSectionToForm(liningstemp(LST.SelectedIndex))
        RunAfterInitialization = True
    End Sub
    ''' <summary>
    ''' The combo is cleared first and stays empty when UpdateSectionListFromFile returns Nothing.
    ''' </summary>
    Public Sub PopulateCorrugatedSheetPileListHere(ByRef C As System.Windows.Forms.ComboBox)
        C.Items.Clear()
        Dim Profiles As New List(Of String)
        Profiles = CorrugatedSheeting.UpdateSectionListFromFile()
        If Profiles IsNot Nothing Then
            For Each s As String In Profiles
                C.Items.Add(s)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Maps type codes to tab pages: 0 to page 0, 1 to 1, 2 to 3, 3 to 2, 5 to 4 and 6 to 5; any
    ''' other code leaves the current page in place. Types 1, 2 and 3 also select gallery items 5, 6
    ''' and 7.
    ''' </summary>
    Public Sub LoadSectionToForm(ByRef section As LiningSection)
        GRB_UnbracedL.Visible = False
        GRB_Lagging.Visible = False
        TXT_Name.Text = section.name

        Select Case section.type
            Case 0
                TABCL_sections.SelectedIndex = 0
                LoadLatticeSection = False
                LoadRibSection = False
                LoadReinConcreteToForm(section)
                LoadRibSection = True
                LoadLatticeSection = True
                ' Checked after loading, so the two group boxes reflect the fiber setting that the
                ' loaded section just put on the form.
                EfgGroupBox8.Visible = Not CHK_UseFiber.Checked
                GroupBox11.Visible = EfgGroupBox8.Visible
            Case 1
                TABCL_sections.SelectedIndex = 1
                GAL_Linings.SelectedItem = GAL_Linings.Items(5)
            Case 2
                TABCL_sections.SelectedIndex = 3
                GAL_Linings.SelectedItem = GAL_Linings.Items(6)
                LoadusersectionToForm(section)
            Case 3
                TABCL_sections.SelectedIndex = 2
                GAL_Linings.SelectedItem = GAL_Linings.Items(7)
                LoadsteelplatesectionToForm(section)
            Case 5
                TABCL_sections.SelectedIndex = 4
                LoadRibSection = False
                LoadSteelRibSectionToForm(section)
                LoadRibSection = True
            Case 6
                TABCL_sections.SelectedIndex = 5
                LoadCorrugatedSectionToForm(section)
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Picks the writer by comparing the selected gallery item's tooltip with items 0 to 7: items 0
    ''' to 4 use the reinforced writer, 6 the user writer, 7 the steel plate writer. Item 5 and any
    ''' other item write nothing, and if two items share a tooltip the first match wins.
    ''' </summary>
    Public Sub loadFormToSection()
        If IsNothing(GAL_Linings.SelectedItem) Then Exit Sub
        Dim name As String = GAL_Linings.SelectedItem.TooltipText.ToString
        Dim category As String = GAL_Linings.SelectedItem.CategoryName.ToString
        If name = GAL_Linings.Items(0).TooltipText.ToString Then
            loadformtosectionReinforced(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(1).TooltipText.ToString Then
            loadformtosectionReinforced(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(2).TooltipText.ToString Then
            loadformtosectionReinforced(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(3).TooltipText.ToString Then
            loadformtosectionReinforced(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(4).TooltipText.ToString Then
            loadformtosectionReinforced(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(5).TooltipText.ToString Then

        ElseIf name = GAL_Linings.Items(6).TooltipText.ToString Then
            loadformtosectionUser(liningstemp(LST.SelectedIndex))
        ElseIf name = GAL_Linings.Items(7).TooltipText.ToString Then
            loadformtosectionSteelPlate(liningstemp(LST.SelectedIndex))
        End If
    End Sub
    ''' <summary>
    ''' Timber, concrete, rebar and steel lists come from the project passed in. CBX_Rv takes its
    ''' size standard from design section nDesignSection, while top and bottom bars use design
    ''' section 0.
    ''' </summary>
    Sub updateComboboxes(ByRef P3 As Project3D_Deep)
        UpdateMaterialList(CBX_ConcMat, P3.Concrete)
        UpdateMaterialList(CBX_RebarMat, P3.RebarSteel)
        UpdateMaterialList(CBX_latticeMat, P3.Steel)
        UpdateMaterialList(CBX_ribMat, P3.Steel)
        UpdateMaterialList(CBX_plateSteelMat, P3.Steel)
        UpdateMaterialList(CBX_MatTimber, P3.Timber)
        Dim index As Integer = 0
        UploadARebarCBX(CBX_Rbot, Rebars, Project3D.DesignSections(0).SizeStandard, index)
        UploadARebarCBX(CBX_Rtop, Rebars, Project3D.DesignSections(0).SizeStandard, index)
        UploadARebarCBX(CBX_Rv, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, index)
    End Sub
    ''' <summary>
    ''' Compound labels join unit strings, for example UnitD "mm" and UnitL "m" give "mm^2 /m" for
    ''' LBL_A7. LBL_I4 is set twice, and the per-length text set last is what shows.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim unitD As String = MyI.UnitD
        Dim unitI As String = MyI.UnitI
        Dim unitSxx As String = MyI.UnitSxx
        Dim unitA As String = MyI.UnitA
        Dim unitFy As String = MyI.UnitFy
        Dim unitE As String = MyI.UnitE

        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_DX1.Text = MyI.UnitD
        LAB_I1.Text = unitI
        LAB_I2.Text = unitI
        LBL_I1.Text = unitI
        LBL_I2.Text = unitI
        LBL_I4.Text = unitI
        LAB_SX1.Text = unitSxx
        LAB_SX2.Text = unitSxx
        LAB_SX3.Text = unitSxx
        LAB_SX4.Text = unitSxx
        LAB_A1.Text = unitA
        LAB_A2.Text = unitA
        LAB_A3.Text = unitA
        LAB_A6.Text = unitA
        LAB_Fc3.Text = MyI.UnitFy
        LAB_D1.Text = unitD
        LAB_D2.Text = unitD
        LAB_D3.Text = unitD
        LAB_D4.Text = unitD
        LAB_D5.Text = unitD
        LAB_D6.Text = unitD
        LAB_D7.Text = unitD
        LAB_D8.Text = unitD
        LBL_dx1.Text = unitD
        LBL_dx2.Text = unitD
        LBL_dx3.Text = unitD
        LBL_dx4.Text = unitD
        LBL_dx5.Text = unitD
        LBL_dx6.Text = unitD
        LBL_dx7.Text = unitD
        LBL_dx8.Text = unitD
        LBL_dx9.Text = unitD
        LBL_dx10.Text = unitD
        LBL_dx11.Text = unitD
        LBL_dx12.Text = unitD
        LBL_dx13.Text = unitD
        LBL_dx14.Text = unitD
        LBL_dx15.Text = unitD
        LBL_dx16.Text = unitD
        LBL_dx18.Text = unitD
        LBL_dx20.Text = unitD
        LBL_dx19.Text = MyI.UnitD
        LBL_A7.Text = MyI.UnitD & "^2 /" & MyI.UnitL
        LBL_I4.Text = MyI.UnitD & "^4 /" & MyI.UnitL
        LBL_E1.Text = unitE
        LBL_EA.Text = MyI.UnitF & "/" & MyI.UnitL
        LBL_EI.Text = MyI.UnitF & " " & unitA & "/" & MyI.UnitL
        LBL_EA1.Text = MyI.UnitF & "/" & MyI.UnitL
        LBL_EI1.Text = MyI.UnitF & " " & unitA & "/" & MyI.UnitL
    End Sub
    ''' <summary>
    ''' L is late-bound, so any control with Items and SelectedIndex works. If M is Nothing the
    ''' bounds call throws, the error is swallowed and the list stays cleared; otherwise the first
    ''' name is selected.
    ''' </summary>
    Friend Sub UpdateMaterialList(ByRef L As Object, ByRef M() As StructuralMaterial)
        Try
            L.Items.clear
        Catch ex As Exception

        End Try
        Try
            Dim c As Integer = M.GetUpperBound(0)
            Dim i As Integer
            For i = 0 To c
                L.Items.add(M(i).Name)
            Next
            If L.items.count > 0 Then
                L.selectedindex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' An is3bar of 0 reads 3bar.txt and any other value reads 4bar.txt. The first two lines are
    ''' skipped and the first token of each later line is added. Any read or parse error silently
    ''' ends loading at that line.
    ''' </summary>
    Sub updateLatticeGirderList(ByRef target As Object, ByRef is3bar As Integer)
        Dim path As String
        If is3bar = 0 Then
            path = ParentDirectory & "TXTdata\latticeGirders\3bar.txt"
        Else
            path = ParentDirectory & "TXTdata\latticeGirders\4bar.txt"
        End If
        Try
            target.Items.clear
        Catch ex As Exception

        End Try
        Try
            Dim sr As New StreamReader(path)
            Dim arr As String() = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            arr = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Do Until sr.EndOfStream
                arr = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                target.Items.add(arr(0))
            Loop
            sr.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each material or rebar change writes the whole form into the selected copy through
    ''' loadFormToSection before recalculating, so other pending edits are stored too.
    ''' </summary>
    Private Sub cbxchanges(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_ConcMat.SelectedIndexChanged, CBX_RebarMat.SelectedIndexChanged, CBX_Rtop.SelectedIndexChanged, CBX_Rbot.SelectedIndexChanged, CBX_plateSteelMat.SelectedIndexChanged
        If RunAfterInitialization Then
            loadFormToSection()
            liningstemp(LST.SelectedIndex).CalculatePropertieS()
            updateGraphics()
        End If
    End Sub
    ''' <summary>
    ''' Names must be unique among the copies. A duplicate, for example renaming the second section
    ''' to the first one's name, shows an error and restores the old name.
    ''' </summary>
    Private Sub TXT_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        Dim oktorewrite As Boolean = True
        For j = 0 To liningstemp.Count - 1
            If TXT_Name.Text = liningstemp(j).name And Not j = LST.SelectedIndex Then oktorewrite = False
        Next
        If oktorewrite = False Then
            MsgBox("Name exists on another lining section!", vbCritical)
            TXT_Name.Text = liningstemp(LST.SelectedIndex).name
        Else
            liningstemp(LST.SelectedIndex).name = TXT_Name.Text
        End If
        ' Runs on both paths, so the list always shows the name the copy now holds.
        LST.Items(LST.SelectedIndex) = TXT_Name.Text
    End Sub
    ''' <summary>
    ''' Non-numeric or negative text is reset to 0 before it is written, so the section never gets
    ''' an invalid value from these boxes.
    ''' </summary>
    Private Sub TXT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_wc.Validated, TXT_Stop.Validated, TXT_Sbot.Validated, TXT_AsBot.Validated, TXT_AsTop.Validated, TXT_Ctop.Validated, TXT_Cbot.Validated, TXT_Ws.Validated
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
    ''' <summary>
    ''' Same validation as the reinforced boxes, but only the lattice data is written before the
    ''' recalculation.
    ''' </summary>
    Private Sub TXT_latticeYc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_LatticeTheta.Validated, TXT_latticeYc.Validated, TXT_latticeS.Validated
        If Not IsNumeric(sender.text) Then
            MsgBox("Use numerical value.")
            sender.text = 0
        ElseIf sender.text < 0 Then
            MsgBox("Use positive value.")
            sender.text = 0
        End If
        loadFormToSectionLattice(liningstemp(LST.SelectedIndex))
        liningstemp(LST.SelectedIndex).CalculatePropertieS()
        updateGraphics()
    End Sub
    ''' <summary>
    ''' No numeric check is needed here; the chosen material goes straight into the lattice data.
    ''' </summary>
    Private Sub cbx_lattice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_latticeMat.Validated
        loadFormToSectionLattice(liningstemp(LST.SelectedIndex))
        liningstemp(LST.SelectedIndex).CalculatePropertieS()
        updateGraphics()
    End Sub
    ''' <summary>
    ''' The text of each box listed here must be a non-negative number or it is reset to 0.
    ''' </summary>
    Private Sub TXT_ribYc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_AngleRib.Validated, TXT_ribYc.Validated, TXT_RibS.Validated, TXT_Luy.Validated, TXT_Lux.Validated, TXT_Lub.Validated, TXT_Tlagging.Validated
        If Not IsNumeric(sender.text) Then
            MsgBox("Use numerical value.")
            sender.text = 0
        ElseIf sender.text < 0 Then
            MsgBox("Use positive value.")
            sender.text = 0
        End If
        ' Rib fields are routed by type: 0 writes rib data into the reinforced section, 5 into the
        ' steel rib section. Other types write nothing but are still recalculated and redrawn.
        If liningstemp(LST.SelectedIndex).type = 0 Then
            loadFormToSectionRib(liningstemp(LST.SelectedIndex))
        ElseIf liningstemp(LST.SelectedIndex).type = 5 Then
            loadformToSectionSteelRibClassLining(liningstemp(LST.SelectedIndex))
        End If
        liningstemp(LST.SelectedIndex).CalculatePropertieS()
        updateGraphics()
    End Sub
    ''' <summary>
    ''' Same routing as the rib text boxes, without numeric validation because the values come from
    ''' lists.
    ''' </summary>
    Private Sub cbx_rib_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_ribMat.Validated, CBX_LengthRib.Validated, CBX_MatTimber.Validated, CBX_LagPos.Validated
        If liningstemp(LST.SelectedIndex).type = 0 Then
            loadFormToSectionRib(liningstemp(LST.SelectedIndex))
        ElseIf liningstemp(LST.SelectedIndex).type = 5 Then
            loadformToSectionSteelRibClassLining(liningstemp(LST.SelectedIndex))
        End If
        liningstemp(LST.SelectedIndex).CalculatePropertieS()
        updateGraphics()
    End Sub


End Class
End Namespace
