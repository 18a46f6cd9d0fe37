' Copies reinforced concrete lining inputs from the form's controls into a late-bound section
' object, switches a section's rib, lattice and spray flags, fills lattice girder fields from text
' data files, and reopens material editors. loadformtosectionReinforced reads the rebar sets
' first, then sets flags from the gallery choice and, for lattice kinds, calls
' loadformToSectionLattice. It then stores material ids and calls calculateStyp before setting
' fiber options. The lattice combo handlers chain together: changing the lattice type rebuilds the
' database list and resets its index, which can fire the database handler that loads girder
' values, writes them to the current temporary section and redraws.
Namespace DEEPEX2014
Partial Class FRM_liningSections
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the data in form for the reinforced concrete
    ''' </summary>
    ''' <param name="section"></param>
    Sub loadformtosectionReinforced(ByRef section As Object) 'FOR ALL TYPES OF REINFORCED TYPE OF SECTION

        ' The selected gallery item's tooltip names the section kind and is compared below with
        ' the tooltips of items 0 to 4. If two items had equal tooltips, the earlier case would
        ' always win.
        Dim sectstr As String = GAL_Linings.SelectedItem.TooltipText.ToString

        ' The section is an Object, so members are resolved at run time and the text is converted
        ' on assignment.
        section.Wc = TXT_wc.Text

        section.conventional2layer = True

        'Add reinforcement in the section variable based on the selection of the value of the combo box
        Dim rsbot As New ReinforcementSet
        ' The bottom bar is looked up in Rebars by the combo text. CDbl throws on blank or
        ' non-numeric text, so a bad box stops the load partway, with only the earlier properties
        ' already changed.
        rsbot.R = RebarFrom(Rebars, CBX_Rbot.Text)
        rsbot.C = CDbl(TXT_Cbot.Text)
        rsbot.Ast = CDbl(TXT_AsBot.Text)
        rsbot.Space = CDbl(TXT_Sbot.Text)

        Dim rsTop As New ReinforcementSet
        rsTop.R = RebarFrom(Rebars, CBX_Rtop.Text)
        rsTop.C = CDbl(TXT_Ctop.Text)
        rsTop.Ast = CDbl(TXT_AsTop.Text)
        rsTop.Space = CDbl(TXT_Stop.Text)

        ' The top set is added before the bottom set, and addReinrforcement receives them in that
        ' order.
        Dim allreinf As New List(Of MOD_ConcreteSections.ReinforcementSet)
        allreinf.Add(rsTop)
        allreinf.Add(rsbot)
        section.addReinrforcement(allreinf)

        ' A tooltip matching none of the cases leaves the three flags as they were.
        Select Case sectstr
            Case GAL_Linings.Items(0).TooltipText.ToString
                section.hasLatticebeam = False
                section.hasrib = False
                section.HasSprayin = False

            Case GAL_Linings.Items(1).TooltipText.ToString '3bar truss
                section.hasLatticebeam = True
                section.hasrib = False
                section.HasSprayin = False
                ' Lattice data is read only for the two lattice kinds.
                loadformToSectionLattice(section)

            Case GAL_Linings.Items(2).TooltipText.ToString '3bar truss with spray
                section.hasLatticebeam = True
                section.hasrib = False
                section.HasSprayin = True
                ' Ws is read only for spray kinds; the other kinds leave the section's previous Ws
                ' untouched.
                section.Ws = TXT_Ws.Text
                loadformToSectionLattice(section)
            Case GAL_Linings.Items(3).TooltipText.ToString 'plain truss

                section.hasLatticebeam = False
                section.hasrib = True
                section.HasSprayin = False

            Case GAL_Linings.Items(4).TooltipText.ToString 'plain truss with sprayin

                section.hasLatticebeam = False
                section.hasrib = True
                section.HasSprayin = True
                section.Ws = TXT_Ws.Text

        End Select


        ' SelectedIndex is -1 when a combo has no selection, and that value is stored unchanged.
        section.concId = CBX_ConcMat.SelectedIndex
        section.steelrebarId = CBX_RebarMat.SelectedIndex
        section.steellatticeid = CBX_latticeMat.SelectedIndex
        section.steelribid = CBX_ribMat.SelectedIndex

        ' This runs after the flags and material ids are final, so it sees the complete
        ' configuration.
        section.calculateStyp()


        ' The percentage is parsed even when the fiber box is unchecked, so non-numeric text there
        ' throws even with fiber off.
        Dim FE3 As Double = CDbl(TXT_Fe3.Text)
        Dim hasfiber As Boolean = CHK_UseFiber.Checked
        Dim fiberPercentage As Double = CDbl(TXT_FiberPercent.Text)


        section.setFiberOpts(FE3, hasfiber, fiberPercentage)

    End Sub


    ''' <summary>
    ''' just change the type of the liningsection variable by changing the name of the section in combobox
    ''' </summary>
    ''' <param name="liningsec"></param>
    Sub ChangeReinforceLining(ByRef liningsec As Object)

        ' Type 0 keeps the same object and only resets its flags. Any other type is replaced by a
        ' new reinforcedConcreteLining that receives only the old name. Because the parameter is
        ' ByRef, the caller's variable then points to the new object.
        If liningsec.type = 0 Then
            liningsec.hasrib = False
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = False
        Else
            liningsec = New reinforcedConcreteLining(liningsec.name)
            liningsec.hasrib = False
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = False


        End If

    End Sub

    ''' <summary>
    ''' just change the type of the liningsection variable by changing the name of the section in combobox
    ''' </summary>
    ''' <param name="liningsec"></param>
    Sub ChangeLattice(ByRef liningsec As Object)

        ' Same replacement rule as ChangeReinforceLining, ending with only the lattice flag set.
        If liningsec.type = 0 Then

            liningsec.hasrib = False
            liningsec.hasLatticebeam = True
            liningsec.HasSprayin = False

        Else
            liningsec = New reinforcedConcreteLining(liningsec.name)
            liningsec.hasrib = False
            liningsec.hasLatticebeam = True
            liningsec.HasSprayin = False

        End If

    End Sub

    Sub ChangeLatticeSpray(ByRef liningsec As Object)

        ' Same replacement rule, ending with lattice and spray flags set.
        If liningsec.type = 0 Then

            liningsec.hasrib = False
            liningsec.hasLatticebeam = True
            liningsec.HasSprayin = True

        Else
            liningsec = New reinforcedConcreteLining(liningsec.name)
            liningsec.hasrib = False
            liningsec.hasLatticebeam = True
            liningsec.HasSprayin = True

        End If

    End Sub

    ''' <summary>
    ''' just change the type of the liningsection variable by changing the name of the section in combobox
    ''' </summary>
    ''' <param name="liningsec"></param>
    Sub ChangeRib(ByRef liningsec As Object)

        If liningsec.type = 0 Then

            liningsec.hasrib = True
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = False
        Else
            liningsec = New reinforcedConcreteLining(liningsec.name)
            liningsec.hasrib = True
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = False
        End If

    End Sub
    Sub ChangeRibspray(ByRef liningsec As Object)

        If liningsec.type = 0 Then

            liningsec.hasrib = True
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = True
        Else
            ' Unlike the other Change subs, a type 5 section is returned untouched here.
            If liningsec.type = 5 Then
                Exit Sub
            End If
            liningsec = New reinforcedConcreteLining(liningsec.name)
            liningsec.hasrib = True
            liningsec.hasLatticebeam = False
            liningsec.HasSprayin = True

        End If

    End Sub

    ''' <summary>
    ''' just change the tyoe of the liningsection variable by changing the name of the section in combobox
    ''' </summary>
    ''' <param name="liningsec"></param>
    Sub ChangeSteelRib(ByRef liningsec As Object)


        ' Only the type changes; the rib, lattice and spray flags keep their old values.
        liningsec.type = 5

    End Sub
    Private Sub CBX_latticeType_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_latticeType.SelectedIndexChanged
        ' Index 0 shows the triangular picture and the d2 field. Otherwise the rectangular picture
        ' is shown, d2 is hidden, and the d3 box is relabelled "d2".
        updateLatticeGirderList(CBX_latticeDatabase, CBX_latticeType.SelectedIndex)
        If CBX_latticeType.SelectedIndex = 0 Then
            PCB_laticeTr.Visible = True
            PCB_laticeRec.Visible = False
            LBL_latticed2.Visible = True
            CBX_latticeD2.Visible = True
            LBL_latticeD3.Text = "d3"
        Else
            PCB_laticeTr.Visible = False
            PCB_laticeRec.Visible = True
            LBL_latticed2.Visible = False
            CBX_latticeD2.Visible = False
            LBL_latticeD3.Text = "d2"
        End If
        ' Resetting the database index can raise its SelectedIndexChanged, which loads the first
        ' girder's values.
        CBX_latticeDatabase.SelectedIndex = 0

    End Sub

    Private Sub CBX_latticeDatabase_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_latticeDatabase.SelectedIndexChanged
        loadDataLatticeInForm(CBX_latticeDatabase.SelectedItem)
        ' LoadLatticeSection only gates copying the form into the section. Properties are
        ' recalculated and graphics redrawn either way, using the list's selected index.
        If LoadLatticeSection Then loadformToSectionLattice(liningstemp(LST.SelectedIndex))
        liningstemp(LST.SelectedIndex).CalculatePropertieS()
        updateGraphics()
    End Sub

    ''' <summary>
    ''' loads in a formula the data of the lattice selection in database
    ''' </summary>
    ''' <param name="latticeSection"> The selection of the trasformed shape</param>
    Sub loadDataLatticeInForm(ByRef latticeSection As String)
        Dim filetextName As String
        ' The data file depends on the lattice type; ParentDirectory is joined directly to the
        ' relative path.
        If CBX_latticeType.SelectedIndex = 0 Then
            filetextName = ParentDirectory & "TXTdata\latticeGirders\3bar.txt"
        Else
            filetextName = ParentDirectory & "TXTdata\latticeGirders\4bar.txt"
        End If

        ' Any exception, such as a missing file or a row with too few columns, is caught with no
        ' action, so the fields keep whatever was already written.
        Try
            Using read As New IO.StreamReader(filetextName)
                Dim temp As String()
                ' The first two lines are skipped as headers. Splitting on spaces and tabs with
                ' RemoveEmptyEntries lets runs of separators count as one.
                temp = read.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
                temp = read.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)


                Do Until read.EndOfStream
                    temp = read.ReadLine.Split(New String() {" ", Chr(9)}, StringSplitOptions.RemoveEmptyEntries)
                    ' Column 0 holds the girder name, and the first matching row wins.
                    If temp(0) = latticeSection Then
                        ' The column layouts differ. A three-bar row maps 3 to d2, 4 to d1, 5 to
                        ' d3, 6 to H, 7 to B, 9 to Ixx and 10 to Iyy; column 8 is unused. A
                        ' four-bar row maps 3 to d3, 4 to both d1 and d2, 5 to H, 6 to B, 7 to Ixx
                        ' and 8 to Iyy.
                        If CBX_latticeType.SelectedIndex = 0 Then
                            TXT_LatticeD3.Text = temp(5)
                            CBX_latticeD2.Text = temp(3)
                            CBX_latticeD1.Text = temp(4)
                            TXT_latticeB.Text = temp(7)
                            TXT_latticeH.Text = temp(6)
                            TXT_latticeIxx.Text = temp(9)
                            TXT_latticeIyy.Text = temp(10)
                        Else

                            TXT_LatticeD3.Text = temp(3)
                            CBX_latticeD2.Text = temp(4)
                            CBX_latticeD1.Text = temp(4)
                            TXT_latticeB.Text = temp(6)
                            TXT_latticeH.Text = temp(5)
                            TXT_latticeIxx.Text = temp(7)
                            TXT_latticeIyy.Text = temp(8)

                        End If

                        Exit Do

                    End If
                Loop
            End Using
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Loads the required data for more efficient calculations in formtosec
    ''' </summary>
    ''' <param name="liningsectionew">Liningsection</param>
    Sub loadSectiontoFormLattice(ByRef liningsectionew As reinforcedConcreteLining)
        ' Setting the type first can rebuild the database list through its handler. The girder
        ' name and stored values written afterwards then override what that handler loaded.
        CBX_latticeType.SelectedIndex = liningsectionew.LatticeBeam.type
        CBX_latticeDatabase.Text = liningsectionew.LatticeBeam.name
        TXT_latticeYc.Text = liningsectionew.LatticeBeam.yc
        TXT_latticeS.Text = liningsectionew.LatticeBeam.S
        TXT_LatticeTheta.Text = liningsectionew.LatticeBeam.theta
        TXT_LatticeD3.Text = liningsectionew.LatticeBeam.d3
        CBX_latticeD2.Text = liningsectionew.LatticeBeam.d2.Name
        CBX_latticeD1.Text = liningsectionew.LatticeBeam.d1.Name
        TXT_latticeB.Text = liningsectionew.LatticeBeam.B
        TXT_latticeH.Text = liningsectionew.LatticeBeam.H
        TXT_latticeIxx.Text = liningsectionew.LatticeBeam.Ixx
        TXT_latticeIyy.Text = liningsectionew.LatticeBeam.Iyy
        CBX_latticeMat.SelectedIndex = liningsectionew.steellatticeid


    End Sub

    ''' <summary>
    ''' One handler serves four buttons, and each button's Tag selects the editor. Tag 0 opens rebar
    ''' (kind 2), 1 concrete (kind 1), and 2 lattice or 3 rib steel (both kind 0).
    ''' </summary>
    Private Sub BTN_CONC_Edit_Click(sender As System.Object, e As System.EventArgs) Handles BTN_CONC_Edit.Click, BTN_lattice_EDIT.Click, BTN_RibSTEEL_EDIT.Click, BTN_REBARSTEEL_EDIT.Click
        Dim typ As Integer

        Dim iD As Integer
        Dim getNewVals As Boolean
        With sender
            typ = .tag
            Select Case typ
                Case 0
                    iD = CBX_RebarMat.SelectedIndex
                    Dim FRM2 As New FRM_StructuralMaterials(iD, 2, False, True)
                    getNewVals = FRM2.GetVals
                Case 1
                    typ = 1
                    iD = CBX_ConcMat.SelectedIndex
                    Dim FRM2 As New FRM_StructuralMaterials(iD, typ, False, True)
                    getNewVals = FRM2.GetVals
                Case 2
                    iD = CBX_latticeMat.SelectedIndex
                    Dim FRM2 As New FRM_StructuralMaterials(iD, 0, False, True)
                    getNewVals = FRM2.GetVals
                Case 3
                    iD = CBX_ribMat.SelectedIndex
                    Dim FRM2 As New FRM_StructuralMaterials(iD, 0, False, True)
                    getNewVals = FRM2.GetVals
            End Select
        End With

        ' The material list is reloaded only when the editor reports new values.
        If getNewVals Then
            Select Case typ
                Case 0
                    UpdateMaterialList(CBX_RebarMat, Project3D.RebarSteel)
                    ' The old index is clamped to the array's last index. For example, index 5
                    ' with an upper bound of 3 becomes 3, and an empty array gives -1, which
                    ' clears the selection.
                    iD = Math.Min(iD, Project3D.RebarSteel.GetUpperBound(0))
                    CBX_RebarMat.SelectedIndex = iD

                Case 1
                    UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
                    iD = Math.Min(iD, Project3D.Concrete.GetUpperBound(0))
                    CBX_ConcMat.SelectedIndex = iD
                Case 2
                    UpdateMaterialList(CBX_latticeMat, Project3D.Steel)
                    iD = Math.Min(iD, Project3D.Steel.GetUpperBound(0))
                    CBX_latticeMat.SelectedIndex = iD
                Case 3
                    UpdateMaterialList(CBX_ribMat, Project3D.Steel)
                    iD = Math.Min(iD, Project3D.Steel.GetUpperBound(0))
                    CBX_ribMat.SelectedIndex = iD
            End Select
        End If
    End Sub

End Class
End Namespace
