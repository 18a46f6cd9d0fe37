' Lets the user edit the project's structural material lists. Concrete, rebar, steel, user, wood
' and GFRP each have a material collection (Mconc, Mrebar, Msteel, Muser, Mwood, Mgfrp) and a
' matching list box. Each of these also has a parallel index collection (MCindex, MRindex and the
' others), and position i in all three must stay aligned. Validating handlers check a text box
' before its Validated handler writes the text into the material at the list's selected position.
' Import, add, new and delete buttons change the collections and list items together. Selection
' changes refill the edit panel from the model.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_DeepSpeech
Imports System.ComponentModel


Namespace DEEPEX2014
Partial Public Class FRM_StructuralMaterials
    Inherits System.Windows.Forms.Form
#Region " Form Event Handler"

    ''' <summary>
    ''' Shared by the wood Fbu and Fcu boxes. When ValidatePositiveNumber throws, e.Cancel keeps
    ''' focus in the box and the exception message appears beside it. The Validated handler, which
    ''' writes the value into the model, then does not run.
    ''' </summary>
    Private Sub TXT_FbuWood_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_W_Fbu.Validating, TXT_W_Fcu.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only after validation succeeded. It clears the error mark and stores the text into Fc
    ''' of the wood entry at the list's selected position. The string is converted implicitly to the
    ''' field's type, and a selection of -1 makes the array access throw.
    ''' </summary>
    Private Sub TXT_FcuWood_Validated(sender As Object, e As System.EventArgs) Handles TXT_W_Fcu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stext As String = sender.text
        Dim i As Integer = LST_WOOD.SelectedIndex
        Mwood(i).Fc = sender.text
    End Sub
    ''' <summary>
    ''' Writes element 0 of the Ft array, the same element that Update_WOOD_Panel reads back into
    ''' this box.
    ''' </summary>
    Private Sub TXT_FtuWood_Validated(sender As Object, e As System.EventArgs) Handles TXT_W_Ftu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stext As String = sender.text
        Dim i As Integer = LST_WOOD.SelectedIndex
        Mwood(i).Ft(0) = sender.text
    End Sub
    ''' <summary>
    ''' Same check as the other wood strength boxes. A rejected value stays in the box with its
    ''' error message and never reaches Mwood.
    ''' </summary>
    Private Sub TXT_FtuWood_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_W_Ftu.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the validated shear text into Fv of the selected wood entry.
    ''' </summary>
    Private Sub TXT_FvuWood_Validated(sender As Object, e As System.EventArgs) Handles TXT_W_Fvu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stext As String = sender.text
        Dim i As Integer = LST_WOOD.SelectedIndex
        Mwood(i).Fv = sender.text
    End Sub
    Private Sub TXT_FvuWood_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_W_Fvu.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The selected rebar is overwritten in place. Each step has its own Try. If the database read
    ''' fails, or nothing is chosen in the grade box, an error is shown and the panel and list are
    ''' left as they are.
    ''' </summary>
    Private Sub BTN_Import_RebarSteel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Import_RebarSteel.Click
        'IMPORT FROMG DATABASE RIEBAR MATET
        Dim Sname As String
        Dim StandardIndex As Integer
        Dim Ind As Integer
        Try
            Sname = CBX_RebarSteel.SelectedItem.ToString
            Ind = LST_REB.SelectedIndex
            StandardIndex = CBX_RebarStandard.SelectedIndex
            ' A standard combo with no selection reports -1, so clamping to 0 falls back to the
            ' first standard rather than passing a negative index to the database read.
            StandardIndex = Math.Max(StandardIndex, 0)
            ' Reads straight into the selected slot. If the list has no selection, Ind is -1, the
            ' access throws, and the catch shows the message and leaves everything unchanged.
            ReinforcementMaterials_GetFromDataBase(Sname, StandardIndex, Project3D.GeneralInfo, Mrebar(Ind))
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Rebar material from database")
            Exit Sub
        End Try
        'Update panel
        Try
            ' From here on the model already holds the imported data. Failures refreshing the
            ' panel or list are ignored, so the model is never rolled back.
            Update_REB_Panel(Mrebar(Ind))
        Catch ex As Exception
        End Try
        ' Replacing item Ind keeps the list text equal to the new material name at the same
        ' position.
        Try
            'update list
            LST_REB.Items(Ind) = Mrebar(Ind).Name
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Concrete counterpart of the rebar import, in the same order: overwrite Mconc(Ind) in place,
    ''' refresh the panel, then rename list item Ind. If the grade combo has no selected item,
    ''' SelectedItem.ToString throws and the message box reports it.
    ''' </summary>
    Private Sub BTN_Import_Conc_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Import_Conc.Click
        'IMPORT FROM DATABASE CONCRETE MATERIAL
        Dim Sname As String
        Dim StandardIndex As Integer
        Dim Ind As Integer
        Try
            Sname = CBX_Conc.SelectedItem.ToString
            Ind = LST_CONC.SelectedIndex
            StandardIndex = CBX_ConcStandard.SelectedIndex
            ' Same clamp as the rebar import, so -1 becomes the first standard.
            StandardIndex = Math.Max(StandardIndex, 0)
            ConcreteMaterials_GetFromDataBase(Sname, StandardIndex, Project3D.GeneralInfo, Mconc(Ind))
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Concrete material from database")
            Exit Sub
        End Try
        'Update panel
        Try
            Update_Conc_Panel(Mconc(Ind))
        Catch ex As Exception
        End Try
        Try
            'update list
            LST_CONC.Items(Ind) = Mconc(Ind).Name
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads into a fresh material, so a failed or rejected read leaves Mconc untouched. The
    ''' collection grows only when the read returns True.
    ''' </summary>
    Private Sub BTN_Add_Conc_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Add_Conc.Click
        'IMPORT FROM DATABASE CONCRETE MATERIAL add a material from data base to the list
        Dim Sname As String
        Dim StandardIndex As Integer
        Dim i As Integer
        Try
            StandardIndex = CBX_ConcStandard.SelectedIndex
        Catch ex As Exception
            StandardIndex = 0
        End Try
        If StandardIndex < 0 Then StandardIndex = 0
        Dim MyMat As New StructuralMaterial
        ' Gives the temporary material its reset values before the database read fills it.
        ResetMat(MyMat)
        Dim OUT_OK As Boolean
        Try
            ' Uses the combo's Text rather than SelectedItem, so a name typed into the box is
            ' looked up too.
            Sname = CBX_Conc.Text
            OUT_OK = ConcreteMaterials_GetFromDataBase(Sname, StandardIndex, Project3D.GeneralInfo, MyMat)
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Concrete material from database")
            OUT_OK = False
        End Try
        Try
            'add a new material to the list
            If OUT_OK = True Then
                ' Appends one slot: with upper bound 3 the new material goes to 4. ReDim Preserve
                ' keeps existing entries, and MCindex grows in step with -1 for the new entry.
                i = Mconc.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Mconc(i)
                ReDim Preserve MCindex(i)
                MCindex(i) = -1
                Copy_Material(MyMat, Mconc(i))
                LST_CONC.Items.Add(Mconc(i).Name)
                Update_Conc_Panel(Mconc(i))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Which collection gets a new entry depends on the tab index compared with enuMaterialType
    ''' values, so the tab order must match those values. For array-backed types, the new entry is a
    ''' copy of the last one. For example, Mconc upper bound 2 gives slot 3, copied from Mconc(2)
    ''' and named "New conc 3". Selecting the new list item raises that list's SelectedIndexChanged.
    ''' </summary>
    Private Sub BTNNew_Click(sender As System.Object, e As System.EventArgs) Handles BTNNew.Click
        'temporary copy
        Dim i As Integer
        Select Case TabCon.SelectedIndex
            Case enuMaterialType.StructuralConcrete
                i = Mconc.GetUpperBound(0)
                i = i + 1
                ReDim Preserve MCindex(i)
                ReDim Preserve Mconc(i)
                MCindex(i) = -1
                ' Copying from slot i-1 needs at least one existing entry in the array.
                Copy_Material(Mconc(i - 1), Mconc(i))
                Mconc(i).Name = "New conc " & i
                LST_CONC.Items.Add(Mconc(i).Name)
                LST_CONC.SelectedIndex = i
            Case enuMaterialType.StructuralRebar
                i = Mrebar.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Mrebar(i)
                ReDim Preserve MRindex(i)
                MRindex(i) = -1
                Copy_Material(Mrebar(i - 1), Mrebar(i))
                Mrebar(i).Name = "New rebar " & i
                LST_REB.Items.Add(Mrebar(i).Name)
                LST_REB.SelectedIndex = i
            Case enuMaterialType.StructuralSteel
                i = Msteel.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Msteel(i)
                ReDim Preserve MSindex(i)
                MSindex(i) = -1
                Copy_Material(Msteel(i - 1), Msteel(i))
                Msteel(i).Name = "New steel " & i
                LST_STL.Items.Add(Msteel(i).Name)
                LST_STL.SelectedIndex = i
            Case enuMaterialType.StructuralUSER
                i = Muser.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Muser(i)
                ReDim Preserve MUindex(i)
                MUindex(i) = -1
                Copy_Material(Muser(i - 1), Muser(i))
                Muser(i).Name = "New user mat" & i
                LST_User.Items.Add(Muser(i).Name)
                LST_User.SelectedIndex = i
            Case enuMaterialType.StructuralWood
                i = Mwood.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Mwood(i)
                ReDim Preserve MWindex(i)
                MWindex(i) = -1
                Copy_Material(Mwood(i - 1), Mwood(i))
                Mwood(i).Name = "New timber mat" & i
                LST_WOOD.Items.Add(Mwood(i).Name)
                LST_WOOD.SelectedIndex = i
            Case enuMaterialType.StructuralGFRP
                ' GFRP uses growable lists, so the new position is the count before Add: with 2
                ' entries the new one is index 2, named "GFRP-2".
                i = Mgfrp.Count
                Dim M As New MOD_GFRP_Material.GFRP_Material
                ' Unlike the other types, a new GFRP material is not copied from the last entry.
                ' It is set up by SetStandardASTM_D7957 for the project unit system.
                M.SetStandardASTM_D7957(Project3D.GeneralInfo.UnitSystem)
                M.Name = "GFRP-" & CStr(i)
                ' Stores the position itself in MGFRPindex, where the array types store -1.
                MGFRPindex.Add(i)
                Mgfrp.Add(M)
                LST_GFRP.Items.Add(Mgfrp(i).Name)
                LST_GFRP.SelectedIndex = i
        End Select

    End Sub
    ''' <summary>
    ''' Deletes the selected entry of the current tab's type. It removes the entry from the material
    ''' collection, its index collection and the list at the same position, which keeps all three
    ''' aligned. The check on the upper bound (cn &gt; 0) means at least two entries must exist, so
    ''' the last remaining material can never be deleted. The selection then moves to the first
    ''' item.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As System.Object, e As System.EventArgs) Handles BTNDelete.Click
        'Delete
        Dim i As Integer
        Dim cn As Integer
        Select Case TabCon.SelectedIndex
            Case enuMaterialType.StructuralConcrete
                i = LST_CONC.SelectedIndex
                cn = Mconc.GetUpperBound(0)
                If cn > 0 Then 'elimino
                    Delete_Material(Mconc, i)
                    Array_RemoveItem(MCindex, i)
                    LST_CONC.Items.RemoveAt(i)
                    LST_CONC.SelectedIndex = 0
                End If
            Case enuMaterialType.StructuralRebar
                i = LST_REB.SelectedIndex
                cn = Mrebar.GetUpperBound(0)
                If cn > 0 Then 'elimino
                    Delete_Material(Mrebar, i)
                    Array_RemoveItem(MRindex, i)
                    LST_REB.Items.RemoveAt(i)
                    LST_REB.SelectedIndex = 0
                End If
            Case enuMaterialType.StructuralSteel
                i = LST_STL.SelectedIndex
                cn = Msteel.GetUpperBound(0)
                If cn > 0 Then 'elimino
                    Delete_Material(Msteel, i)
                    Array_RemoveItem(MSindex, i)
                    LST_STL.Items.RemoveAt(i)
                    LST_STL.SelectedIndex = 0
                End If
            Case enuMaterialType.StructuralUSER
                i = LST_User.SelectedIndex
                cn = Muser.GetUpperBound(0)
                If cn > 0 Then 'elimino
                    Delete_Material(Muser, i)
                    Array_RemoveItem(MUindex, i)
                    LST_User.Items.RemoveAt(i)
                    LST_User.SelectedIndex = 0
                End If
            Case enuMaterialType.StructuralWood
                i = LST_WOOD.SelectedIndex
                cn = Mwood.GetUpperBound(0)
                If cn > 0 Then 'elimino
                    Delete_Material(Mwood, i)
                    Array_RemoveItem(MWindex, i)
                    LST_WOOD.Items.RemoveAt(i)
                    LST_WOOD.SelectedIndex = 0
                End If
            Case enuMaterialType.StructuralGFRP
                i = LST_GFRP.SelectedIndex
                ' Count minus one mirrors GetUpperBound for the list, so the same at-least-two
                ' rule holds.
                cn = Mgfrp.Count - 1
                If cn > 0 Then 'elimino
                    Mgfrp.RemoveAt(i)
                    MGFRPindex.RemoveAt(i)
                    LST_GFRP.Items.RemoveAt(i)
                    LST_GFRP.SelectedIndex = 0
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Relabels units from the project information. Stress boxes use UnitFy and unit weights use
    ''' UnitgMat. In the steel grid, column 0 is thickness in UnitD and columns 1 to 3 are Fy, Fu
    ''' and Fall in UnitE, so the column order must stay fixed.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        LAB_FC1.Text = MyI.UnitFy
        LAB_FC2.Text = MyI.UnitFy
        LAB_FC3.Text = MyI.UnitFy
        LAB_FC4.Text = MyI.UnitFy

        LAB_Fc5.Text = MyI.UnitFy
        LAB_Fc6.Text = MyI.UnitFy
        LAB_Fc7.Text = MyI.UnitFy
        LAB_FC8.Text = MyI.UnitFy

        LAB_Fc11.Text = MyI.UnitFy
        LAB_Fc12.Text = MyI.UnitFy
        LAB_Fc13.Text = MyI.UnitFy

        LAB_Fc10.Text = MyI.UnitFy
        LAB_Fc14.Text = MyI.UnitFy
        LAB_G1.Text = MyI.UnitgMat
        LAB_G2.Text = MyI.UnitgMat
        LAB_g4.Text = MyI.UnitgMat

        DGR_SteelM.Columns(0).HeaderText = "Thick " & MyI.UnitD
        DGR_SteelM.Columns(1).HeaderText = "Fy " & MyI.UnitE
        DGR_SteelM.Columns(2).HeaderText = "Fu " & MyI.UnitE
        DGR_SteelM.Columns(3).HeaderText = "Fall " & MyI.UnitE

        LAB_E_GFRP.Text = MyI.UnitFy
    End Sub
    Private Sub PAN_CONC_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)

    End Sub
    ''' <summary>
    ''' Errors are swallowed, so a selection of -1, for example while items are being replaced,
    ''' leaves the panel as it was.
    ''' </summary>
    Private Sub LST_Wood_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST_WOOD.SelectedIndexChanged
        Try
            Dim ind As Integer = LST_WOOD.SelectedIndex
            Update_WOOD_Panel(Mwood(ind))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Setting Text does not raise Validating or Validated, since those fire when focus leaves a
    ''' control. Filling the panel therefore does not write back into Mwood.
    ''' </summary>
    Private Sub Update_WOOD_Panel(ByRef M As StructuralMaterial)
        TXT_W_Name.Text = M.Name
        TXT_W_Fcu.Text = M.Fc
        TXT_W_Fbu.Text = M.Fb
        TXT_W_Ftu.Text = M.Ft(0)
        TXT_W_Fvu.Text = M.Fv
        TXT_W_g.Text = M.g
        TXT_W_E.Text = M.E
    End Sub
    ''' <summary>
    ''' A new standard reloads the grade combo from the database and selects its first grade. If the
    ''' reloaded list is empty, setting index 0 throws and is ignored.
    ''' </summary>
    Private Sub CBX_ConcStandard_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_ConcStandard.SelectedIndexChanged
        Try
            Dim index As Integer = CBX_ConcStandard.SelectedIndex
            ConcreteMaterials_ReadDataBaseList(CBX_Conc, index)
        Catch ex As Exception
        End Try
        Try
            CBX_Conc.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' Rebar counterpart of the concrete standard handler: reload the grade list for the chosen
    ''' standard, then select the first grade if there is one.
    ''' </summary>
    Private Sub CBX_RebarStandard_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_RebarStandard.SelectedIndexChanged
        Try
            Dim index As Integer = CBX_RebarStandard.SelectedIndex
            ReinforcementMaterials_ReadDataBaseList(CBX_RebarSteel, index)
        Catch ex As Exception
        End Try
        Try
            CBX_RebarSteel.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Mirrors the concrete add. The material is read into a temporary object first, and Mrebar and
    ''' MRindex grow by one slot only when the read reports success.
    ''' </summary>
    Private Sub BTN_Add_RebarSteel_Click(sender As System.Object, e As System.EventArgs) Handles BTN_Add_RebarSteel.Click
        'IMPORT FROMG DATABASE RIEBAR MATET add a material from data base to the list
        Dim Sname As String
        Dim StandardIndex As Integer
        Dim i As Integer
        Try
            StandardIndex = CBX_RebarStandard.SelectedIndex
        Catch ex As Exception
            StandardIndex = 0
        End Try
        If StandardIndex < 0 Then StandardIndex = 0
        Dim MyMat As New StructuralMaterial
        ResetMat(MyMat)
        Dim OUT_OK As Boolean
        Try
            Sname = CBX_RebarSteel.Text
            OUT_OK = ReinforcementMaterials_GetFromDataBase(Sname, StandardIndex, Project3D.GeneralInfo, MyMat)
        Catch ex As Exception
            MsgBox(ex.ToString, , "ERROR: IMPORTING Concrete material from database")
            OUT_OK = False
        End Try
        Try
            'add a new material to the list
            If OUT_OK = True Then
                ' Upper bound plus one is the new slot. MRindex grows with it and marks the entry
                ' -1.
                i = Mrebar.GetUpperBound(0)
                i = i + 1
                ReDim Preserve Mrebar(i)
                ReDim Preserve MRindex(i)
                MRindex(i) = -1
                Copy_Material(MyMat, Mrebar(i))
                LST_REB.Items.Add(Mrebar(i).Name)
                Update_REB_Panel(Mrebar(i))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the wood collection with the default timber set. MWindex is then resized to the
    ''' same upper bound so the parallel index stays aligned. ReDim Preserve keeps existing marks
    ''' and fills any new slots with 0.
    ''' </summary>
    Private Sub BTN_TIMBER_DEFAULT_Click(sender As System.Object, e As System.EventArgs) Handles BTN_TIMBER_DEFAULT.Click
        DefaultTimberMaterials(Mwood, Project3D.GeneralInfo.UnitSystem)
        ReDim Preserve MWindex(Mwood.GetUpperBound(0))
        ' The list is rebuilt from Mwood, and selecting item 0 refills the panel through the wood
        ' selection handler.
        Update_LST_Mat(LST_WOOD, Mwood)
        LST_WOOD.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set True on load and back to False once the form is hidden. The two
    ''' handlers together bracket the time the form is shown.
    ''' </summary>
    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
    ''' <summary>
    ''' The guard skips the -1 index raised when the list loses its selection.
    ''' </summary>
    Private Sub LST_GFRP_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST_GFRP.SelectedIndexChanged
        Dim ind As Integer = LST_GFRP.SelectedIndex
        If ind < 0 Then Exit Sub
        UpdateGRPMmat(Mgfrp(ind))
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the model: it is cleared, then one row is added per diameter combo,
    ''' with d in column 0 and fy in column 1. j tracks the row just added.
    ''' </summary>
    Private Sub UpdateGRPMmat(ByRef M As MOD_GFRP_Material.GFRP_Material)
        'Populate tabelle
        TXT_GFRP_Name.Text = M.Name
        TXT_GFRP_E.Text = M.E
        DGV_GFRP.Rows.Clear()
        Dim j As Integer = -1
        For Each v As MOD_GFRP_Material.DiamStressCombo In M.DiamCombos
            j = j + 1
            DGV_GFRP.Rows.Add()
            DGV_GFRP.Item(0, j).Value = v.d
            DGV_GFRP.Item(1, j).Value = v.fy
        Next

    End Sub
    ''' <summary>
    ''' A blank name is stored as a single space, so the model and list item are updated together
    ''' with a non-empty string.
    ''' </summary>
    Private Sub TXT_GFRP_Name_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_GFRP_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stext As String = sender.text
        Dim ind As Integer = LST_GFRP.SelectedIndex
        If Stext = "" Then Stext = " "
        Mgfrp(ind).Name = Stext
        LST_GFRP.Items(ind) = Stext
    End Sub
    ''' <summary>
    ''' Stores the validated modulus text into E of the selected GFRP material.
    ''' </summary>
    Private Sub TXT_EGfrp_Validated(Sender As System.Object, e As System.EventArgs) Handles TXT_GFRP_E.Validated
        ErrorProvider1.SetError(Sender, "")
        Dim Stext As String = Sender.text
        Dim ind As Integer = LST_GFRP.SelectedIndex
        Mgfrp(ind).E = Sender.Text
    End Sub
    Private Sub TXT_GFRP_E_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_GFRP_E.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' When the user starts a new grid row, the model gains a combo copied from the last one with a
    ''' diameter 10% larger: a last d of 20 gives 22. This needs at least one existing combo for
    ''' index N-1, and the new grid row's cell values are not written here.
    ''' </summary>
    Private Sub DGV_GFRP_AddRow(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGV_GFRP.UserAddedRow
        Dim ind As Integer = LST_GFRP.SelectedIndex
        Dim N As Integer = Mgfrp(ind).DiamCombos.Count
        Dim Mn As New MOD_GFRP_Material.DiamStressCombo
        Mgfrp(ind).DiamCombos(N - 1).CopyTo(Mn)
        Mn.d = 1.1 * Mgfrp(ind).DiamCombos(N - 1).d
        Mgfrp(ind).DiamCombos.Add(Mn)

    End Sub
    ''' <summary>
    ''' Writes the row header as the row number plus the combo's d and fy into row i. An exception,
    ''' such as when row i does not exist, is ignored.
    ''' </summary>
    Private Sub Update_GFRP_Row(ByRef M As MOD_GFRP_Material.DiamStressCombo, i As Integer)
        Try
            DGV_GFRP.Rows(i).HeaderCell.Value = i.ToString
            DGV_GFRP.Item(0, i).Value = M.d
            DGV_GFRP.Item(1, i).Value = M.fy
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
End Namespace
