' Edits the project's hydraulic struts in a modal dialog. The index-taking constructor sets unit
' labels and section lists, loads every project strut into MyST1 with its original position
' recorded in L1, and shows the form. If GetVals is set afterwards, the project list is replaced
' by MyST1, and strut and support references are remapped from old to new positions through L1.
' While the dialog is open, UpdateHYDstrut and UpdateStrutForm push a strut's values into the
' controls, GetHYDstrut and GetStrutFromForm read them back, and the name and manufacturer
' handlers write straight into the selected MyST1 entry. Radio-button handlers and EnableBeam keep
' the visible section fields matched to the pipe or hollow-section type.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_Profiles
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_VP
Imports DeepExLinkCsharp
Imports Elegant.Ui
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_Cross
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_HydraulicStruts

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the form only so that AddControlFormToXml can record its controls into the given XML
    ''' node; it loads no project data and never calls ShowDialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        'Language
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub
    Sub New(ByRef Indx As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        ' Unit labels and, when enabled, the EU symbol names are set before any strut is loaded.
        Call UpdateMyUnits(Project3D.GeneralInfo)
        If UseEUdesignations Then Call UpdateEUdesignations(True)

        Call UpdatePipeListFromDB(Chr(9), CBX_Pipe, Project3D.GeneralInfo.UnitSystem)
        ' The HSS list uses the size standard of DesignSections(0), so the project must hold at
        ' least one design section or this line throws.
        Call UpdateHSSsecitonListFromDB(CBX_SectionsHSS, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(0).SizeStandard)

        'Fill the list of the Hydaulic Struts
        If Not Project3D.HydraulicStruts Is Nothing Then
            ' nct starts at -1 so the first strut gets 0. L1 thus records, for each MyST1 entry,
            ' the position that strut had in the project list; three struts give L1 = {0, 1, 2}.
            ' The remapping after the dialog closes translates old positions into new ones through
            ' L1.
            Dim nct As Integer = -1
            For Each Str2 As HydraulicStrut In Project3D.HydraulicStruts
                nct = nct + 1
                MyST1.Add(Str2)
                L1.Add(nct)
                LST_Struts.Items.Add(Str2.Name)
            Next
        End If

        ' Indx must be -1 or a valid list position, because setting SelectedIndex out of range
        ' throws.
        LST_Struts.SelectedIndex = Indx

        ' ShowDialog blocks until the form closes; everything below runs only afterwards and
        ' commits only when GetVals is true.
        ShowDialog()

        If GetVals Then
            Project3D.HydraulicStruts.Clear()
            For Each Str2 As HydraulicStrut In MyST1
                ' For hollow sections (Type 2), a zero k is replaced by tf and T is recomputed as
                ' D minus k. For example, D = 200 with k = 0 and tf = 10 gives k = 10 and T = 190.
                If Str2.MainStrutSection.BM.Type = 2 Then
                    If Str2.MainStrutSection.BM.k = 0 Then Str2.MainStrutSection.BM.k = Str2.MainStrutSection.BM.tf
                    Str2.MainStrutSection.BM.T = Str2.MainStrutSection.BM.D - Str2.MainStrutSection.BM.k
                End If
            Next
            ' The project list is cleared and refilled from MyST1, so a strut's position in MyST1
            ' becomes its new project index, which the remapping below relies on.
            Project3D.HydraulicStruts.AddRange(MyST1)
            Call Examine3DStruts(Project3D.Struts3D, L1)
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                Call ExamineDSstrutsRakers(Project3D.DesignSections(i).Supports, L1)
            Next
            ' Design sections are reset and Frame3DisCalculated is cleared only after the indices
            ' have been remapped.
            Call Project3D.ResetALLDesignSections()
            Project3D.Frame3DisCalculated = False
        End If

    End Sub
    Private Sub InitFormLocale()
        ' Any exception from loading localized text is swallowed, so the form still opens with its
        ' existing text.
        Try
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateHYDstrut(ByRef H As HydraulicStrut)
        TXT_Name.Text = H.Name
        TXT_Manufacturer.Text = H.Manufacturer
        CHK_HasHydraulicUnit.Checked = H.UseJack
        TXT_Apiston.Text = H.Ahydraulics
        TXT_Dhyd.Text = H.Dhydraulic
        TXT_DhydInner.Text = H.DhydInner
        TXT_Efluid.Text = H.Efluid
        TXT_LhydUnit.Text = H.LHydraulicUnit
        TXT_Lhydraulics.Text = H.Lhydraulics
        TXT_Lcon.Text = H.Lconnect
        ' The combo box is zero-based while the unit count starts at 1. Two units select index 1,
        ' and a count of 0 or less is clamped to index 0.
        CBX_Units.SelectedIndex = Math.Max(H.NumberOfHydraulicUnits - 1, 0)
        TXT_Fy.Text = H.FySteel
        TXT_HYD_Lmax.Text = H.HYD_Lmax
        TXT_HYD_Lmin.Text = H.HYD_Lmin
        TXT_HYD_Lout.Text = H.HYD_Lout
        CHK_HasRatedStrength.Checked = H.HasRatedStrength
        TXT_Fall.Text = H.Pall
        TXT_Fmax.Text = H.Pyield
        CBX_JackType.SelectedIndex = H.JackType

        'Strut section
        Call UpdateStrutForm(H.MainStrutSection)

        'Transition Sections
        Call UpdateTransitionTable(DGV_L, H.LeftTransitions)
        Call UpdateTransitionTable(DGV_R, H.RightTransitions)

        'Caps 
        DGV_CAP.Rows.Clear()
        ' Each cap profile gets one row holding only its name; CVP_CAP_UPDATE then receives the
        ' same list.
        If H.CapProfiles.Count > 0 Then
            For j = 0 To H.CapProfiles.Count - 1
                DGV_CAP.Rows.Add()
                DGV_CAP.Item(0, j).Value = H.CapProfiles.Item(j).Name
            Next
        End If
        Call CVP_CAP_UPDATE(CVP, H.CapProfiles)
        'Stiffeners
        LST_STDL.Items.Clear()
        ' Standard lengths are shown with the project length unit appended, so 6 with UnitL "m"
        ' appears as "6 m". The list and its text box are enabled only when at least one length
        ' exists, and the first length is then selected.
        If H.STDL.Count > 0 Then
            For i = 0 To H.STDL.Count - 1
                LST_STDL.Items.Add(H.STDL.Item(i) & " " & Project3D.GeneralInfo.UnitL)
            Next
            LST_STDL.SelectedIndex = 0
            LST_STDL.Enabled = True
            TXT_Lstandard.Enabled = True
        Else
            TXT_Lstandard.Enabled = False
            LST_STDL.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Only label text changes here. UL holds the UnitI value, not a length unit, and UW feeds the
    ''' Sx labels.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As ProjectInformation)
        Dim UD As String = MyI.UnitD
        Dim UL As String = MyI.UnitI
        Dim UW As String = MyI.UnitSxx
        Dim UA As String = MyI.UnitA
        Dim UFy As String = MyI.UnitFy
        Dim UE As String = MyI.UnitE
        Dim UWDL As String = MyI.UnitWDL

        ' This label is the length unit followed by 6, so "cm" becomes "cm6".
        LAB_Cw.Text = MyI.UnitD + "6"
        LAB_E.Text = MyI.UnitE
        LAB_A1.Text = UA
        LAB_A2.Text = UA
        LAB_DX20.Text = MyI.UnitD
        LAB_DX23.Text = MyI.UnitD
        LAB_L1.Text = MyI.UnitD
        LAB_L2.Text = MyI.UnitD
        LAB_L3.Text = MyI.UnitD
        LAB_L4.Text = MyI.UnitD
        LAB_L5.Text = MyI.UnitD
        LAB_L6.Text = MyI.UnitD
        LAB_L7.Text = MyI.UnitD
        LAB_L8.Text = MyI.UnitD
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        LAB_L12.Text = MyI.UnitL
        LAB_L13.Text = MyI.UnitL
        LAB_L14.Text = MyI.UnitL
        LAB_L21.Text = MyI.UnitL
        LAB_L22.Text = MyI.UnitL
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_I1.Text = UL
        LAB_I2.Text = UL
        LAB_I3.Text = UL
        LAB_Sx1.Text = UW
        LAB_Sx2.Text = UW
        LAB_Sx3.Text = UW
        LAB_Sx4.Text = UW
        LAB_W.Text = UWDL
        LAB_Fy.Text = UFy
        LAB_E.Text = UE
        LAB_E2.Text = UE
    End Sub
    ''' <summary>
    ''' Text is converted implicitly to each property's type, so non-numeric text in a numeric box
    ''' raises a conversion error. The unit count is read from the combo text, not its index, so a
    ''' shown "2" stores 2. Section data is handled separately by GetStrutFromForm.
    ''' </summary>
    Private Sub GetHYDstrut(ByRef H As HydraulicStrut)
        H.Name = TXT_Name.Text
        H.Manufacturer = TXT_Manufacturer.Text
        H.UseJack = CHK_HasHydraulicUnit.Checked
        H.Ahydraulics = TXT_Apiston.Text
        H.Dhydraulic = TXT_Dhyd.Text
        H.DhydInner = TXT_DhydInner.Text
        H.Efluid = TXT_Efluid.Text
        H.LHydraulicUnit = TXT_LhydUnit.Text
        H.Lhydraulics = TXT_Lhydraulics.Text
        H.Lconnect = TXT_Lcon.Text
        H.NumberOfHydraulicUnits = CBX_Units.Text
        H.FySteel = TXT_Fy.Text
        H.HasRatedStrength = CHK_HasRatedStrength.Checked
        H.Pall = TXT_Fall.Text
        H.Pyield = TXT_Fmax.Text
        H.HYD_Lmax = TXT_HYD_Lmax.Text
        H.HYD_Lmin = TXT_HYD_Lmin.Text
        H.HYD_Lout = TXT_HYD_Lout.Text
    End Sub
    ''' <summary>
    ''' Both tw and tP are taken from TXT_Tw, matching UpdateStrutForm, which shows tP in that box
    ''' for pipe and HSS types. If neither radio button is checked, Type keeps its previous value.
    ''' </summary>
    Private Sub GetStrutFromForm(ByRef MyS As Strut)
        MyS.Name = TXT_Name.Text
        MyS.BM.A = TXT_Afix.Text
        MyS.BM.bf = TXT_Bf.Text
        MyS.BM.D = TXT_D.Text
        MyS.BM.E = TXT_E.Text
        MyS.BM.Fy = TXT_Fy.Text
        MyS.BM.Ixx = TXT_Ixx.Text
        MyS.BM.Iyy = TXT_Iyy.Text
        MyS.BM.k = TXT_k.Text
        MyS.BM.Sxx = TXT_Sxx.Text
        MyS.BM.Syy = TXT_Syy.Text
        MyS.BM.tw = TXT_Tw.Text
        MyS.BM.tP = TXT_Tw.Text
        MyS.BM.tf = TXT_tf.Text
        MyS.BM.rX = TXT_rX.Text
        MyS.BM.rY = TXT_rY.Text
        MyS.BM.J = TXT_J.Text
        MyS.BM.W = TXT_W.Text
        MyS.BM.Cw = TXT_Cw.Text
        MyS.BM.Zxx = TXT_Zxx.Text
        MyS.BM.Zyy = TXT_Zyy.Text
        MyS.BM.rT = TXT_rT.Text
        MyS.BM.IsFlat = False
        ' T is derived as D minus k, so D = 300 and k = 25 give T = 275. It is computed before
        ' Type is set, so it applies to every type.
        MyS.BM.T = MyS.BM.D - MyS.BM.k

        If RB_IsPipe.Checked Then
            MyS.BM.Type = 1
            MyS.BM.tP = TXT_Tw.Text
        End If
        If RB_HollowSection.Checked Then
            MyS.BM.Type = 2
        End If

        ' Rotation, IsFlat, IsDoubleMember, bracing, Lb and Hspace are fixed values here, not form
        ' inputs.
        MyS.BM.Rotation = 90

        MyS.MyColor = BTN_FreeColor.BackColor
        MyS.ModelAsElastic = CHK_ModelAsElastic.Checked
        MyS.IsDoubleMember = False

        MyS.FlangeIsBraced = False
        MyS.Lb = 5
        MyS.Hspace = 5
    End Sub
    ''' <summary>
    ''' Rewrites SP_Index of each 3D strut whose StrutSectionType is not 0: the new index is the
    ''' position j at which L holds the old index. With L = {0, 2, 3}, SP_Index 2 becomes 1 and 3
    ''' becomes 2, while an old index absent from L, such as 1, falls back to 0. A Nothing or empty
    ''' list is left alone.
    ''' </summary>
    Private Sub Examine3DStruts(ByRef S As List(Of Strut3DD), ByRef L As List(Of Integer))
        If S Is Nothing Then Exit Sub
        If S.Count <= 0 Then Exit Sub

        For i = 0 To S.Count - 1
            If S.Item(i).StrutSectionType <> 0 Then
                For j = 0 To L.Count - 1
                    If S.Item(i).SP_Index = L.Item(j) Then
                        S.Item(i).SP_Index = j
                        ' The GoTo skips the fallback to 0 once a match is found.
                        GoTo NextIndex
                    End If
                Next
                S.Item(i).SP_Index = 0
            End If
NextIndex:
        Next
    End Sub
    ''' <summary>
    ''' Applies the same remapping to Index, but only for supports whose Type is 1 or 2 and whose
    ''' StrutSectionType is exactly 1; unmatched indices fall back to 0. Unlike Examine3DStruts,
    ''' this method does not guard against S being Nothing.
    ''' </summary>
    Private Sub ExamineDSstrutsRakers(ByRef S As List(Of Support), ByRef L As List(Of Integer))
        If S.Count = 0 Then Exit Sub

        For i = 0 To S.Count - 1
            If S.Item(i).Type = 1 Or S.Item(i).Type = 2 Then
                If S.Item(i).StrutSectionType = 1 Then
                    'Check if the section is in the list

                    For j = 0 To L.Count - 1
                        If S.Item(i).Index = L.Item(j) Then
                            S.Item(i).Index = j
                            GoTo NextIndex
                        End If
                    Next
                    S.Item(i).Index = 0
                End If
            End If
