Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_Steelgrids

    '-----------------------------------------------------------------
    ' lists used in this form
    ' MySS1 is a temporary List of SteelStrips to set the effective dimensions
    ' of the reinforcement to the correct units

    ' nSectionCur is the index of the current section being modified

    '-----------------------------------------------------------------

    Public GetValues As Boolean = False
    Dim MySS1 As List(Of SteelStrip) = New List(Of SteelStrip)
    Dim nSectionCur As Integer
    ''' <summary>
    ''' MyInit runs parallel to MySS1. Each entry holds that section's original index in
    ''' Project3D.SteelStrips, or -1 for a section added or imported in this dialog. Every Add and
    ''' RemoveAt on MySS1 must be matched here, or the indexes passed on after OK point at the wrong
    ''' strips.
    ''' </summary>
    Dim MyInit As List(Of Integer) = New List(Of Integer)

    '-----------------------------------------------------------------
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This constructor only builds and localizes the controls for
        ' MOD_Localization.AddControlFormToXml; it never shows the dialog.
        Me.InitializeComponent()
        Call Me.InitFormLocale()
        Call MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    '-----------------------------------------------------------------
    ' call when this form modifies the steel strips
    Public Sub New(ByRef MyN As Integer, ByRef NsectionCur1 As Integer, ByVal nGSindex As Integer)
        Dim Unit As Double
        Dim MyUnits As ProjectInformation
        Dim I As Integer
        Dim Ei As Integer
        Dim n As Integer
        Dim Enable As Boolean

        Me.InitializeComponent()
        Me.InitFormLocale()

        nSectionCur = NsectionCur1

        With Project3D
            ' copy the steel strips into MySS1
            Call UpdateMaterials1()
            ' With no strips, the list and tabs stay disabled until Add enables them.
            If Project3D.SteelStrips.Count = 0 Then
                ' no steel strips, disable the form
                Enable = False
                Call Enable_form(Enable)
            Else
                ' steel strips exist, enable the form, 
                ' and load the sections...
                Enable = True
                Call Enable_form(Enable)
                Ei = Project3D.SteelStrips.Count - 1
                For I = 0 To Ei
                    MySS1.Add(New SteelStrip)
                    ' MyInit records the original index of each copied strip.
                    Call Project3D.SteelStrips(I).Copy(MySS1(I))
                    MyInit.Add(I)
                Next
            End If
            ' Change units of displayed values
            Call UpdateMyUnits(.DesignSections(Me.nSectionCur).MyInfo)
            ' Change units of String parameters for diameters, areas and Erebar
            Call UpdateUnitLists(.DesignSections(Me.nSectionCur).MyInfo)
            ' update the list.
            If MySS1.Count - 1 < 0 Then Else Call UpdateSSlist(MySS1)
            ' Populate rebar combo and tensile strand combo:
            Me.CBX_Rtop.Items.Add("None")
            ' Bars are appended after "None", so index 0 always means no standard bar. The
            ' CBX_Rtop handler reads a bar only for index 1 and up.
            Call MOD_Concrete.UploadARebarCBX(Me.CBX_Rtop, MOD_Concrete.Rebars, .DesignSections(0).SizeStandard, -1)
            '
            '----------------------------------------------------------------
            Me.CBX_Dstrand.BeginUpdate()
            Try
                If Project3D.GeneralInfo.UnitSystem >= 2 Then

                    ' Item 0 is scaled with UnitConvert(0), the rest with UnitConvert(1). Each
                    ' slot is overwritten by position, whatever it held. With a ratio of 25.4,
                    ' slot 2 becomes Round(0.25*2*25.4, 3) = 12.7.
                    Me.CBX_Dstrand.Items(0) = Math.Round(0.525 * (UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx), 3)
                    ' convert the remaining diameters
                    For I = 1 To Me.CBX_Dstrand.Items.Count - 1
                        Me.CBX_Dstrand.Items(I) = Math.Round(0.25 * I *
                            (UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx), 3)
                    Next
                End If
            Catch ex As Exception
            End Try
            ' The selection is cleared first so the strip's stored diameter shows as text even
            ' when it is not a list item.
            Me.CBX_Dstrand.SelectedIndex = -1

            ' Runs only when MySS1 has entries; an empty list leaves the designer default text.
            If MySS1 Is Nothing OrElse MySS1.Count = 0 Then Else Me.CBX_Dstrand.Text = MySS1(0).R.D

            Me.CBX_Dstrand.EndUpdate()

            'update the listbox to show the section selected by the user
            '------------------------------------------------------
            Try
                ' Done last, after the combos are filled. Before this, no list row is selected, so
                ' the combo handlers above exit early and write nothing into MySS1. An
                ' out-of-range nGSindex throws and is swallowed, leaving no selection.
                Me.LST_Geosynthetics.SelectedIndex = nGSindex
            Catch ex As Exception
            End Try
            '------------------------------------------------------

            Me.ShowDialog()
            ' GetValues is True only after OK, and only when nothing was calculated or the user
            ' accepted the reset. Cancel, the window close box, or declining the reset all leave
            ' Project3D untouched.
            If Me.GetValues = True Then
                Call GetSteelStripValues()

                ' Runs after SteelStrips has been rebuilt in MySS1 order. MyInit tells each new
                ' position which former index it came from (-1 when it has none).
                Call DesignSection.AdjustSoilReinforcementsIndexesGeoGrids(.DesignSections, Nothing, Nothing, MyInit)
                Call UpdateBitmapsNow(.DesignSections, True, 0)
            End If

        End With
        ' The form disposes itself once committed, so one instance serves one edit.
        Me.Dispose()

    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
    '-----------------------------------------------------------------
    Private Sub UpdateMaterials1()

        Try
            Call UpdateMaterialList(Me.CBX_RebarMat, Project3D.RebarSteel)

        Catch ex As Exception

        End Try
    End Sub

    '-----------------------------------------------------------------
    Private Sub Enable_form(ByRef Enable As Boolean)

        Me.TabControl1.Enabled = Enable
        Me.RBTN_Delete1.Enabled = Enable
        Me.LST_Geosynthetics.Enabled = Enable

    End Sub
    '-----------------------------------------------------------------
    Private Sub UpdateUnitLists(ByVal MyI As ProjectInformation)
        Dim I As Integer
        Dim Fy As Double
        Dim N As Integer

        ' For unit systems 2 and up, each fy preset is multiplied by UnitConvert(1).fc and rounded
        ' to a whole number. The diameter list is rebuilt as 11 values from 0.5 to 3.0 in steps of
        ' 0.25, e.g. N = 10 gives 3.0.
        If MyI.UnitSystem >= 2 Then

            'update the units of Fy  in the form
            For I = 0 To Me.TXT_fy.Items.Count - 1
                Fy = Me.TXT_fy.Items(I)
                Me.TXT_fy.Items(I) = Math.Round(Fy * UnitConvert(1).fc, 0)
            Next

            CBX_Dstrand.Items.Clear()
            For N = 0 To 10
                Me.CBX_Dstrand.Items.Add((0.5 + N * 0.25))
            Next

        End If

    End Sub

    '-----------------------------------------------------------------
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)

        Dim Ud As String    ' unit of length
        Dim UI As String    ' unit of inertia
        Dim USxx As String  ' unit of modulus
        Dim Ua As String    ' unit of area
        Dim Ufy As String
        Dim UEs As String
        With MyI
            Ud = .UnitD
            UI = .UnitI
            USxx = .UnitSxx
            Ua = .UnitA
            Ufy = .UnitFy
            UEs = .UnitE
        End With
        Me.LAB_b.Text = Ud
        Me.LAB_t.Text = Ud
        Me.LAB_Ac.Text = Ua
        Me.LAB_Anet.Text = Ua
        Me.LAB_L2.Text = Ud
        Me.LAB_St.Text = Ud
        Me.LAB_Fc2.Text = Ufy
        Me.LAB_E2.Text = UEs


    End Sub
    '-----------------------------------------------------------------
    ' updates the steel strips list
    Private Sub UpdateSSlist(ByVal MySS1 As List(Of SteelStrip))
        Dim FinG As Integer
        Dim J As Integer

        ' An empty list gives -1, so the loop is skipped and the box is left cleared.
        FinG = MySS1.Count - 1 ' index of last steel strip in list
        Me.LST_Geosynthetics.Items.Clear()
        For J = 0 To FinG
            Call Me.LST_Geosynthetics.Items.Add(MySS1(J).Name)
        Next
    End Sub
    '-----------------------------------------------------------------
    Private Sub UpdateSSform(ByVal MyS As SteelStrip)
        ' copies the information of the selected steel strip to the dialog box
        With MyS
            Me.TXT_Name.Text = .Name
            Me.Txt_Nbars.Text = .N_of_bars
            Dim BarName As String = .R.Name
            Me.CBX_Dstrand.Text = .R.D
            .R.Name = BarName
            Me.TXT_fy.BeginUpdate()
            ' Clearing the selection first lets a Fy that is not among the presets show as text
            ' instead of a stale item.
            Me.TXT_fy.SelectedIndex = -1
            Me.TXT_fy.Text = .Fy
            Me.TXT_fy.EndUpdate()

            Me.Txt_b.Text = .b
            Me.TXT_Efree.Text = .E
            Me.Txt_Ec.Text = .Ec
            Me.TXT_St.Text = .St
            ' Strips use area = width times thickness (Txt_Ec is labelled "t"), e.g. b = 2, t =
            ' 0.25 gives 0.5. Grids use n·π·D²/4, e.g. 4 bars of D = 0.5 give about 0.785.
            If .Is_SteelGrid = False Then
                Me.Txt_Ac.Text = .b * .Ec
            Else
                Me.Txt_Anet.Text = .N_of_bars * (Math.PI * (.R.D ^ 2) / 4)
            End If
            ' Changing this index raises CBX_RebarMat_SelectedIndexChanged. That handler replaces
            ' TXT_fy and TXT_Efree with the material's values and stores that Fy in the strip,
            ' overriding the Fy shown above.
            Me.CBX_RebarMat.SelectedIndex = .Rebar_mat_index

            ' Called directly because setting CBX_TYPE to its current index raises no
            ' SelectedIndexChanged. The panels must still match the newly selected strip.
            Call UpdateFRMgridTypeOpts(.SteelStripType)
            Me.CBX_TYPE.SelectedIndex = .SteelStripType

            Try

                ' R.Name is never stored empty. A blank becomes one space, the same as in the
                ' CBX_Rtop handlers.
                If .R.Name = "" Then .R.Name = " "
                Me.CBX_Rtop.Text = .R.Name

            Catch ex As Exception

            End Try

        End With

    End Sub
    ''' <summary>
    ''' Type 0 (Steel grid) shows the bar panel and image 1. Any other value, including -1, shows
    ''' the thickness/area panel and image 0.
    ''' </summary>
    Private Sub UpdateFRMgridTypeOpts(ByRef TYP As Integer)
        Dim IsSAS As Boolean

        IsSAS = True

        If TYP = 0 Then IsSAS = False

        If IsSAS = False Then
            Me.PictureBox1.Image = ImageList1.Images(1)
            With Me.Panel2
                .Visible = True
            End With
            With Me.Panel3
                .Visible = False
            End With

        Else
            Me.PictureBox1.Image = ImageList1.Images(0)
            With Me.Panel2
                .Visible = False
            End With
            With Me.Panel3
                .Visible = True
            End With

        End If


    End Sub

    '-----------------------------------------------------------------
    Private Sub GetSSform(ByRef MyS As SteelStrip)
        ' copies the dialogbox back into the steel strip
        Dim StrName As String
        MyS.Name = Me.TXT_Name.Text
        If Me.CBX_Rtop.Text = "" Then StrName = " " Else StrName = Me.CBX_Rtop.Text
        MyS.R.Name = StrName
        MyS.N_of_bars = Me.Txt_Nbars.Text
        MyS.R.D = Me.CBX_Dstrand.Text
        MyS.b = Me.Txt_b.Text
        MyS.St = Me.TXT_St.Text
        MyS.E = Me.TXT_Efree.Text
        MyS.Ec = Me.Txt_Ec.Text
        MyS.Ac = Me.Txt_Ac.Text
        MyS.Anet = Me.Txt_Anet.Text
        MyS.Rebar_mat_index = Me.CBX_RebarMat.SelectedIndex
        MyS.Fy = Me.TXT_fy.Text

    End Sub

    '-------------------------------------------------
    Private Sub TXT_fy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim NewValue As String
        Dim NewDouble As Double
        Dim LSTind As Integer
        Dim index As Integer

        index = Me.TXT_fy.SelectedIndex
        LSTind = Me.LST_Geosynthetics.SelectedIndex
        If index >= 0 And LSTind >= 0 Then

            NewValue = sender.text
            Try
                NewDouble = sender.text
                MySS1(LSTind).Fy = NewDouble
            Catch ex As Exception
            End Try
        End If

    End Sub
    Private Sub CBX_Rtop_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim rs As Double
        Dim rt As Double
        Dim LSTind As Integer = Me.LST_Geosynthetics.SelectedIndex
        Dim indexRtop As Integer = Me.CBX_Rtop.SelectedIndex
        Dim BarName As String = Me.CBX_Rtop.SelectedItem
        Dim MyRebar As MOD_Concrete.Rebar

        If indexRtop >= 0 And LSTind >= 0 Then

            If BarName = "" Then BarName = " "
            MySS1(LSTind).R.Name = BarName
            If indexRtop >= 1 Then

                ' returns a structure of type Rebar which contains
                ' al the geometric properties of the selected bar
                MyRebar = RebarFrom(MOD_Concrete.Rebars, BarName)

                ' save the value in MySS1
                MySS1(LSTind).R.D = Math.Round(Math.Sqrt(4 * MyRebar.Ast / Math.PI), 6)

            End If
            MySS1(LSTind).R.D = Math.Round(Math.Sqrt(4 * MyRebar.Ast / Math.PI), 6)

            Me.Txt_Anet.Text = MyRebar.Ast * MySS1(LSTind).N_of_bars


        End If

        Dim NewValue As String = sender.text
        Me.CBX_Dstrand.Text = MySS1(LSTind).R.D


    End Sub
    '-------------------------------------------------
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click

        ' saves the changes made in the dialog box.
        Dim MyMsg As String
        Dim BoxStyle As MsgBoxStyle
        Dim Response As Integer

        With Project3D

            If ModMain.IsCalculated = True Then
                'warn the user that all results will be reset
                '--------------------------------------------------------------
                If ModMain.LangNumber = 1 Then
                    MyMsg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbNewLine
                    MyMsg = MyMsg & "Si desidera procedere?"
                    Response = MsgBox(MyMsg, MsgBoxStyle.OkCancel, ModMain.MyProgName & ":  Avviso")
                Else
                    MyMsg = "This action will reset project results." & vbNewLine
                    MyMsg = MyMsg & "Do you want to proceed?"
                    Response = MsgBox(MyMsg, MsgBoxStyle.OkCancel, ModMain.MyProgName & ": WARNING")
                End If

                ' Only the current design section and its current stage are marked uncalculated.
                If Response = vbOK Then
                    Me.GetValues = True

                    ' reset results
                    .DesignSections(Me.nSectionCur).IsCalculated = False
                    .DesignSections(Me.nSectionCur).Stages(.DesignSections(Me.nSectionCur).StageCur).IsCalculated = False

                Else
                End If
                '--------------------------------------------------------------
            Else
                Me.GetValues = True
            End If

        End With

        ' Hide ends ShowDialog in the constructor, which then reads GetValues. When the reset
        ' prompt is declined, the dialog still closes and the edits are dropped.
        Me.Hide()

    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.GetValues = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Replaces the whole Project3D.SteelStrips list with MySS1 in its current order, so positions
    ''' shift after deletes. An empty MySS1 clears every strip.
    ''' </summary>
    Private Sub GetSteelStripValues()

        Dim FinG As Integer
        Dim index As Integer
        FinG = MySS1.Count - 1

        With Project3D
            .SteelStrips.Clear()

            For index = 0 To FinG
                .SteelStrips.Add(New SteelStrip)
                Call MySS1(index).Copy(Project3D.SteelStrips(index))
            Next

        End With

    End Sub

    ''' <summary>
    ''' Named from the new count, so a third entry gets "Steel Strip 3". Selecting it refills the
    ''' form from the new strip's defaults.
    ''' </summary>
    Private Sub BTNNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_New1.Click
        '--------------------------------------------------
        ' create a new steel strip and set parameters to default
        Dim LSTcount As Integer
        Dim LSTind As Integer
        Dim DS As DesignSection
        Dim SS As SoilStage
        Dim Enable As Boolean
        Try

            ' add a new steel strip
            Me.MySS1.Add(New SteelStrip)
            LSTind = Me.MySS1.Count - 1
            Me.MySS1(LSTind).Name = "Steel Strip " & (LSTind + 1)
            Me.LST_Geosynthetics.Items.Add(Me.MySS1(LSTind).Name)
            Me.LST_Geosynthetics.SelectedIndex = LSTind
            ' -1 marks a section with no former index in Project3D.SteelStrips.
            MyInit.Add(-1)
            Enable = True
            Call Enable_form(Enable)
        Catch ex As Exception
        End Try

    End Sub
    '---------------------------------------------
    Private Sub RBTN_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Delete1.Click
        Dim MyMsg As String
        Dim BoxStyle As MsgBoxStyle
        Dim Response As Integer
        Dim LSTind As Integer

        Dim LSTcount As Integer

        Try
            LSTind = Me.LST_Geosynthetics.SelectedIndex
            LSTcount = Me.MySS1.Count - 1

            ' LSTcount is Count - 1, so a delete needs at least two sections; the last section
            ' cannot be removed. With no row selected, RemoveAt throws and the Try swallows it, so
            ' nothing is deleted.
            If LSTcount > 0 Then

                'warn the user steel strip is to be removed
                '--------------------------------------------------------------

                MyMsg = "This action will erase this section." & vbNewLine
                MyMsg = MyMsg & "Would you like to proceed?"
                Response = MsgBox(MyMsg, MsgBoxStyle.YesNo, "WARNING: DELETE SECTION?")

                'choose yes to proceed and no to cancel
                If Response = MsgBoxResult.Yes Then

                    If LSTcount = 0 Then
                        Call Enable_form(False)
                    End If

                    'remove steel strip from lists and update form
                    '--------------------------------------------------------------
                    Me.MySS1.RemoveAt(LSTind)
                    Me.LST_Geosynthetics.Items.RemoveAt(LSTind)
                    MyInit.RemoveAt(LSTind)
                    ' Reselects the row before the deleted one, or row 0. Deleting row 3 selects
                    ' row 2; deleting row 0 selects the former row 1.
                    LSTcount = System.Math.Max(LSTind - 1, 0)

                    If Me.MySS1.Count > 0 Then
                        Me.LST_Geosynthetics.SelectedIndex = LSTcount
                    End If
                    '--------------------------------------------------------------

                End If
            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Both this and LST_Geosynthetics_SelectedIndexChanged handle the same event, so the form is
    ''' refilled twice per change. With no selection, index -1 throws here and is swallowed.
    ''' </summary>
    Private Sub LST_Tiebacks_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Geosynthetics.SelectedIndexChanged
        ' copies the selected steel strip into the form
        Dim LSTind As Integer
        Try
            LSTind = Me.LST_Geosynthetics.SelectedIndex
            Call UpdateSSform(MySS1(LSTind))

        Catch ex As Exception

        End Try

    End Sub
    Private Sub BTN_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Import.Click
        Dim i As Integer
        '
        '*****************************************************************
        '
        Dim MyMsg As String
        ' imports the information of the selected section into the form
        ' The form opens a database to select a section.
        Dim MyDB As New FRM_SteelGridDatabase
        If MyDB.PassValues = True Then
            'ask if the current selected section is to be replaced by the imported section
            MyMsg = "Select YES to replace the current section with the imported section." & vbNewLine
            MyMsg = MyMsg & "Select No to add the imported section as a new section." & vbNewLine
            ' Defaults to the last entry when no row is selected.
            i = Me.MySS1.Count - 1


            If (MsgBox(MyMsg, MsgBoxStyle.YesNo, "Warning: Replace section?") = MsgBoxResult.Yes) AndAlso i >= 0 Then
                If Me.LST_Geosynthetics.SelectedIndex >= 0 Then i = Me.LST_Geosynthetics.SelectedIndex
                MyDB.PassToGeotextile(MySS1(i))

                Call UpdateMaterials1()
                Me.LST_Geosynthetics.Items(i) = MySS1(i).Name
            Else
                'add section imported from DB and set to index
                Me.MySS1.Add(New SteelStrip)
                i = Me.MySS1.Count - 1
                MyDB.PassToGeotextile(MySS1(i))
                Me.MyInit.Add(-1)
                Call UpdateMaterials1()

                Me.LST_Geosynthetics.Items.Add(Me.MySS1(i).Name)
            End If
            ' The type is set before selecting, so the refilled form shows the grid layout.
            MySS1(i).SteelStripType = 0
            Me.LST_Geosynthetics.SelectedIndex = i

        End If
    End Sub

    ''' <summary>
    ''' Rejects empty, non-numeric and negative text, such as "-0.4"; zero is accepted.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)

        Dim NumString As String
        Dim IsNumber As Boolean
        Dim NumLong As Double

        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")

        Else

            NumString = sender.Text
            IsNumber = IsNumeric(NumString)

            If IsNumber = False Then
                Throw New Exception("Enter a numeric value")
            End If

            If IsNumber = True Then
                NumLong = sender.Text
                If NumLong < 0 Then
                    Throw New Exception("Enter a positive value")
                End If
            End If


        End If

    End Sub
    '--------------------------------------------------------------
    Private Sub ValidateNumber(ByVal sender As Object)

        Dim NumString As String
        Dim IsNumber As Boolean

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else

            NumString = sender.Text
            IsNumber = IsNumeric(NumString)

            If IsNumber = False Then
                Throw New Exception("Enter a numeric value")
            End If

        End If

    End Sub
    ''' <summary>
    ''' Runs only when Validating was not cancelled.
    ''' </summary>
    Private Sub TXT_name_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Name.Validated
        Dim i As Integer
        Dim newName As String
        Dim UpperListName As String
        Dim UpperNewData As String
        Dim indexSELECTED As Integer
        Dim MySSname As String


        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        'update the name in the list
        '********************************************

        newName = sender.text

        MySSname = ""

        'store the index of the selected steel strip
        indexSELECTED = Me.LST_Geosynthetics.SelectedIndex

        Try

            'check the new name. If not valid, throw an exception to be caught below
            '*********************************************************************
            For i = 0 To Me.LST_Geosynthetics.Items.Count - 1
                MySSname = Me.LST_Geosynthetics.Items(i)
                If i <> indexSELECTED AndAlso StrComp(newName, MySSname, CompareMethod.Text) = 0 Then
                    Throw New Exception("This steel strip name already exists. Enter another name.")
                End If
            Next

            'now change the name of the steel strip to the newname
            Me.LST_Geosynthetics.Items(indexSELECTED) = newName
            Me.LST_Geosynthetics.SelectedIndex = indexSELECTED

            'also change the name in the textbox
            Me.TXT_Name.Text = newName

            'and save the new name in the steel strip list
            MySS1(indexSELECTED).Name = newName

        Catch ex As Exception
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    ''' <summary>
    ''' Case-insensitive compare that skips the selected row itself, e.g. "grid A" against an
    ''' existing "GRID A" is rejected. Cancelling keeps focus in the box until the name is unique.
    ''' </summary>
    Private Sub TXT_name_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim itemcount As Integer
        Dim StrItem As String
        Dim nameString As String
        Dim index As Integer
        Dim i As Integer   'counter
        Dim RV As Boolean

        'store the index of the selected steel strip
        itemcount = LST_Geosynthetics.Items.Count
        index = LST_Geosynthetics.SelectedIndex

        Try
            ' validate the input data
            nameString = sender.Text

            'check if the name is unique to the listbox. If not, throw an exception to be caught below
            '*********************************************************************
            For i = 1 To itemcount
                StrItem = LST_Geosynthetics.Items(i - 1)
                If StrComp(nameString.ToUpper, StrItem.ToUpper, CompareMethod.Text) = 0 And index <> i - 1 Then
                    Throw New Exception("Steel strip name must be unique.")
                End If
            Next

        Catch ex As Exception

            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    ''' <summary>
    ''' Both areas are recomputed whatever the type, rounded to 2 decimals. For example, b = 3 and t
    ''' = 0.25 give Ac = 0.75, and 4 bars of D = 0.5 give Anet = 0.79.
    ''' </summary>
    Private Sub TXT_b_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_b.Validated

        Dim newValue As String
        Dim index As Integer
        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        MySS1(index).b = sender.Text
        Me.Txt_Anet.Text = Math.Round((MySS1(index).N_of_bars * Math.PI * (MySS1(index).R.D ^ 2) / 4), 2)
        Me.Txt_Ac.Text = Math.Round((MySS1(index).b * MySS1(index).Ec), 2)

        MySS1(index).Anet = Me.Txt_Anet.Text
        MySS1(index).Ac = Me.Txt_Ac.Text

    End Sub
    Private Sub TXT_b_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_b.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub TXT_St_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_St.Validated

        Dim newValue As String
        Dim index As Integer
        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        MySS1(index).St = sender.Text

    End Sub
    Private Sub TXT_St_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_St.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub TXT_Ec_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Ec.Validated

        Dim newValue As String
        Dim index As Integer
        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        MySS1(index).Ec = sender.Text
        Me.Txt_Ac.Text = Math.Round((MySS1(index).b * MySS1(index).Ec), 2)
        MySS1(index).Ac = Me.Txt_Ac.Text

    End Sub

    Private Sub TXT_Ec_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Ec.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub TXT_Fy_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_fy.Validated

        Dim newValue As String
        Dim index As Integer


        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        MySS1(index).Fy = sender.Text

    End Sub

    Private Sub TXT_Fy_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_fy.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub

    Private Sub CBX_Dstrand_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Dstrand.Validated

        Dim newValue As String
        Dim index As Integer
        Dim ID As Integer

        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub
        ID = Me.CBX_Dstrand.SelectedIndex

        MySS1(index).R.D = sender.text

        Me.Txt_Anet.Text = Math.Round((MySS1(index).N_of_bars * Math.PI * (MySS1(index).R.D ^ 2) / 4), 2)

        ' A typed diameter no longer matches a standard bar, so the bar combo goes back to "None".
        ' Its handler then sets R.Name but leaves R.D alone.
        Me.CBX_Rtop.SelectedIndex = 0
        MySS1(index).Anet = Me.Txt_Anet.Text
    End Sub

    Private Sub CBX_Dstrand_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_Dstrand.Validating

        Dim index As Integer
        Dim nameString As String

        index = Me.CBX_Dstrand.SelectedIndex

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub TXT_Nbars_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_Nbars.Validated

        Dim newValue As String
        Dim index As Integer

        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        ' Int drops the fraction toward negative infinity, so "3.7" is stored as 3 bars.
        sender.Text = Int(sender.TExt)
        MySS1(index).N_of_bars = sender.Text
        Me.Txt_Anet.Text = Math.Round((MySS1(index).N_of_bars * Math.PI * (MySS1(index).R.D ^ 2) / 4), 2)
        MySS1(index).Anet = Me.Txt_Anet.Text

    End Sub
    Private Sub TXT_Nbars_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Txt_Nbars.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub TXT_Efree_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Efree.Validated

        Dim newValue As String
        Dim index As Integer


        Call ErrorProvider1.SetError(sender, "") ' Delete possible error messages

        newValue = sender.text

        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub

        MySS1(index).E = sender.Text

    End Sub
    Private Sub TXT_Efree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Efree.Validating
        Dim nameString As String

        Try
            ' validate the input data
            Call ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True ' prevents the user from bypassing the textbox until the error is fixed
            Call ErrorProvider1.SetError(sender, ex.Message) ' pass the error message
        End Try

    End Sub
    Private Sub LST_Geosynthetics_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LST_Geosynthetics.SelectedIndexChanged
        Dim index As Integer
        index = Me.LST_Geosynthetics.SelectedIndex
        If index < 0 Then Exit Sub
        Call UpdateSSform(MySS1(index))

    End Sub
    '-------------------------------------------------
    Private Sub CBX_RebarMat_SelectedIndexChanged_1(ByVal sender As System.Object,
    ByVal e As System.EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        Dim NewString As String
        Dim Rebarindex As Integer
        Dim LSTind As Integer


        ' use the .text property to get the value of fy
        ' no need to validate since this is a combobox not a textbox
        Rebarindex = Me.CBX_RebarMat.SelectedIndex
        ' fy comes from the material's Ft(0) and E is rounded to 2 decimals. With no list
        ' selection, the write-back throws and is swallowed after the boxes have been filled.
        If Rebarindex >= 0 Then
            Try
                Me.TXT_fy.Text = Project3D.RebarSteel(Rebarindex).Ft(0)
                Me.TXT_Efree.Text = Math.Round(Project3D.RebarSteel(Rebarindex).E, 2)
                NewString = sender.text
                LSTind = Me.LST_Geosynthetics.SelectedIndex
                MySS1(LSTind).Rebar_mat_index = Rebarindex
                MySS1(LSTind).Fy = Me.TXT_fy.Text

            Catch ex As Exception
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Only picks from the list (index 0 or more) land here. Typed diameters are stored by
    ''' CBX_Dstrand_Validated.
    ''' </summary>
    Private Sub CBX_Dstrand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Dstrand.SelectedIndexChanged
        ' When we change the bar diameter, we store it
        ' in the selected steel strip
        Dim DSindex As Integer
        Dim Rindex As Integer
        Dim CBX_RtopSelectedIndex As Integer
        Dim tmp As Double
        Dim NewValue As String
        Dim LSTind As Integer

        LSTind = Me.LST_Geosynthetics.SelectedIndex
        Rindex = Me.CBX_Dstrand.SelectedIndex

        If LSTind < 0 Then Exit Sub

        If Rindex >= 0 Then
            Try
                MySS1(LSTind).R.D = Me.CBX_Dstrand.Text
                ' Setting the text to "None" selects item 0, so the bar handler records the name
                ' and keeps this diameter.
                Me.CBX_Rtop.Text = "None"
            Catch ex As Exception
            End Try
        End If


    End Sub
    ''' <summary>
    ''' For index 1 and up, the diameter comes from the chosen bar and is pushed into CBX_Dstrand.
    ''' Index 0 ("None") keeps the current diameter.
    ''' </summary>
    Private Sub CBX_Rtop_SelectedIndexChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Rtop.SelectedIndexChanged
        '' When we change the rtop size, we need to update the bar diameter
        Dim rs As Double
        Dim rt As Double
        Dim LSTind As Integer = Me.LST_Geosynthetics.SelectedIndex
        Dim indexRtop As Integer = Me.CBX_Rtop.SelectedIndex
        Dim BarName As String = Me.CBX_Rtop.SelectedItem

        If indexRtop >= 0 And LSTind >= 0 Then

            If BarName = "" Then BarName = " "
            MySS1(LSTind).R.Name = BarName
            If indexRtop >= 1 Then

                With RebarFrom(MOD_Concrete.Rebars, BarName)
                    ' returns a structure of type Rebar which contains
                    ' al the geometric properties of the selected bar
                    ' read the name from the combobox
                    ' if indexRtop = 0 then do not change the bar diameter

                    ' save the value in MySS1

                    MySS1(LSTind).R.D = .D

                    Me.CBX_Dstrand.Text = MySS1(LSTind).R.D

                    Dim NewValue As String = sender.text

                End With
            End If

        End If

    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The flag stays True while the form is shown and is cleared once it is hidden.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
    ''' <summary>
    ''' Fires on every change, including ones made in code, so the visible panel always follows the
    ''' combo.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        Call UpdateFRMgridTypeOpts(Me.CBX_TYPE.SelectedIndex)

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice. UpdateSSform setting CBX_TYPE
    ''' therefore never writes the type back into MySS1.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_TYPE.SelectionChangeCommitted
        Dim LSTind As Integer       ' selected index in LST_Geosynthetics

        LSTind = LST_Geosynthetics.SelectedIndex
        MySS1(LSTind).SteelStripType = CBX_TYPE.SelectedIndex

    End Sub
End Class
End Namespace
