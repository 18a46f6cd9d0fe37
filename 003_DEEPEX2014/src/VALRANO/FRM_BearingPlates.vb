' Provides a modal editor for the project's list of bearing plates. The second constructor copies
' each plate in Project3D.BearingPlates into the private working list MySS1 and fills the list box
' and unit labels. It then shows the form as a dialog and, once it closes, either copies the
' working list back into the project and refreshes the model, or restores the plate tag counter.
' Event handlers for the fields write each edit straight into the MySS1 entry at the list box's
' selected index. Because of this, MySS1 and the list box items must keep the same order. The
' first constructor only registers the form's controls with an XML document.
Option Strict Off
Option Explicit On

Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Public Class FRM_BearingPlates

    ''' <summary>
    ''' Set True by OK and False by Cancel; the constructor reads it after ShowDialog returns to
    ''' decide whether the edits are committed.
    ''' </summary>
    Public GetValues As Boolean = False
    ''' <summary>
    ''' Working copies of the plates; entry i always matches list box item i, and the New, Delete
    ''' and reset handlers change both together.
    ''' </summary>
    Dim MySS1 As New List(Of BearingPlate)
    ''' <summary>
    ''' Design section whose unit settings label the fields and whose calculated flags OK clears.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Value of Project3D.CounterNextBearingPlate when the form opened; written back on Cancel so
    ''' any counter changes made while editing are dropped.
    ''' </summary>
    Public InitPlateTagCounter As Integer
    ''' <summary>
    ''' Used only to register the form's controls into the XML node; no plates are loaded and the
    ''' dialog is not shown.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' Add any initialization after the InitializeComponent() call.
        AddControlFormToXml(Me, xDoc, node)


    End Sub
    ''' <summary>
    ''' The whole edit session runs inside this constructor, including ShowDialog, so the caller's
    ''' New returns only after the dialog closes. nGSindex is the plate selected at start, and
    ''' DisableEditPlts locks GroupBox1.
    ''' </summary>
    Public Sub New(ByRef MyN As Integer, ByRef NsectionCur1 As Integer, ByVal nGSindex As Integer, Optional ByVal DisableEditPlts As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        nSectionCur = NsectionCur1
        With Project3D

            UpdateMaterials1()
            InitPlateTagCounter = Project3D.CounterNextBearingPlate


            'Add any initialization after the InitializeComponent() call.
            If Project3D.BearingPlates Is Nothing Then
                ' With no project list the editing controls stay disabled until New re-enables
                ' them.
                Enable_form(False)
            Else
                Enable_form(True)

                Dim kSize As Integer = Project3D.BearingPlates.Count - 1
                For i As Integer = 0 To kSize

                    ' Each plate is copied into a new BearingPlate, so edits change these objects
                    ' rather than the project's own until OK copies them back.
                    MySS1.Add(New BearingPlate(False))
                    CopyBplate(Project3D.BearingPlates(i), MySS1(i), True)
                Next
            End If

            UpdateMyUnits(.DesignSections(nSectionCur).MyInfo)
            ' Runs once per form instance because it converts the preset combo items in place.
            UpdateUnitLists(.DesignSections(nSectionCur).MyInfo)
            If MySS1 Is Nothing Then

            Else
                UpdateSSlist(MySS1)
            End If

            Try
                ' Setting SelectedIndex raises SelectedIndexChanged, which loads that plate into
                ' the fields; an out-of-range index throws and is ignored, leaving no selection.
                LST_BPlates.SelectedIndex = nGSindex
            Catch ex As Exception

            End Try


            If DisableEditPlts Then
                Me.GroupBox1.Enabled = False
            End If
            If MySS1 Is Nothing OrElse MySS1.Count = 0 Then

            Else
                ' Math.Max covers a failed selection: with 3 plates and nGSindex 5, SelectedIndex
                ' stays -1 and plate 0 sets the radio buttons and panels.
                Dim nSel As Integer = Math.Max(LST_BPlates.SelectedIndex, 0)
                Me.Rbtn_Conc.Checked = MySS1(nSel).IsConcrete
                If MySS1(nSel).IsConcrete Then
                    Panel3.Visible = True
                    Panel4.Visible = True
                    Panel2.Visible = False
                Else
                    Panel3.Visible = False
                    Panel4.Visible = False
                    Panel2.Visible = True
                End If
            End If

            ' Blocks until the OK or Cancel handler hides the form.
            Me.ShowDialog()
            If GetValues Then
                ' The project list is replaced first, so the bitmap refresh and the type update
                ' that follow both see the edited plates.
                GetBPlateValues()
                UpdateBitmapsNow(Project3D.DesignSections, True, 0)
                Project3D.UpdateBearingPlateTypesInModel()
            Else
                Project3D.CounterNextBearingPlate = InitPlateTagCounter
            End If


        End With
    End Sub
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)


        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdateMaterials1()
        Try
            UpdateMaterialList(CBX_SteelMat, Project3D.Steel)
        Catch ex As Exception

        End Try
        Try
            UpdateMaterialList(CBX_ConcMat, Project3D.Concrete)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only the tab pages, Delete and the list are toggled; New, OK and Cancel stay usable.
    ''' </summary>
    Private Sub Enable_form(ByRef Enable As Boolean)
        TabControl1.Enabled = Enable
        RBTN_Delete1.Enabled = Enable
        LST_BPlates.Enabled = Enable


    End Sub
    ''' <summary>
    ''' For UnitSystem 0 or 1 nothing changes. Otherwise each preset fy and fc item is multiplied by
    ''' UnitConvert(1).fc and rounded to a whole number; with a factor of 2, an item of 36 becomes
    ''' 72.
    ''' </summary>
    Private Sub UpdateUnitLists(ByVal MyI As ProjectInformation)
        With MyI
            If .UnitSystem < 2 Then Exit Sub
            Dim dummy As Double

            Dim i As Integer = 0

            Do While i <= TXT_fy.Items.Count - 1
                dummy = TXT_fy.Items(i)
                TXT_fy.Items(i) = Math.Round(dummy * UnitConvert(1).fc, 0)
                i += 1
            Loop
            i = 0
            Do While i <= CBX_Fc.Items.Count - 1
                dummy = CBX_Fc.Items(i)
                CBX_Fc.Items(i) = Math.Round(dummy * UnitConvert(1).fc, 0)
                i += 1
            Loop

        End With

    End Sub
    ''' <summary>
    ''' Only the length, strength and modulus labels are set from the section's unit strings.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim UnitD As String
        Dim unitI As String
        Dim unitSxx, UnitA, Unitfy As String
        Dim unitE As String

        With MyI
            UnitD = .UnitD
            unitI = .UnitI
            unitSxx = .UnitSxx
            UnitA = .UnitA
            Unitfy = .UnitFy
            unitE = .UnitE

        End With
        LAB_b.Text = UnitD
        LAB_t.Text = UnitD
        LAB_Dopen.Text = UnitD
        LAB_Btop.Text = UnitD
        LAB_Fc1.Text = Unitfy
        LAB_Fc2.Text = Unitfy
        LAB_E2.Text = unitE


    End Sub
    ''' <summary>
    ''' The parameter hides the field of the same name. Clearing the items drops the selection to
    ''' -1, so callers reselect afterwards.
    ''' </summary>
    Private Sub UpdateSSlist(ByVal MySS1 As List(Of BearingPlate))

        Dim kSize As Integer = MySS1.Count - 1
        Dim i As Integer

        LST_BPlates.Items.Clear()


        For i = 0 To kSize
            LST_BPlates.Items.Add(MySS1(i).Name)
        Next

    End Sub

    ''' <summary>
    ''' fy and E are shown from the chosen steel material and fc from the concrete material; they
    ''' are not stored on the plate. SelectedIndex is set to -1 before Text so the typed value is
    ''' displayed instead of a list item.
    ''' </summary>
    Private Sub UpdateSSform(ByVal MyS As BearingPlate)

        Me.TXT_Name.Text = MyS.Name
        Me.TXT_fy.BeginUpdate()
        Me.TXT_fy.SelectedIndex = -1
        Me.TXT_fy.Text = Project3D.Steel(MyS.SteelMatIndex).Ft(0)
        Me.TXT_fy.EndUpdate()
        Me.CBX_Fc.BeginUpdate()
        Me.CBX_Fc.SelectedIndex = -1
        Me.CBX_Fc.Text = Project3D.Concrete(MyS.ConcMatIndex).Fc
        Me.CBX_Fc.EndUpdate()
        Me.Txt_b.Text = MyS.B
        Me.TXT_Efree.Text = Project3D.Steel(MyS.SteelMatIndex).E
        Me.Txt_t.Text = MyS.t1
        Me.TXT_Btop.Text = MyS.Btop
        Me.TXT_Dopen.Text = MyS.Dopen
        Me.CHK_HasOpening.Checked = MyS.HasOpening
        ' Setting these indexes fires the material handlers, which store the index back into the
        ' selected plate and refresh fy and E.
        Me.CBX_SteelMat.SelectedIndex = MyS.SteelMatIndex
        Me.CBX_ConcMat.SelectedIndex = MyS.ConcMatIndex

        If MyS.IsConcrete Then
            Me.Rbtn_Conc.Checked = True
            Panel3.Visible = True
            Panel2.Visible = False
        Else
            Me.Rbtn_Steel.Checked = True
            Panel3.Visible = False
            Panel2.Visible = True
        End If
        ' This raises SelectedIndexChanged, which only toggles Panel4; ShapeType is saved only on
        ' SelectionChangeCommitted, so loading does not write it back.
        Me.CBX_TYPE.SelectedIndex = MyS.ShapeType

    End Sub
    ''' <summary>
    ''' Copies the text fields and material indexes into the plate; with Option Strict Off the text
    ''' is converted implicitly, and non-numeric text throws. IsConcrete and ShapeType are not read
    ''' here.
    ''' </summary>
    Private Sub GetSSform(ByRef MyS As BearingPlate)

        With MyS

            .Name = TXT_Name.Text

            .B = Txt_b.Text
            .ConcMatIndex = CBX_ConcMat.SelectedIndex

            .SteelMatIndex = CBX_SteelMat.SelectedIndex

            .Btop = TXT_Btop.Text
            .t1 = Me.Txt_t.Text
            .Dopen = TXT_Dopen.Text
            .HasOpening = CHK_HasOpening.Checked

        End With

    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' When results exist the user must confirm; if they choose Cancel, GetValues is left
        ' unchanged and the form still hides.
        If IsCalculated = True Then
            Dim lngRes As Integer

            If LangNumber = 1 Then
                Dim Msg As String
                Msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                Msg = Msg + "Si desidera procedere?"
                lngRes = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName + ":  Avviso")
            Else
                Dim Msg As String
                Msg = "This action will reset project results." & vbCrLf
                Msg = Msg + "Do you want to proceed?"
                lngRes = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName + ": WARNING")

            End If
            If lngRes = vbOK Then
                GetValues = True
                With Project3D

                    ' Both the section and its current stage are marked as not calculated, so the
                    ' results must be produced again.
                    .DesignSections(nSectionCur).IsCalculated = False
                    .DesignSections(nSectionCur).Stages(.DesignSections(nSectionCur).StageCur).IsCalculated = False


                End With
            End If
        Else
            GetValues = True
        End If
        Me.Hide()

    End Sub
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click

        GetValues = False
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Clears the project list and refills it in working-list order with new objects; an empty
    ''' working list leaves the project with no plates.
    ''' </summary>
    Private Sub GetBPlateValues()
        Dim n As Integer
        Dim kSize As Integer = MySS1.Count - 1

        Project3D.BearingPlates.Clear()

        For n = 0 To kSize

            Project3D.BearingPlates.Add(New BearingPlate(False))
            CopyBplate(MySS1(n), Project3D.BearingPlates(n), True)
        Next
    End Sub

    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click

        Dim n As Integer = MySS1.Count
        Try
            Dim myPlate As New BearingPlate(True)
            ' The name uses count + 1: with 3 plates the new one is "Bearing Plate 4" at index 3,
            ' and selecting it loads it into the fields.
            myPlate.Name = "Bearing Plate " & n + 1
            MySS1.Add(myPlate)
            LST_BPlates.Items.Add(myPlate.Name)
            LST_BPlates.SelectedIndex = n

            Enable_form(True)

        Catch ex As Exception

        End Try


    End Sub
    Private Sub RBTN_Delete_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_Delete1.Click

        Try
            Dim n As Integer = LST_BPlates.SelectedIndex

            Dim kSize As Integer = MySS1.Count - 1
            ' Exits when one or no plates remain, so the list always keeps at least one plate.
            If kSize <= 0 Then Exit Sub

            Dim msg As String, style As MsgBoxStyle, Title As String, Help As String, Ctxt As String, response As Integer
            msg = "This action will erase this plate." & vbCrLf    ' Define message.
            msg = msg + "Would you like to proceed?"
            style = MsgBoxStyle.YesNo    ' Define buttons.
            Title = "WARNING: DELETE PLATE?"   ' Define title.

            response = MsgBox(msg, style, Title)
            If response <> MsgBoxResult.Yes Then Exit Sub

            If kSize = 0 Then
                Enable_form(False)
            End If

            MySS1.RemoveAt(n)
            LST_BPlates.Items.RemoveAt(n)
            ' Selects the previous plate, or plate 0 when the first one was deleted; with no
            ' selection n is -1, RemoveAt throws, and the error is ignored.
            LST_BPlates.SelectedIndex = Math.Max(n - 1, 0)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A second handler for the same event; both reload the fields, and this one ignores the error
    ''' raised when the index is -1.
    ''' </summary>
    Private Sub LST_Tiebacks_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_BPlates.SelectedIndexChanged

        Try

            Dim n As Integer = LST_BPlates.SelectedIndex
            UpdateSSform(MySS1(n))

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Throws with a message for empty, non-numeric or negative text, and zero passes. The
    ''' late-bound Long conversion also throws for numbers outside the Long range, and the
    ''' Validating handlers show that message too.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        Else
            Dim s As String = sender.Text
            Dim isNum As Boolean = IsNumeric(s)
            If Not isNum Then
                Throw New Exception("Enter a numeric value")
            Else
                If isNum Then
                    'Throws an exception if not positive number
                    Dim result As Long = sender.Text
                    If CDbl(s) < 0 Then
                        Throw New Exception("Enter a positive value")
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, an empty field is filled with "0" and negative values are
    ''' allowed.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim s As String = sender.Text
            Dim isNum As Boolean = IsNumeric(s)
            If Not isNum Then
                Throw New Exception("Enter a numeric value")
            End If
        End If

    End Sub


    Private Sub TXT_name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNew As String = sender.text
        Dim k As Integer, i As Integer
        Dim sChk As String
        Dim n As Integer = LST_BPlates.SelectedIndex
        Try
            For i = 0 To LST_BPlates.Items.Count - 1
                If StrComp(sNew, sChk, vbTextCompare) = 0 Then
                    Throw New Exception("This bearing plate name already exists. Enter another name.")
                End If
            Next
            ' Runs only after Validating accepted the name, so the list item and the working plate
            ' get the same text.
            LST_BPlates.Items(n) = sNew
            LST_BPlates.SelectedIndex = n
            TXT_Name.Text = sNew
            MySS1(n).Name = sNew

        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Compares case-insensitively against every other item, skipping the plate's own index, so
    ''' renaming "Plate 1" to "PLATE 1" passes while another plate's name fails. e.Cancel keeps
    ''' focus in the box.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating

        Dim k As Integer = LST_BPlates.Items.Count
        Dim i As Integer
        Dim n As Integer = LST_BPlates.SelectedIndex
        Try
            Dim sNew As String = sender.Text
            Dim sChk As String

            For i = 1 To k
                sChk = LST_BPlates.Items(i - 1)

                If StrComp(sNew.ToUpper, sChk.ToUpper, vbTextCompare) = 0 And n <> i - 1 Then
                    Throw New Exception("Bearing plate name must be unique.")
                End If
            Next
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_b_Validated(sender As Object, e As System.EventArgs) Handles Txt_b.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNew As String
        sNew = sender.text
        Dim n As Integer = LST_BPlates.SelectedIndex
        ' With no selection there is no plate to update.
        If n < 0 Then Exit Sub
        MySS1(n).B = sender.Text

    End Sub
    Private Sub TXT_b_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_b.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    '----------------------
    Private Sub TXT_t_Validated(sender As Object, e As System.EventArgs) Handles Txt_t.Validated
        ' Validated follows only a successful Validating, so the text is a non-negative number
        ' when it is converted and stored.
        ErrorProvider1.SetError(sender, "")
        Dim sNew As String
        sNew = sender.text
        Dim n As Integer = LST_BPlates.SelectedIndex
        MySS1(n).t1 = sender.Text

    End Sub
    Private Sub TXT_t_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Txt_t.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    '----------------------
    Private Sub TXT_Btop_Validated(sender As Object, e As System.EventArgs) Handles TXT_Btop.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNew As String
        sNew = sender.text
        Dim n As Integer = LST_BPlates.SelectedIndex
        MySS1(n).Btop = sender.Text

    End Sub
    Private Sub TXT_Btop_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Btop.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    '----------------------
    Private Sub TXT_Dopen_Validated(sender As Object, e As System.EventArgs) Handles TXT_Dopen.Validated
        ErrorProvider1.SetError(sender, "")
        Dim sNew As String
        sNew = sender.text
        Dim n As Integer = LST_BPlates.SelectedIndex
        MySS1(n).Dopen = sender.Text

    End Sub
    Private Sub TXT_Dopen_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Dopen.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' -1 occurs while the list is being cleared or rebuilt.
    ''' </summary>
    Private Sub LST_BPlates_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST_BPlates.SelectedIndexChanged
        Dim n As Integer = LST_BPlates.SelectedIndex
        If n < 0 Then
            Exit Sub
        Else
            UpdateSSform(MySS1(n))
        End If

    End Sub
    Private Sub CBX_RebarMat_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles CBX_SteelMat.SelectedIndexChanged
        Dim newIndex As Integer = CBX_SteelMat.SelectedIndex
        If newIndex < 0 Then Exit Sub

        ' Errors are ignored, for example when no plate is selected and n is -1.
        Try 'So that this code is not executed when initializing combo box

            ' fy shows the material's first Ft entry and E is rounded to 2 decimals.
            TXT_fy.Text = Project3D.Steel(newIndex).Ft(0)
            TXT_Efree.Text = Math.Round(Project3D.Steel(newIndex).E, 2)
            Dim textline As String = sender.text
            Dim n As Integer = LST_BPlates.SelectedIndex
            MySS1(n).SteelMatIndex = newIndex


        Catch ex As Exception

        End Try
    End Sub
    Private Sub CBX_ConcMat_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Dim newIndex As Integer = CBX_ConcMat.SelectedIndex

        If newIndex < 0 Then Exit Sub

        Try  'So that this code is not executed when initializing combo box

            ' Only fc is refreshed from the concrete material; the index is then stored on the
            ' selected plate.
            CBX_Fc.Text = Project3D.Concrete(newIndex).Fc

            Dim textline As String = sender.text
            Dim n As Integer = LST_BPlates.SelectedIndex
            MySS1(n).ConcMatIndex = newIndex


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles Click, so only user action changes IsConcrete; the concrete view shows Panel3 and
    ''' Panel4 and hides the steel Panel2.
    ''' </summary>
    Private Sub Rbtn_Steel_Strip_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rbtn_Conc.Click
        Dim n As Integer = LST_BPlates.SelectedIndex
        If n < 0 Then Exit Sub
        If Me.Rbtn_Conc.Checked Then
            MySS1(n).IsConcrete = True
            Panel2.Visible = False
            Panel3.Visible = True
            Panel4.Visible = True

        Else
            MySS1(n).IsConcrete = False
            Panel2.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Panel4 is not changed here.
    ''' </summary>
    Private Sub Rbtn_Steel_Grid_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Rbtn_Steel.Click
        Dim n As Integer = LST_BPlates.SelectedIndex
        If n < 0 Then Exit Sub
        If Me.Rbtn_Steel.Checked Then
            MySS1(n).IsConcrete = False
            Panel2.Visible = True
            Panel3.Visible = False

        Else
            MySS1(n).IsConcrete = True
            Panel2.Visible = False
            Panel3.Visible = True
        End If

    End Sub
    Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' VoiceOffForForm stays True while the form is shown and is reset when it is hidden.
        VoiceOffForForm = True

    End Sub
    Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If

    End Sub

    ''' <summary>
    ''' Only toggles the hole panel, so setting Checked in UpdateSSform changes no plate data.
    ''' </summary>
    Private Sub CHK_HasOpening_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_HasOpening.CheckedChanged

        PAN_HOLE.Visible = CHK_HasOpening.Checked

    End Sub
    ''' <summary>
    ''' User clicks also store HasOpening on the selected plate.
    ''' </summary>
    Private Sub CHK_HasOpening_Click(sender As System.Object, e As System.EventArgs) Handles CHK_HasOpening.Click

        PAN_HOLE.Visible = CHK_HasOpening.Checked

        Dim n As Integer = LST_BPlates.SelectedIndex
        If n < 0 Then Exit Sub
        MySS1(n).HasOpening = CHK_HasOpening.Checked

    End Sub

    Private Sub CBX_TYPE_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_TYPE.SelectedIndexChanged

        ' Shape 1 shows Panel4, shape 0 hides it, and any other index leaves it as it is.
        Select Case Me.CBX_TYPE.SelectedIndex
            Case 0

                Panel4.Visible = False

            Case 1
                Panel4.Visible = True

        End Select
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so ShapeType is not overwritten while
    ''' a plate is loaded.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Dim n As Integer = LST_BPlates.SelectedIndex
        MySS1(n).ShapeType = Me.CBX_TYPE.SelectedIndex

    End Sub

    Private Sub BTN_ResetUS_Click(sender As Object, e As System.EventArgs) Handles BTN_ResetUS.Click

        ' Only the working list is replaced with the default plates; the project list changes only
        ' if OK is pressed.
        Me.MySS1.Clear()
        BearingPlate.SetDefaultUSplates(MySS1, Project3D.GeneralInfo)
        UpdateSSlist(MySS1)
        Me.LST_BPlates.SelectedIndex = 0

    End Sub

End Class

End Namespace