NextIndex:
        Next

    End Sub
    ''' <summary>
    ''' Each transition gets one row, with its L in column 0 and the fixed text Edit in column 1; an
    ''' empty list leaves the grid empty.
    ''' </summary>
    Private Sub UpdateTransitionTable(ByRef D As DataGridView, ByRef T As List(Of StrutTransition))
        D.Rows.Clear()
        Dim Ubx As Integer = T.Count - 1
        If Ubx >= 0 Then
            For j = 0 To Ubx
                D.Rows.Add()
                D.Item(0, j).Value = T.Item(j).L
                D.Item(1, j).Value = "Edit"

            Next
        End If
    End Sub
    ''' <summary>
    ''' Loads the section properties first and then switches the controls to the strut's type. Types
    ''' 1 and 2 both overwrite TXT_Tw with tP after tw was shown, and the matching combo box gets
    ''' the section name. Any other type leaves the radio buttons and field visibility unchanged.
    ''' </summary>
    Private Sub UpdateStrutForm(MyST As Strut)
        TXT_Afix.Text = MyST.BM.A
        TXT_Bf.Text = MyST.BM.bf
        TXT_D.Text = MyST.BM.D
        TXT_E.Text = MyST.BM.E
        TXT_Fy.Text = MyST.BM.Fy
        TXT_Ixx.Text = MyST.BM.Ixx
        TXT_Iyy.Text = MyST.BM.Iyy
        TXT_k.Text = MyST.BM.k
        TXT_Sxx.Text = MyST.BM.Sxx
        TXT_Syy.Text = MyST.BM.Syy
        TXT_Tw.Text = MyST.BM.tw
        TXT_tf.Text = MyST.BM.tf
        TXT_rX.Text = MyST.BM.rX
        TXT_rY.Text = MyST.BM.rY
        TXT_J.Text = MyST.BM.J
        TXT_W.Text = MyST.BM.W
        TXT_Cw.Text = MyST.BM.Cw
        TXT_Zxx.Text = MyST.BM.Zxx
        TXT_Zyy.Text = MyST.BM.Zyy
        TXT_rT.Text = MyST.BM.rT

        CHK_ModelAsElastic.Checked = MyST.ModelAsElastic

        If MyST.BM.Type = 1 Then
            CBX_Pipe.Text = MyST.BM.Section
            RB_IsPipe.Checked = True
            Call EnableBeam(False, True, False)
            LabelTw.Text = "tP"
            TXT_Tw.Text = MyST.BM.tP
        End If
        If MyST.BM.Type = 2 Then
            CBX_SectionsHSS.Text = MyST.BM.Section
            RB_HollowSection.Checked = True
            Call EnableBeam(False, False, True)
            LabelTw.Text = "tW"
            TXT_Tw.Text = MyST.BM.tP
        End If

        BTN_FreeColor.BackColor = MyST.MyColor
    End Sub
    ''' <summary>
    ''' Shows or hides the beam-only fields (bf, k, rT, tf, Cw) together with their labels. The bf
    ''' field stays visible when BoolHSS is true, so hollow sections keep their width field.
    ''' CBX_Pipe is only enabled here; its visibility follows RB_IsPipe in the CheckedChanged
    ''' handler.
    ''' </summary>
    Private Sub EnableBeam(ByVal BoolBeam As Boolean, ByVal BoolPipe As Boolean, ByRef BoolHSS As Boolean)

        CBX_Pipe.Enabled = BoolPipe
        CBX_SectionsHSS.Visible = BoolHSS

        TXT_Bf.Enabled = BoolBeam
        TXT_Bf.Visible = BoolBeam
        D_bf.Visible = BoolBeam
        LAB_L2.Visible = BoolBeam
        If BoolHSS Then
            TXT_Bf.Enabled = BoolHSS
            TXT_Bf.Visible = BoolHSS
            D_bf.Visible = BoolHSS
            LAB_L2.Visible = BoolHSS
        End If

        TXT_k.Enabled = BoolBeam
        TXT_k.Visible = BoolBeam
        Label30.Visible = BoolBeam
        LAB_L5.Visible = BoolBeam

        TXT_rT.Enabled = BoolBeam
        TXT_rT.Visible = BoolBeam
        D_rT.Visible = BoolBeam
        LAB_L8.Visible = BoolBeam

        TXT_tf.Enabled = BoolBeam
        TXT_tf.Visible = BoolBeam
        TXT_tfLab.Visible = BoolBeam
        LAB_L3.Visible = BoolBeam

        TXT_Cw.Enabled = BoolBeam
        TXT_Cw.Visible = BoolBeam
        D_Cw.Visible = BoolBeam
        LAB_Cw.Visible = BoolBeam
    End Sub
    ''' <summary>
    ''' Relabels the section symbols with y/z axis names and Eurocode symbols such as Wel and Wpl.
    ''' Called with False it changes nothing, so this method never restores the default labels.
    ''' </summary>
    Private Sub UpdateEUdesignations(ByRef ShowEUdim As Boolean)
        If ShowEUdim Then
            D_D.Text = "h"
            D_bf.Text = "b"
            D_Cw.Text = "Iw"
            D_Ixx.Text = "Iy"
            D_Iyy.Text = "Iz"
            D_j.Text = "It"
            D_rx.Text = "iy"
            D_ry.Text = "iz"
            D_rT.Text = "it"
            D_Sxx.Text = "Wel.y"
            D_Syy.Text = "Wel.z"
            D_Zxx.Text = "Wpl.y"
            D_Zyy.Text = "Wpl.z"
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both radio buttons when the choice switches. Each handler therefore
    ''' reconfigures the fields only when its own button becomes checked, but always updates its
    ''' combo box's visibility.
    ''' </summary>
    Private Sub RB_IsPipe_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsPipe.CheckedChanged
        If RB_IsPipe.Checked Then
            Call EnableBeam(False, True, False)
            LabelTw.Text = "tP"
        End If
        CBX_Pipe.Visible = RB_IsPipe.Checked
        Label23.Visible = RB_IsPipe.Checked

    End Sub

    Private Sub RB_HollowSection_CheckedChanged(sender As Object, e As EventArgs) Handles RB_HollowSection.CheckedChanged
        If RB_HollowSection.Checked Then
            Call EnableBeam(False, False, True)
            LabelTw.Text = "tw"
        End If
        CBX_SectionsHSS.Visible = RB_HollowSection.Checked
    End Sub

    ''' <summary>
    ''' Setting Checked in code, as UpdateStrutForm does, does not raise Click, so loading a strut
    ''' does not write its type back through this handler.
    ''' </summary>
    Private Sub RB_HollowSection_Click(sender As Object, e As EventArgs) Handles RB_HollowSection.Click
        If RB_HollowSection.Checked Then
            'Check Type
            Dim Indx As Integer = LST_Struts.SelectedIndex
            ' The type is written straight into the edited copy, only when a strut is selected.
            If Indx >= 0 Then MyST1.Item(Indx).MainStrutSection.BM.Type = 2
        End If

    End Sub


    ''' <summary>
    ''' Throws with a message for the user on empty, non-numeric or negative text; zero passes.
    ''' sender is late-bound, so it must expose a Text property.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")
        Dim myVal As String
        myVal = sender.Text
        If IsNumeric(myVal) = False Then Throw New Exception("Enter a numeric value")
        If IsNumeric(myVal) Then
            If (CDbl(sender.Text) < 0) Then Throw New Exception("Enter a positive value")
        End If
    End Sub
    ''' <summary>
    ''' Empty text is replaced with 0 rather than rejected; only non-numeric text throws.
    ''' </summary>
    Private Sub ValidateNumber(sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim myVal As String
            myVal = sender.Text
            If IsNumeric(myVal) = False Then Throw New Exception("Enter a numeric value")
        End If
    End Sub

    ''' <summary>
    ''' Runs only after Validating succeeds. It compares the name case-insensitively against every
    ''' other list entry and, if the name is unique, copies it into the list box and the selected
    ''' MyST1 entry. With no selection, i is -1 and the list indexing throws, so the catch shows an
    ''' error instead of renaming.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim nm As String = sender.text
        Dim i As Integer, j As Integer
        Dim strt As String = ""
        i = LST_Struts.SelectedIndex

        Try
            For j = 0 To LST_Struts.Items.Count - 1
                strt = LST_Struts.Items.Item(j)
                If j <> i AndAlso StrComp(nm, strt, CompareMethod.Text) = 0 Then Throw New Exception("This section name already exists. Enter another name.")
            Next j
            'Change list beam name
            LST_Struts.Items.Item(i) = nm
            LST_Struts.SelectedIndex = i
            TXT_Name.Text = nm
            MyST1.Item(i).Name = nm
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps focus in the name box when any other entry, compared in upper case, has the same name.
    ''' The selected entry itself is skipped, so keeping the current name passes.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Dim Ubx As Integer = LST_Struts.Items.Count
        Dim i As Integer
        Dim Index As Integer = LST_Struts.SelectedIndex
        Try
            Dim nm As String = sender.Text
            Dim strt As String
            For i = 1 To Ubx
                strt = LST_Struts.Items.Item(i - 1)
                If StrComp(nm.ToUpper, strt.ToUpper, CompareMethod.Text) = 0 And Index <> i - 1 Then Throw New Exception("Section name must be unique.")
            Next i
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the manufacturer straight into the selected MyST1 entry. With no selection, index -1
    ''' throws and the message is shown on the box.
    ''' </summary>
    Private Sub TXT_Manufacturer_Validated(sender As Object, e As EventArgs) Handles TXT_Manufacturer.Validated
        ErrorProvider1.SetError(sender, "")
        Dim nm As String = sender.text
        Dim Index As Integer = LST_Struts.SelectedIndex
        Try
            MyST1.Item(Index).Manufacturer = nm
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

End Class
End Namespace
