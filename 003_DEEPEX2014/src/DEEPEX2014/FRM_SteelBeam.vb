' Shows a modal dialog for editing one steel section (a rolled beam, a pipe or a hollow section)
' and hands the edited values back to the caller. The editing constructors take the caller's
' section into MyBM, fill the unit captions and the three section lists from the databases, and
' push MyBM into the text boxes through UpdateStrutForm. They then block in ShowDialog. Only after
' OK do they rebuild MyBM from the text boxes with GetStrutFromForm and assign it back to the
' caller's argument. While the dialog is open, list picks, Enter in a list, the Apply button and
' file loads replace MyBM and redraw the form, while the Validating and Validated handlers check
' single boxes and store their numbers in MyBM.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_SteelBeam
    ''' <summary>
    ''' Section being edited. The constructors set it from the caller's argument, database lookups
    ''' and file loads replace it entirely, and the Validated handlers write single properties into
    ''' it. It reaches the caller only when GetValues is True.
    ''' </summary>
    Dim MyBM As MOD_SteelBeams.SteelBeam
    ''' <summary>
    ''' Set True only by the OK button. After Cancel it stays False, so the constructors skip
    ''' GetStrutFromForm and leave the caller's argument untouched.
    ''' </summary>
    Public GetValues As Boolean

    ''' <summary>
    ''' Builds the form only to record its controls in the given XML document once the locale
    ''' captions are applied; no section is loaded and the dialog is not shown.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub


    'Choose to use or not the section from database
    Sub New(ByRef S As Object, ByRef EnableHS As Boolean, ByRef EnablePipes As Boolean, ByRef EnableH As Boolean, ByVal EnableIsFlatB As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBM = S

        ' Unit captions come from the current design section's project info, and the section lists
        ' below are filled before UpdateStrutForm sets their text.
        Call UpdateMyUnits(Project3D.DesignSections(nDesignSection).MyInfo)

        Call MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, True, ReadCanadianSteelMemberDatabase)
        Call MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_Pipe, Project3D.DesignSections(nDesignSection).SizeStandard)
        Call UpdateEUdesignations(Show_EuropeanBeamDimensions)
        Call MOD_SteelBeams.UpdateHSSsecitonListFromDB(CBX_SectionsHSS, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).SizeStandard)
        ' Checking a type radio here raises its CheckedChanged handler, which shows or hides
        ' fields and GroupBox3. The enable and visibility settings just below run afterwards, so
        ' they override what that handler set.
        Call UpdateStrutForm(MyBM)
        ' The orientation choices (flat, vertical, custom angle) are usable only if the caller
        ' allows it. A later click on the beam radio enables the group again through
        ' RB_IsBeam_CheckedChanged.
        GroupBox3.Enabled = EnableIsFlatB


        ' A disallowed section kind loses both its radio and its list, so the user cannot switch
        ' to it. A radio already checked by UpdateStrutForm stays checked even when hidden.
        If (EnableHS = False) Then
            RB_HollowSection.Visible = False
            CBX_SectionsHSS.Visible = False
        End If

        If (EnablePipes = False) Then
            RB_IsPipe.Visible = False
            CBX_Pipe.Visible = False
            Label23.Visible = False
        End If

        If (EnableH = False) Then
            RB_IsBeam.Visible = False
            CBX_SteelSection.Visible = False
        End If

        ' Blocks until OK or Cancel hides the form. The result is then rebuilt from the text
        ' boxes, so every shown field is taken back, not only those stored in MyBM.
        Me.ShowDialog()
        If Me.GetValues Then
            Call GetStrutFromForm(MyBM)
            ' The caller's object is replaced only on OK.
            S = MyBM
        End If
    End Sub

    ''' <summary>
    ''' Pipe-only variant: the fixed flags below leave only the pipe radio and list visible and
    ''' disable the orientation group. Otherwise it follows the same load, show and read-back
    ''' sequence as the constructor above.
    ''' </summary>
    Sub New(ByRef S As Object, ByVal ThisIsPipeVersion As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBM = S


        Call UpdateMyUnits(Project3D.DesignSections(nDesignSection).MyInfo)


        Dim EnableHS As Object = False
        Dim EnablePipes As Boolean = True
        Dim EnableH As Boolean = False
        Dim EnableIsFlatB As Boolean = False

        Call MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, True, ReadCanadianSteelMemberDatabase)
        Call MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_Pipe, Project3D.DesignSections(nDesignSection).SizeStandard)
        Call UpdateEUdesignations(Show_EuropeanBeamDimensions)
        Call MOD_SteelBeams.UpdateHSSsecitonListFromDB(CBX_SectionsHSS, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).SizeStandard)
        Call UpdateStrutForm(MyBM)
        GroupBox3.Enabled = EnableIsFlatB


        If (EnableHS = False) Then
            RB_HollowSection.Visible = False
            CBX_SectionsHSS.Visible = False
        End If

        If (EnablePipes = False) Then
            RB_IsPipe.Visible = False
            CBX_Pipe.Visible = False
            Label23.Visible = False
        End If

        If (EnableHS = False) Then
            RB_IsBeam.Visible = False
            CBX_SteelSection.Visible = False
        End If




        Me.ShowDialog()
        If Me.GetValues Then
            Call GetStrutFromForm(MyBM)
            S = MyBM
        End If

    End Sub

    ''' <summary>
    ''' Writes the project's unit strings into the captions beside the text boxes: the length unit
    ''' for the dimension fields, the area, inertia and section-modulus units for their groups, and
    ''' the weight, stress and modulus units for W, Fy and E.
    ''' </summary>
    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim UnitD As String = MyI.UnitD
        Dim UnitI As String
        Dim UnitSxx As String
        UnitI = MyI.UnitI : UnitSxx = MyI.UnitSxx
        Dim UnitA As String = MyI.UnitA

        Dim UnitFy As String = MyI.UnitFy
        Dim UnitE As String = MyI.UnitE
        Dim UnitWDL As String = MyI.UnitWDL
        ' Cw is captioned with the length unit followed by 6.
        LAB_Cw.Text = MyI.UnitD & "6"
        LAB_E.Text = MyI.UnitE
        LAB_A1.Text = UnitA
        LAB_L1.Text = MyI.UnitD
        LAB_L2.Text = MyI.UnitD
        LAB_L3.Text = MyI.UnitD
        LAB_L4.Text = MyI.UnitD
        LAB_L5.Text = MyI.UnitD
        LAB_L6.Text = MyI.UnitD
        LAB_L7.Text = MyI.UnitD
        LAB_L8.Text = MyI.UnitD
        LAB_I1.Text = UnitI
        LAB_I2.Text = UnitI
        LAB_I3.Text = UnitI
        LAB_Sx1.Text = UnitSxx
        LAB_Sx2.Text = UnitSxx
        LAB_Sx3.Text = UnitSxx
        LAB_Sx4.Text = UnitSxx
        LAB_W.Text = UnitWDL
        LAB_Fy.Text = UnitFy
        LAB_E.Text = UnitE
    End Sub


    ''' <summary>
    ''' Rebuilds the section from the current text of every box. CDbl throws on empty or non-numeric
    ''' text, and that exception reaches the constructor after the dialog has already closed.
    ''' </summary>
    Private Sub GetStrutFromForm(ByRef BM As SteelBeam)
        BM.A = CDbl(TXT_Afix.Text)
        BM.bf = CDbl(TXT_Bf.Text)
        BM.D = CDbl(TXT_D.Text)
        BM.E = CDbl(TXT_E.Text)
        ' A zero modulus falls back to the E of the first project steel.
        If BM.E = 0 Then BM.E = Project3D.Steel(0).E
        ' This test holds only for negative values, e.g. E = -200 gives -200 < -100, so a negative
        ' modulus also falls back to the project steel.
        If BM.E < 0.5 * BM.E Then BM.E = Project3D.Steel(0).E
        BM.Fy = CDbl(TXT_Fy.Text)
        BM.Ixx = CDbl(TXT_Ixx.Text)
        BM.Iyy = CDbl(TXT_Iyy.Text)
        BM.k = CDbl(TXT_k.Text)
        BM.Sxx = CDbl(TXT_Sxx.Text)
        BM.Syy = CDbl(TXT_Syy.Text)
        ' The single box TXT_Tw holds both the web thickness tw and the pipe wall tP, and both
        ' properties get its value whatever the type.
        BM.tw = CDbl(TXT_Tw.Text)
        BM.tP = CDbl(TXT_Tw.Text)
        BM.tf = CDbl(TXT_tf.Text)
        BM.rX = CDbl(TXT_rX.Text)
        BM.rY = CDbl(TXT_rY.Text)
        BM.J = CDbl(TXT_J.Text)
        BM.W = CDbl(TXT_W.Text)
        BM.Cw = CDbl(TXT_Cw.Text)
        BM.Zxx = CDbl(TXT_Zxx.Text)
        BM.Zyy = CDbl(TXT_Zyy.Text)
        BM.rT = CDbl(TXT_rT.Text)

        ' Type codes are 0 for beam, 1 for pipe and 2 for hollow section. If no radio is checked,
        ' the type already in BM is kept.
        If RB_IsBeam.Checked = True Then
            BM.Type = 0
            BM.tw = CDbl(TXT_Tw.Text)
        End If
        If RB_IsPipe.Checked = True Then
            BM.Type = 1
            BM.tP = CDbl(TXT_Tw.Text)
            ' For a pipe, the name and designation come from the pipe list text.
            BM.Name = CBX_Pipe.Text
            BM.DES = CBX_Pipe.Text
        End If

        If RB_HollowSection.Checked = True Then
            BM.Type = 2
        End If

        ' Flat and Vertical give Rotation 0, and Custom takes the angle from TXT_AngleB.
        If Me.RB_IsFlat.Checked Then BM.IsFlat = True Else BM.IsFlat = False
        If Me.RB_RotateCustom.Checked Then BM.Rotation = CDbl(TXT_AngleB.Text) Else BM.Rotation = 0

    End Sub



    'Steel Profiles


    Private Sub UpdateStrutForm(ByRef BM As SteelBeam)
        ' Pushes every numeric property into its text box through implicit Double-to-String
        ' conversion, then picks the type radio, the visible fields and the orientation from BM.
        Me.TXT_Afix.Text = BM.A
        Me.TXT_Bf.Text = BM.bf
        Me.TXT_D.Text = BM.D
        Me.TXT_E.Text = BM.E
        Me.TXT_Fy.Text = BM.Fy
        Me.TXT_Ixx.Text = BM.Ixx
        Me.TXT_Iyy.Text = BM.Iyy
        Me.TXT_k.Text = BM.k
        Me.TXT_Sxx.Text = BM.Sxx
        Me.TXT_Syy.Text = BM.Syy
        Me.TXT_Tw.Text = BM.tw
        Me.TXT_tf.Text = BM.tf
        Me.TXT_rX.Text = BM.rX
        Me.TXT_rY.Text = BM.rY
        Me.TXT_J.Text = BM.J
        Me.TXT_W.Text = BM.W
        Me.TXT_Cw.Text = BM.Cw
        Me.TXT_Zxx.Text = BM.Zxx
        Me.TXT_Zyy.Text = BM.Zyy
        Me.TXT_rT.Text = BM.rT


        ' Only codes 0, 1 and 2 pick a radio. Any other type leaves the radios and field
        ' visibility as they were.
        If BM.Type = 0 Then
            ' A failure setting the beam list text is shown in a message box, and the rest of the
            ' update still runs.
            Try
                Me.CBX_SteelSection.Text = BM.Section 'available only from database'
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Me.RB_IsBeam.Checked = True
            Call EnableBeam(True, False, False)
            Me.TXT_Tw.Text = BM.tw
            Me.LabelTw.Text = "tW"
        End If

        If BM.Type = 1 Then
            Me.CBX_Pipe.Text = BM.Section 'available only from database'
            Me.RB_IsPipe.Checked = True
            Call EnableBeam(False, True, False)
            Me.LabelTw.Text = "tP"
            Me.TXT_Tw.Text = BM.tP
        End If

        ' A hollow section shows its wall thickness from tP in the shared thickness box.
        If BM.Type = 2 Then
            Me.CBX_Pipe.Text = BM.Section 'available only from database'
            Me.RB_HollowSection.Checked = True
            Call EnableBeam(False, False, True)
            Me.LabelTw.Text = "tW"
            Me.TXT_Tw.Text = BM.tP
        End If
        ' A custom section enables both the beam-only fields and the pipe list, then locks both
        ' section lists so that no pick can replace its hand-entered properties.
        ' CBX_Pipe_SelectedIndexChanged also returns early for it.
        If BM.IsCustom Then
            Call EnableBeam(True, True, False)
            Me.CBX_SteelSection.Enabled = False
            Me.CBX_Pipe.Enabled = False
            Me.LabelTw.Text = "tW"
        End If

        Me.TXT_AngleB.Text = BM.Rotation
        ' A flat section shows 90 in the disabled angle box, a zero rotation selects vertical, and
        ' any other rotation selects custom with the angle editable. For example, Rotation = 15
        ' with IsFlat False checks RB_RotateCustom and shows 15.
        If BM.IsFlat = True Then
            RB_IsFlat.Checked = True
            Me.TXT_AngleB.Enabled = False : Me.TXT_AngleB.Text = 90
        Else
            If BM.Rotation = 0.0 Then
                RB_IsVertical.Checked = True
                Me.TXT_AngleB.Enabled = False
            Else
                RB_RotateCustom.Checked = True
                Me.TXT_AngleB.Enabled = True
            End If
        End If
        ' All three lists end up showing the designation DES, overriding the Section text set
        ' above. A matching item may become selected and raise that list's selection events.
        Me.CBX_SectionsHSS.Text = BM.DES
        Me.CBX_Pipe.Text = BM.DES
        Me.CBX_SteelSection.Text = BM.DES
    End Sub
    ''' <summary>
    ''' Forces the beam type and shows its fields. Unlike RB_IsBeam_CheckedChanged, it leaves
    ''' GroupBox3 and the picture alone.
    ''' </summary>
    Private Sub RB_IsBeam_Clicked(sender As Object, e As EventArgs)
        RB_IsBeam.Checked = True
        If Me.RB_IsBeam.Checked Then
            Call EnableBeam(True, False, False)
            Me.LabelTw.Text = "tw"
        End If
    End Sub

    ''' <summary>
    ''' Pipe counterpart of the handler above, which switches the shared thickness caption to tP.
    ''' </summary>
    Private Sub RB_IsPipe_Clicked(sender As Object, e As EventArgs)
        RB_IsPipe.Checked = True
        If Me.RB_IsPipe.Checked Then
            Call EnableBeam(False, True, False)
            Me.LabelTw.Text = "tP"
        End If
    End Sub


    ''' <summary>
    ''' Switches field sets by section kind. BoolBeam drives flange width, k, rT, tf and Cw with
    ''' their captions. BoolPipe only enables the pipe list. BoolHSS shows the hollow-section list
    ''' and brings the flange width back. For example, (False, False, True) shows bf but hides k,
    ''' rT, tf and Cw.
    ''' </summary>
    Private Sub EnableBeam(ByVal BoolBeam As Boolean, ByVal BoolPipe As Boolean, ByRef BoolHSS As Boolean)
        Me.CBX_SteelSection.Enabled = BoolBeam
        Me.CBX_Pipe.Enabled = BoolPipe
        Me.CBX_SectionsHSS.Visible = BoolHSS

        Me.TXT_Bf.Enabled = BoolBeam
        Me.TXT_Bf.Visible = BoolBeam
        Me.D_bf.Visible = BoolBeam
        Me.LAB_L2.Visible = BoolBeam

        ' Runs after the BoolBeam settings, so a hollow section still gets its width box even
        ' though the beam-only fields are hidden.
        If BoolHSS = True Then
            Me.TXT_Bf.Enabled = BoolHSS
            Me.TXT_Bf.Visible = BoolHSS
            Me.D_bf.Visible = BoolHSS
            Me.LAB_L2.Visible = BoolHSS
        End If

        Me.TXT_k.Enabled = BoolBeam
        Me.TXT_k.Visible = BoolBeam
        Me.Label30.Visible = BoolBeam
        Me.LAB_L5.Visible = BoolBeam

        Me.TXT_rT.Enabled = BoolBeam
        Me.TXT_rT.Visible = BoolBeam
        Me.D_rT.Visible = BoolBeam
        Me.LAB_L8.Visible = BoolBeam

        Me.TXT_tf.Enabled = BoolBeam
        Me.TXT_tf.Visible = BoolBeam
        Me.TXT_tfLab.Visible = BoolBeam
        Me.LAB_L3.Visible = BoolBeam

        Me.TXT_Cw.Enabled = BoolBeam
        Me.TXT_Cw.Visible = BoolBeam
        Me.D_Cw.Visible = BoolBeam
        Me.LAB_Cw.Visible = BoolBeam
    End Sub
    'form fields validation functions
    Private Function MSG_ResetCalculation(ByRef IsCalced As Boolean) As Boolean
        ' Asks whether to discard the results, in Italian when LangNumber is 1 and in English
        ' otherwise. Only OK returns True; it then clears the global IsCalculated flag and the
        ' stage flags of the current design section. When nothing is calculated, it returns False
        ' without asking.
        Dim sts As Integer
        Dim itmp As Integer
        Dim msg As String
        MSG_ResetCalculation = False
        If IsCalculated Then
            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf
                msg = msg & "Si desidera procedere?"
                Beep()
                sts = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ":  Avviso")
            Else
                msg = "This action will reset project results." & vbCrLf
                msg = msg & "Do you want to proceed?"
                Beep()
                sts = MsgBox(msg, MsgBoxStyle.OkCancel, MyProgName & ": WARNING")
            End If
            If sts = MsgBoxResult.Ok Then
                MSG_ResetCalculation = True
                IsCalculated = False
                ' Runs from 0 through GetNumberOfStages() inclusive, clearing the flag on each
                ' stage entry of Staging(0).
                For itmp = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages()
                    Project3D.DesignSections(nDesignSection).Staging(0).S(itmp).IsCalculated = False
                Next
            End If
        Else
            MSG_ResetCalculation = False
        End If
    End Function
    ''' <summary>
    ''' Empty or non-numeric text throws, and any value below zero, such as "-0.4", is rejected.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' Zero passes, since only values below zero throw. The thrown message becomes the
        ' ErrorProvider text in the Validating handlers.
        Dim lValue As Double
        Dim val As String
        Dim bNumeric As Boolean

        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")
        End If
        val = sender.Text
        bNumeric = IsNumeric(val)
        If Not bNumeric Then Throw New System.Exception("Enter a numeric value")
        If bNumeric Then
            lValue = CDbl(sender.Text)
            If lValue < 0 Then
                Throw New System.Exception("Enter a positive value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike ValidatePositiveNumber, an empty box is filled with 0 instead of being rejected, and
    ''' negative numbers pass.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        Dim val As String
        Dim bNumeric As Boolean

        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            val = sender.Text
            bNumeric = IsNumeric(val)
            If Not bNumeric Then Throw New System.Exception("Enter a numeric value")
        End If
    End Sub
    ''' <summary>
    ''' Validated follows only a Validating that did not cancel, so the text is numeric here. The
    ''' handler clears the error icon and stores the value in MyBM.
    ''' </summary>
    Private Sub TXT_Afree_Validated(sender As Object, e As EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim val As String = sender.text
        MyBM.A = CDbl(sender.Text)

    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until the value is fixed, and the error icon shows the
    ''' validator's message.
    ''' </summary>
    Private Sub TXT_Afree_Validating(sender As Object, e As CancelEventArgs)
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_D_Validated(sender As Object, e As EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim val As String = sender.text
        MyBM.D = CDbl(sender.Text)
        ' For a pipe, a diameter under twice the wall thickness resets tP to 0; e.g. D = 4 with tP
        ' = 2.5 gives 4 < 5, so tP becomes 0. The thickness box itself keeps its text.
        If MyBM.Type = 1 Then
            If MyBM.D < 2 * MyBM.tP Then
                MyBM.tP = 0.0
            End If
        End If
    End Sub

    Private Sub TXT_D_Validating(sender As Object, e As CancelEventArgs)
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Fy_Validated(sender As Object, e As EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim val As String = sender.text
        MyBM.Fy = CDbl(sender.Text)


    End Sub

    Private Sub TXT_Fy_Validating(sender As Object, e As CancelEventArgs)
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' E is stored in MyBM as soon as it validates. A later beam or hollow-section lookup keeps the
    ''' current MyBM.E, so the typed modulus carries over.
    ''' </summary>
    Private Sub TXT_E_Validated(sender As Object, e As EventArgs) Handles TXT_E.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.E = CDbl(sender.Text)

    End Sub

    Private Sub TXT_E_Validating(sender As Object, e As CancelEventArgs) Handles TXT_E.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Ixx_Validated(sender As Object, e As EventArgs) Handles TXT_Ixx.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.Ixx = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Ixx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ixx.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Iyy_Validated(sender As Object, e As EventArgs) Handles TXT_Iyy.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.Iyy = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Iyy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Iyy.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_k_Validated(sender As Object, e As EventArgs) Handles TXT_k.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.k = CDbl(sender.Text)
    End Sub

    Private Sub TXT_k_Validating(sender As Object, e As CancelEventArgs) Handles TXT_k.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Sxx_Validated(sender As Object, e As EventArgs) Handles TXT_Sxx.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.Sxx = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Sxx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Sxx.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Syy_Validated(sender As Object, e As EventArgs) Handles TXT_Syy.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.Syy = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Syy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Syy.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_tf_Validated(sender As Object, e As EventArgs) Handles TXT_tf.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.tf = CDbl(sender.Text)

    End Sub

    Private Sub TXT_tf_Validating(sender As Object, e As CancelEventArgs) Handles TXT_tf.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The shared thickness box updates both the web thickness and the pipe wall thickness.
    ''' </summary>
    Private Sub TXT_tW_Validated(sender As Object, e As EventArgs) Handles TXT_Tw.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.tw = CDbl(sender.Text)
        MyBM.tP = CDbl(sender.Text)

    End Sub

    Private Sub TXT_tW_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Tw.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Zxx_Validated(sender As Object, e As EventArgs) Handles TXT_Zxx.Validated

        ErrorProvider1.SetError(sender, "")
        MyBM.Zxx = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Zxx_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zxx.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Zyy_Validated(sender As Object, e As EventArgs) Handles TXT_Zyy.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.Zyy = CDbl(sender.Text)
    End Sub

    Private Sub TXT_Zyy_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Zyy.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_J_Validated(sender As Object, e As EventArgs) Handles TXT_J.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.J = CDbl(sender.Text)
    End Sub

    Private Sub TXT_J_Validating(sender As Object, e As CancelEventArgs) Handles TXT_J.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_W_Validated(sender As Object, e As EventArgs) Handles TXT_W.Validated
        ErrorProvider1.SetError(sender, "")
        MyBM.W = CDbl(sender.Text)
    End Sub

    Private Sub TXT_W_Validating(sender As Object, e As CancelEventArgs) Handles TXT_W.Validating
        'check valid input or cancel
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' KeyPress fires before the key's character enters the box, so ui is the text typed so far,
    ''' uppercased. A comma is refused: any commas already present are stripped, the uppercased text
    ''' is written back, and the keystroke is discarded.
    ''' </summary>
    Private Sub CBX_SteelSection_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SteelSection.KeyPress
        Dim ui As String
        ui = Sender.text
        ui = ui.ToUpper
        If CStr(e.KeyChar) = "," Then
            ui = ui.Replace(",", "")
            Sender.Text = ui
            e.Handled = True
            Exit Sub
        End If
        ' Enter looks up the typed designation in uppercase, e.g. 'w10x12' becomes 'W10X12'. Any
        ' other key passes through, and the text is not uppercased.
        If e.KeyChar = vbCr Then
            MyBM.Section = ui
            Me.CBX_SteelSection.Text = ui
            Call BeamSectionEnterNew(ui)
        Else
            ui = ui
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Looks the designation up in the steel member database into a fresh section. On a hit, the
    ''' database section replaces MyBM, but the user's E, Fy and flat flag are kept, and Section
    ''' takes the database designation; rotation and every other property come from the record. On a
    ''' miss, MyBM and the form stay as they were.
    ''' </summary>
    Private Sub BeamSectionEnterNew(ByVal Beamdesignation As String)
        Dim BM As MOD_SteelBeams.SteelBeam
        Dim BMisFromDatabase As Boolean
        Dim StrutE As Double
        Dim StrutFy As Double
        Dim StrutIsFlat As Boolean
        Dim MyTypeOfBeam As Integer
        BM = New MOD_SteelBeams.SteelBeam
        BMisFromDatabase = MOD_SteelBeams.GetSteelBeamFromDataBaseNew(Beamdesignation, BM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
        If BMisFromDatabase Then
            StrutE = MyBM.E
            StrutFy = MyBM.Fy
            StrutIsFlat = MyBM.IsFlat
            MyTypeOfBeam = BM.Type
            MyBM = BM
            MyBM.Section = MyBM.DES
            MyBM.E = StrutE
            MyBM.Fy = StrutFy
            MyBM.IsFlat = StrutIsFlat
            MyBM.Type = MyTypeOfBeam
            Call UpdateStrutForm(MyBM)
        End If
    End Sub

    ''' <summary>
    ''' Sets MyBM to a standard (non-custom) pipe of diameter D1 and wall T1. Every geometric
    ''' property comes from the pipe formulas rounded to RoundDX places, the x and y values are
    ''' equal, and Cw is fixed at 1. The form is then refreshed.
    ''' </summary>
    Public Sub UpdateMyPipeProp(ByVal D1 As Double, ByVal T1 As Double)
        MyBM.Type = 1
        MyBM.IsCustom = False
        MyBM.D = D1
        MyBM.tP = T1
        MyBM.tw = T1
        MyBM.Ixx = PipeI(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyBM.Iyy = MyBM.Ixx
        MyBM.Sxx = PipeSxx(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyBM.Syy = MyBM.Sxx
        MyBM.A = PipeA(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyBM.rX = Math.Round(Radius_Gyration(MyBM.Ixx, MyBM.A), 2)
        MyBM.rY = Math.Round(Radius_Gyration(MyBM.Iyy, MyBM.A), 2)
        MyBM.Zxx = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyBM.Zyy = PipeZ(D1, T1, Project3D.GeneralInfo.RoundDX)
        MyBM.J = PipeJ(D1, T1, Project3D.GeneralInfo.RoundDX)

        MyBM.Cw = 1.0
        ' Weight is A / 144 * 490; e.g. A = 10 gives about 34.03. For unit systems 2 and above, it
        ' is divided by that system's weight factor and rounded to its rW places.
        MyBM.W = MyBM.A / 144 * 490

        Dim UnitSys As Integer
        Dim UnitConv1 As UnitConversion
        UnitSys = Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem
        If UnitSys >= 2 Then
            MyBM.W *= 1 / UnitConvert(UnitSys - 1).W
            MyBM.W = Math.Round(MyBM.W, UnitConvert(UnitSys - 1).rW)
        End If
        UpdateStrutForm(MyBM)
    End Sub
    ''' <summary>
    ''' Applies the designation in the active list: pipes are parsed from their name, and beams are
    ''' looked up in the database. The hollow-section choice does nothing here, and any exception
    ''' ends the click silently.
    ''' </summary>
    Private Sub BTN_ApplySection_Click(sender As Object, e As EventArgs) Handles BTN_ApplySection.Click
        Dim n As String
        Try
            If Me.RB_IsPipe.Checked = True Then
                n = CBX_Pipe.Text
                PipeSectionEnter(n, Project3D.GeneralInfo.UnitSystem)
            End If

            If Me.RB_IsBeam.Checked = True Then
                n = Me.CBX_SteelSection.Text
                Call BeamSectionEnterNew(n)
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' For pipes only, recomputes area, inertias and elastic moduli from the typed diameter and
    ''' thickness into the text boxes; MyBM takes them when OK is pressed. If either D or T fails to
    ''' parse, both become 0. Boxes such as rX, Zxx, J and W keep their values.
    ''' </summary>
    Private Sub BTN_Recalculate_Click(sender As Object, e As EventArgs) Handles BTN_Recalculate.Click
        If Me.RB_IsPipe.Checked = True Then
            Dim D1, T1 As Double
            Dim Fy1 As Double
            Try
                D1 = CDbl(TXT_D.Text)
                T1 = CDbl(TXT_Tw.Text)
            Catch
                D1 = 0.0 : T1 = 0.0
            End Try
            Try
                Fy1 = CDbl(TXT_Fy.Text)
            Catch
                Fy1 = 0.0
            End Try
            TXT_Afix.Text = PipeA(D1, T1, Project3D.GeneralInfo.RoundDX)
            TXT_Ixx.Text = PipeI(D1, T1, Project3D.GeneralInfo.RoundDX)
            TXT_Iyy.Text = PipeI(D1, T1, Project3D.GeneralInfo.RoundDX)
            TXT_Sxx.Text = PipeSxx(D1, T1, Project3D.GeneralInfo.RoundDX)
            TXT_Syy.Text = TXT_Sxx.Text
        End If
    End Sub


    ''' <summary>
    ''' Hiding a form shown with ShowDialog ends the dialog, so the constructor resumes and reads
    ''' GetValues.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetValues = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' GetValues stays False, so the caller's section is left as it was.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub RB_RotateCustom_CheckedChanged(sender As Object, e As EventArgs) Handles RB_RotateCustom.CheckedChanged
    End Sub

    Private Sub RB_IsVertical_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsVertical.CheckedChanged
    End Sub

    Private Sub RB_IsFlat_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsFlat.CheckedChanged
    End Sub

    ''' <summary>
    ''' Manual edit unlocks the grouped fields and the E box together, and unchecking locks both
    ''' again.
    ''' </summary>
    Private Sub CHK_ManualEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ManualEdit.CheckedChanged
        If sender.Checked = True Then
            EfgGroupBox4.Enabled = True
        Else
            EfgGroupBox4.Enabled = False
        End If
        TXT_E.Enabled = EfgGroupBox4.Enabled
    End Sub

    ''' <summary>
    ''' When European dimensions are on, recaptions the properties with their symbols: x-axis
    ''' properties become y, y-axis properties become z, and the elastic and plastic moduli become
    ''' Wel and Wpl. When off, the designer captions stay.
    ''' </summary>
    Private Sub UpdateEUdesignations(ByRef ShowEUdim As Boolean)
        If ShowEUdim = False Then Exit Sub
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
    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)

    End Sub

    ''' <summary>
    ''' Handles SelectedValueChanged. Looks the selected designation up in the hollow-section table
    ''' for design section 0's size standard, into a new section seeded with the current E and Fy.
    ''' On a hit, the result replaces MyBM, takes the designation as Section and DES, and the form
    ''' is redrawn. A miss changes nothing, and exceptions are ignored.
    ''' </summary>
    Private Sub CBX_HSS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SectionsHSS.SelectedValueChanged
        Dim BMisFromDatabase As Boolean
        Dim ListIndex As Integer
        Try
            Dim ui As String = CBX_SectionsHSS.SelectedItem
            If ListIndex >= 0 Then
                Dim BMhss As New SteelBeam
                BMhss.E = MyBM.E
                BMhss.Fy = MyBM.Fy
                BMisFromDatabase = MOD_SteelBeams.HSS_Beam_FromDataBase(ui, BMhss, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
                If BMisFromDatabase Then
                    MyBM = BMhss
                    MyBM.Section = ui
                    MyBM.DES = ui
                    UpdateStrutForm(MyBM)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same comma and Enter handling as the beam list. Section is set to the typed text before the
    ''' lookup, so after a miss MyBM keeps that text. On a hit, the form is redrawn from the found
    ''' section before it becomes MyBM, and Section and DES are those of the table entry.
    ''' </summary>
    Private Sub CBX_HSS_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SectionsHSS.KeyPress
        Dim ui As String
        Dim BMisFromDatabase As Boolean

        ui = Sender.text
        ui = ui.ToUpper
        If CStr(e.KeyChar) = "," Then
            ui = ui.Replace(",", "")
            Sender.Text = ui
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = vbCr Then
            MyBM.Section = ui
            CBX_SectionsHSS.Text = ui
            Dim BMhss As New SteelBeam
            BMhss.E = MyBM.E
            BMhss.Fy = MyBM.Fy
            BMisFromDatabase = MOD_SteelBeams.HSS_Beam_FromDataBase(ui, BMhss, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If BMisFromDatabase Then
                UpdateStrutForm(BMhss)
                MyBM = BMhss
            End If
        Else
            ui = ui
        End If

    End Sub

    ''' <summary>
    ''' Writes MyBM to a .DEEPSC file chosen by the user, named after its designation by default.
    ''' The file holds one line produced by SteelBeamToDatabase.
    ''' </summary>
    Private Sub tplSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DataBaseSave.Click

        Dim MyControls() As Control
        Dim MyDES As String
        'get the updated section properties in database format
        Dim BMdes As String

        Dim sr As System.IO.StreamWriter
        Dim sFileName As String

        Dim dlgSaveFile As New SaveFileDialog()
        dlgSaveFile.Filter = "DeepEX steel beam section data (*.DEEPSC)" & ControlChars.Quote & "|*.DEEPSC"
        dlgSaveFile.FilterIndex = 0
        dlgSaveFile.AddExtension = True
        dlgSaveFile.FileName = MyBM.DES

        dlgSaveFile.InitialDirectory = ParentDirectory & "TXTdata\StrutDatabase"
        Dim resDLG As DialogResult = dlgSaveFile.ShowDialog()
        If resDLG = DialogResult.OK Then
            Dim fN As Integer = 189
            ' From here on any failure, including the write itself, is reported once the steps
            ' below have run.
            On Error Resume Next ' If there is an error, continue
            BMdes = SteelBeamToDatabase(MyBM, MyVersion, Project3D.GeneralInfo, "~")
            ' Closing file number 189 first releases it if it was left open, so FileOpen can take
            ' that number.
            FileClose(fN)
            FileOpen(fN, dlgSaveFile.FileName, OpenMode.Output)
            PrintLine(fN, BMdes)
            FileClose(fN)
            If Err.Number <> 0 Then MsgBox(Err.Description, , MyProgName & ": WARNING")
        End If

    End Sub

    ''' <summary>
    ''' Reads a .DEEPSC file into one string and parses it into MyBM. On success the form is
    ''' redrawn. Either outcome is reported in Italian when LangNumber is 1 and in English
    ''' otherwise, and errors in these steps do not stop the handler.
    ''' </summary>
    Private Sub tplLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DataBase.Click

        Dim MyDESbyte As Byte

        Dim sDES As String
        Dim fileReader As String
        Dim SDdes As String
        Dim imsg As Integer
        Dim ChkCalc As Boolean
        Dim sError As String
        Dim fN As Integer

        Dim dlgOpenFile As New OpenFileDialog()
        dlgOpenFile.Filter = "DeepEX steel section section data (*.DEEPSC)" & ControlChars.Quote & "|*.DEEPSC"
        dlgOpenFile.FilterIndex = 0
        dlgOpenFile.AddExtension = True
        dlgOpenFile.InitialDirectory = Application.StartupPath()
        dlgOpenFile.InitialDirectory = ModMain.ParentDirectory & "TXTdata\StrutDatabase"
        Dim resDLG As DialogResult = dlgOpenFile.ShowDialog()
        Dim MyDesignVersion As String = "DeepEX"

        ' The File.Exists check skips a file that is gone by the time it is opened.
        If resDLG = DialogResult.OK And System.IO.File.Exists(dlgOpenFile.FileName) Then
            fN = 189
            Dim myInfo As String
            On Error Resume Next ' If there is an error, do nothing
            SDdes = MOD_DesignSections.FileToString(dlgOpenFile.FileName, 189)
            FileClose(189)
            ChkCalc = SteelBeamFromDatabase(SDdes, MyBM, Project3D.GeneralInfo, "~")
            If ChkCalc Then
                If LangNumber <> 1 Then
                    MsgBox("Section added from database", , MyDesignVersion & ": Note")
                Else
                    MsgBox("Sectione importato correttamente", , MyDesignVersion & ": Conferma Importazione")
                End If
                Call UpdateStrutForm(MyBM)
            Else
                If LangNumber <> 1 Then
                    MsgBox("Section could not be added from database", , MyDesignVersion & ": Note")
                Else
                    MsgBox("Sectione no importato correttamente", , MyDesignVersion & ": No Importazione")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio being checked and the one being cleared. Each type's
    ''' list therefore follows its radio both ways, while the field layout is set only by the newly
    ''' checked one.
    ''' </summary>
    Private Sub RB_IsBeam_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsBeam.CheckedChanged
        If Me.RB_IsBeam.Checked Then
            Call EnableBeam(True, False, False)
            Me.LabelTw.Text = "tw"
            GroupBox3.Visible = True
            GroupBox3.Enabled = True
            PictureBox1.Visible = True
        End If
        CBX_SteelSection.Visible = RB_IsBeam.Checked
    End Sub

    ''' <summary>
    ''' Pipes and hollow sections hide the orientation group and the picture; only the beam radio
    ''' shows them.
    ''' </summary>
    Private Sub RB_IsPipe_CheckedChanged(sender As Object, e As EventArgs) Handles RB_IsPipe.CheckedChanged
        If Me.RB_IsPipe.Checked Then
            Call EnableBeam(False, True, False)
            Me.LabelTw.Text = "tP"
            GroupBox3.Visible = False
            GroupBox3.Enabled = False
            PictureBox1.Visible = False
        End If
        CBX_Pipe.Visible = RB_IsPipe.Checked
        Label23.Visible = RB_IsPipe.Checked
    End Sub

    Private Sub RB_HollowSection_CheckedChanged(sender As Object, e As EventArgs) Handles RB_HollowSection.CheckedChanged
        If Me.RB_HollowSection.Checked Then
            Call EnableBeam(False, False, True)
            Me.LabelTw.Text = "tw"
            GroupBox3.Visible = False
            GroupBox3.Enabled = False
            PictureBox1.Visible = False
        End If
        CBX_SectionsHSS.Visible = RB_HollowSection.Checked
    End Sub

    Private Sub CBX_SteelSection_RegionChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.RegionChanged
    End Sub

    ''' <summary>
    ''' Handles SelectionChangeCommitted, which fires only for user picks in the list, so the redraw
    ''' in UpdateStrutForm does not lead back here.
    ''' </summary>
    Private Sub CBX_SteelSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.SelectionChangeCommitted
        Dim ui As String
        Try
            ui = CBX_SteelSection.SelectedItem
            BeamSectionEnterNew(ui)
        Catch ex As Exception
            'ignore this error
        End Try

    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when code changes the selection, unlike the beam combo's
    ''' SelectionChangeCommitted. A custom section is left as it is, since its combo is locked.
    ''' </summary>
    Private Sub CBX_Pipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Pipe.SelectedIndexChanged
        If MyBM.IsCustom Then Exit Sub
        Dim ui As String = CBX_Pipe.SelectedItem
        If ui IsNot Nothing Then PipeSectionEnter(ui, Project3D.GeneralInfo.UnitSystem)
    End Sub

    ''' <summary>
    ''' Same comma and Enter handling as the beam list; Enter parses the typed pipe designation.
    ''' </summary>
    Private Sub CBX_Pipe_keypressed(ByVal Sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_Pipe.KeyPress
        Dim ui As String
        ui = Sender.text
        ui = ui.ToUpper
        If CStr(e.KeyChar) = "," Then
            ui = ui.Replace(",", "")
            Sender.Text = ui
            e.Handled = True
            Exit Sub
        End If
        If e.KeyChar = vbCr Then
            MyBM.Section = ui
            CBX_Pipe.Text = ui
            PipeSectionEnter(ui, Project3D.GeneralInfo.UnitSystem)
        Else
            ui = ui
        End If
    End Sub
    ''' <summary>
    ''' Parses a pipe designation into outer diameter and wall thickness, converts them for
    ''' MyUnitSystem, and rebuilds MyBM as a standard pipe. An unparsable number, a wall thicker
    ''' than half the diameter, or an unknown prefix exits without rebuilding MyBM.
    ''' </summary>
    Private Sub PipeSectionEnter(ByVal PipeDesignation As String, ByRef MyUnitSystem As Integer)


        Dim StraName As String
        Dim StraPipeName As String
        Dim Dxx, Txx As Double
        Dim N_SpazioS As Integer
        Dim N_Len As Integer

        StraPipeName = PipeDesignation.ToUpper
        ' Appending CrLf gives the last number a terminator for GetTextToChar and guarantees that
        ' the two characters read next exist, even for a one-letter input.
        StraPipeName = StraPipeName.TrimEnd & vbCrLf
        N_Len = StraPipeName.Length

        'Metric pipes
        StraName = StraPipeName.Chars(0) & StraPipeName.Chars(1)
        ' Metric form: a PM or CHS prefix, then diameter, X and thickness, in mm. The start offset
        ' skips the 2 or 3 prefix characters.
        If StrComp(StraName, "PM", CompareMethod.Text) = 0 Or StraPipeName.StartsWith("CHS") Then
            N_SpazioS = 2
            If StraPipeName.StartsWith("CHS") Then N_SpazioS = 3
            StraName = GetTextToChar(StraPipeName, N_SpazioS, N_Len, "X", True)
            Try
                Dxx = CDbl(StraName)
            Catch
                Exit Sub
            End Try
            ' Moves past the diameter text and its X, so the thickness is read from there to the
            ' end.
            N_SpazioS += StraName.Length + 1
            StraName = GetTextToChar(StraPipeName, N_SpazioS, N_Len, vbCrLf, True)
            Try
                Txx = CDbl(StraName)
            Catch
                Exit Sub
            End Try
            ' A wall above half the diameter is rejected, e.g. D = 10 with T = 6.
            If Txx > Dxx / 2 Then Exit Sub
            ' Section and DES take the designation as typed, before any unit conversion.
            MyBM.Section = PipeDesignation
            MyBM.DES = PipeDesignation
            'current pipe dimensions are in mm, convert them to the current unit system
            If MyUnitSystem = 1 Then
                ' Unit system 1 takes inches: 114.3 mm / 25.4 gives 4.5.
                Dxx = Dxx / 25.4
                Txx = Txx / 25.4
            Else
                ' Other systems go through centimetres (mm / 10) and the ratio of the UnitConvert
                ' length factors.
                Dxx = Dxx / 10.0 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                Txx = Txx / 10.0 * UnitConvert(1).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            End If
        ElseIf StrComp(StraName, "PP", CompareMethod.Text) = 0 Then 'Pipes in USA section is in inches OD - WT
            ' The diameter is read after the 2-character prefix up to X, as in the metric branch.
            N_SpazioS = 2
            StraName = ModMain.GetTextToChar(StraPipeName, N_SpazioS, N_Len, "X", True)
            Try
                Dxx = CDbl(StraName)
            Catch
                Exit Sub
            End Try
            N_SpazioS += StraName.Length + 1
            Try
                ' With NOM in the designation, the thickness ends at the next space; otherwise it
                ' runs to the end of the text.
                If StraPipeName.ToUpper.Contains("NOM") Then
                    StraName = ModMain.GetTextToChar(StraPipeName, N_SpazioS, N_Len, " ", True)
                    Txx = CDbl(StraName)
                Else
                    StraName = ModMain.GetTextToChar(StraPipeName, N_SpazioS, N_Len, vbCrLf, True)
                    Txx = CDbl(StraName)
                End If
            Catch
                Exit Sub
            End Try
            If Txx > Dxx / 2 Then Exit Sub
            MyBM.Section = PipeDesignation
            MyBM.DES = PipeDesignation


            ' Unit system 1 keeps inches; higher systems scale by the ratio of the UnitConvert(0)
            ' length factor to the current one.
            If MyUnitSystem > 1 Then
                Dxx = Dxx * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
                Txx = Txx * UnitConvert(0).Dx / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).Dx
            Else

            End If
        Else
            ' Any other prefix leaves MyBM and the form unchanged.
            Exit Sub

        End If

        ' Each property is rounded with its own project setting: RoundIX for inertias and J,
        ' RoundSX for elastic and plastic moduli, RoundA for area and RoundDX for the radii of
        ' gyration.
        MyBM.Type = 1
        MyBM.IsCustom = False
        MyBM.D = Dxx
        MyBM.tP = Txx
        MyBM.tw = Txx
        MyBM.Ixx = PipeI(Dxx, Txx, Project3D.GeneralInfo.RoundIX)
        MyBM.Iyy = MyBM.Ixx
        MyBM.Sxx = PipeSxx(Dxx, Txx, Project3D.GeneralInfo.RoundSX)
        MyBM.Syy = MyBM.Sxx
        MyBM.A = PipeA(Dxx, Txx, Project3D.GeneralInfo.RoundA)
        MyBM.rX = Math.Round(Radius_Gyration(MyBM.Ixx, MyBM.A), Project3D.GeneralInfo.RoundDX)
        MyBM.rY = Math.Round(Radius_Gyration(MyBM.Iyy, MyBM.A), Project3D.GeneralInfo.RoundDX)
        MyBM.Zxx = PipeZ(Dxx, Txx, Project3D.GeneralInfo.RoundSX)
        MyBM.Zyy = PipeZ(Dxx, Txx, Project3D.GeneralInfo.RoundSX)
        MyBM.J = PipeJ(Dxx, Txx, Project3D.GeneralInfo.RoundIX)

        MyBM.Cw = 1.0
        ' Same A / 144 * 490 weight as in UpdateMyPipeProp. For unit systems 2 and up, it is
        ' scaled by the area-factor ratio and then by the weight-factor ratio.
        MyBM.W = MyBM.A / 144 * 490
        Dim UnitSys As Integer
        Dim W1 As Double
        Dim UnitConv1 As UnitConversion
        Dim E1 As Double

        UnitSys = MyUnitSystem
        If UnitSys >= 2 Then
            'sections in english units should already be correct
            MyBM.W *= (UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).A / UnitConvert(0).A)
            MyBM.W *= (UnitConvert(0).W / UnitConvert(MyUnitSystem - 1).W)
            W1 = MyBM.W
        End If
        ' The convertor is built from the same UnitConvert entry on both sides, and its rI is
        ' raised by one before ModifyUnits_SteelBeam is applied to MyBM.
        UnitConv1 = DetermineUnitConvertor(UnitConvert(UnitSys - 1), UnitConvert(UnitSys - 1))
        E1 = MyBM.E
        ' In unit system 4, a weight that rounds to 0 at rW digits ends here. MyBM keeps the new
        ' pipe values, but ModifyUnits_SteelBeam is skipped and the form is not redrawn.
        If Project3D.GeneralInfo.UnitSystem = 4 Then
            If Math.Round(MyBM.W, UnitConv1.rW) = 0 Then
                Exit Sub
            End If
        End If
        UnitConv1.rI += 1
        Call ModifyUnits_SteelBeam(MyBM, UnitConv1, True)

        UpdateStrutForm(MyBM)

    End Sub

    ''' <summary>
    ''' Only a positive valFy from the material form replaces the Fy text. Any exception is ignored,
    ''' and the box keeps its value.
    ''' </summary>
    Private Sub BTN_SelectFy_Click(sender As Object, e As EventArgs) Handles BTN_SelectFy.Click
        Try
            Dim FY_mat As New FRM_SteelBeam_Mat
            If FY_mat.valFy > 0 Then
                Me.TXT_Fy.Text = FY_mat.valFy
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CBX_SectionsHSS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SectionsHSS.SelectedIndexChanged

    End Sub

End Class
End Namespace
