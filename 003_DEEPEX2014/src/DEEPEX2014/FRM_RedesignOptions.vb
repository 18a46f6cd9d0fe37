' Modal options dialog that edits the redesign settings held in a design section's DEEP_RED object
' and writes them back only when the user confirms. The numeric constructor resolves the section,
' has its settings copied into the working field R1, fills the text boxes, check boxes and rebar
' combos from R1, then blocks in ShowDialog. OK and Cancel both only hide the form, but OK also
' raises getValues, which makes the constructor read the controls back through Get_RedesignValues
' into one section or into every section. While the dialog is open, the Validating handlers of
' most numeric boxes check each entry against partner boxes and unit-dependent typical ranges, and
' keep focus on a bad value. The rebar combo handlers store the chosen bars in R1, which is where
' Get_RedesignValues takes them from.
Imports System.Xml
Imports MOD_Redesign
Imports System.ComponentModel
Imports MOD_Structures
Imports MOD_Concrete

Namespace DEEPEX2014
Public NotInheritable Class FRM_RedesignOptions
    ''' <summary>
    ''' Index of the design section being edited, set to the parent section returned by
    ''' GetMyDSparent; the unit checks and the single-section write all use it.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' Working settings object: filled from the section, shown in the controls, and changed
    ''' directly by the rebar combo Validated handlers. The four bar fields written back come from
    ''' here, not from the combos.
    ''' </summary>
    Dim R1 As New DEEP_Redesign
    ''' <summary>
    ''' Set only by the OK button, so closing the dialog any other way leaves every section
    ''' unchanged.
    ''' </summary>
    Dim getValues As Boolean = False
    ''' <summary>
    ''' Design-time overload: it shows no dialog and edits no section, it only initializes the
    ''' controls and localization and passes the form with the given XML document and node to
    ''' AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Runs the whole edit session: load values from section nC's parent, show the dialog modally,
    ''' and after OK store the controls back into one section or all sections.
    ''' </summary>
    Public Sub New(ByVal nC As Integer)
        InitializeComponent()
        InitFormLocale()
        nSectionCur = nC
        ' Every later read of DesignSections and the single-section write use this resolved index,
        ' not the caller's nC.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
        ' Any exception while loading is swallowed, so the controls keep whatever they held
        ' before, while the unit labels, title and dialog below still run.
        Try
            ' R1 is the copy target; the section's own DEEP_RED is not written until OK has been
            ' pressed and the values have been read again.
            Project3D.DesignSections(nSectionCur).DEEP_RED.Copy(R1)
            CHK_RED_KeepSame.Checked = Project3D.DesignSections(nSectionCur).DEEP_RED.WL_SP_KeepWithinLimits
            Update_SlabRedesignItems(R1)
            Update_RedesignItems_TB(R1)
            Update_StrutRedesignItems(R1)
            CHK_Sheet_KeepSameMan.Checked = R1.WL_SH_KeepSameMan
            ' Numbers are put into Text through implicit conversion, so the boxes show the
            ' number's default string form.
            TXT_RED_Dplus.Text = R1.WL_SP_Dplus
            CBX_RSL_MAX.Text = R1.SLB_MaxBar.Name
            CBX_RSL_MIN.Text = R1.SLB_MinBar.Name
            CBX_WLmax.Text = R1.WL_MaxBar.Name
            CBX_WLmin.Text = R1.WL_MinBar.Name
            TXT_RED_Dminus.Text = R1.WL_SP_Dminus
            ' The rebar lists are filled using the size standard of nSectionCur.
            MOD_Concrete.UploadARebarCBX(CBX_WLmax, Rebars, Project3D.DesignSections(nSectionCur).SizeStandard, 0)
            MOD_Concrete.UploadARebarCBX(CBX_WLmin, Rebars, Project3D.DesignSections(nSectionCur).SizeStandard, 0)
            MOD_Concrete.UploadARebarCBX(CBX_RSL_MAX, MOD_Concrete.Rebars, Project3D.DesignSections(nSectionCur).SizeStandard, 0)
            MOD_Concrete.UploadARebarCBX(CBX_RSL_MIN, MOD_Concrete.Rebars, Project3D.DesignSections(nSectionCur).SizeStandard, 0)
        Catch ex As Exception
        End Try
        ' Length boxes take the project's length unit and the Label boxes below take its dimension
        ' unit; both come from GeneralInfo, while the range checks use the section's own
        ' UnitSystem.
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        LAB_L5.Text = Project3D.GeneralInfo.UnitL

        Label2.Text = Project3D.GeneralInfo.UnitD
        Label3.Text = Project3D.GeneralInfo.UnitD
        Label13.Text = Project3D.GeneralInfo.UnitD
        Label19.Text = Project3D.GeneralInfo.UnitD
        Label24.Text = Project3D.GeneralInfo.UnitD
        Me.Text = "Structural redesign-optimazation options"
        Me.Text = "Structural redesign-optimazation options"
        ' When LangNumber is 1 the English title is replaced by the Italian one.
        If LangNumber = 1 Then
            Me.Text = "Impostazioni Ottimizzazione Strutturale"
            Me.Text = "Impostazioni Ottimizzazione Strutturale"
        End If
        ' Blocks until OK or Cancel hides the form or the user closes it; the hidden form's
        ' controls stay readable for the code below.
        Me.ShowDialog()

        If getValues Then
            Dim nSec0 As Integer
            Dim nnSection As Integer
            Try
                ' Read every value into a spare copy first, so bad text stops before any section
                ' changes.
                Dim RTrial As New DEEP_Redesign
                Get_RedesignValues(RTrial)
                If Not CHK_ApplyToAll.Checked Then
                    ' Only the resolved section gets the values; other sections keep their own
                    ' settings.
                    Get_RedesignValues(Project3D.DesignSections(nSectionCur).DEEP_RED)
                Else
                    ' Every index from 0 to the upper bound gets the same values. Bad text is
                    ' caught by the spare copy above, before any section changes.
                    nnSection = Project3D.DesignSections.GetUpperBound(0)
                    ' The loop writes the dialog's values, including R1's bar choices, to every
                    ' section index from 0 to the upper bound.
                    For nSec0 = 0 To nnSection

                        Get_RedesignValues(Project3D.DesignSections(nSec0).DEEP_RED)
                    Next
                End If
            Catch ex As Exception
                ' Any conversion error from reading the controls lands here; the message is shown
                ' once and the dialog is not reopened.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
            End Try

        End If
    End Sub
    Private Sub FRM_RedesignOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        getValues = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies every control into R, relying on implicit string-to-number conversion, which throws
    ''' on text that is not numeric. One slab check box and the Dmax and DSslab boxes each feed two
    ''' fields: a WL_SLW field and its SLB counterpart.
    ''' </summary>
    Private Sub Get_RedesignValues(ByRef R As DEEP_Redesign)
        R.WL_SH_KeepSameMan = CHK_Sheet_KeepSameMan.Checked
        R.WL_SP_KeepWithinLimits = CHK_RED_KeepSame.Checked
        R.WL_SLW_Increase = CHK_RED_IncreaseSlab.Checked
        R.WL_SP_Dminus = TXT_RED_Dminus.Text
        R.WL_SP_Dplus = TXT_RED_Dplus.Text
        R.WL_SLW_Dmax = TXT_RED_Dmax.Text
        R.WL_SLW_DT = TXT_RED_DSslab.Text
        R.TB_DL = TXT_RED_DL.Text
        ' Derived, not entered: a step of 2 gives TB_DX = 0.25 * 2 = 0.5.
        R.TB_DX = 0.25 * R.TB_DL
        R.TB_Lmax = TXT_RED_Lmax.Text
        R.TB_Lmin = TXT_RED_Lmin.Text
        R.STR_Dplus = TextBox2.Text
        R.STR_Dminus = TextBox1.Text
        R.STR_DPmax = TXT_RED_DpMax.Text
        R.STR_DPmin = TXT_RED_DPmin.Text
        R.STR_TP_DT = TXT_RED_Dtp.Text
        R.STR_Tpmax = TXT_RED_TpMax.Text
        R.STR_Tpmin = TXT_RED_TpMin.Text
        R.STR_KeepSame = CHK_STR_KeepSame.Checked
        R.STR_DPs = TXT_RED_DR.Text
        R.STR_KLR_MAX = TXT_STR_KLR.Text
        R.SLB_DSslab = TXT_RED_DSslab.Text
        R.SLB_DS = TXT_RED_DS.Text
        R.SLB_Smax = TXT_RED_Smax.Text
        R.SLB_Smin = TXT_RED_Smin.Text
        R.SLB_Dmax = TXT_RED_Dmax.Text
        R.SLB_Increase = CHK_RED_IncreaseSlab.Checked
        ' Bars are taken from R1 because only the combo Validated handlers update them; the combo
        ' text itself is not read here.
        R.WL_MaxBar = R1.WL_MaxBar
        R.WL_MinBar = R1.WL_MinBar
        R.SLB_MaxBar = R1.SLB_MaxBar
        R.SLB_MinBar = R1.SLB_MinBar
        R.IgnoreMinColumnReinforcement = CHK_IgnoreMinReinfocementCol.Checked

    End Sub
    ''' <summary>
    ''' Fills the three tieback boxes (step, maximum and minimum length) from R.
    ''' </summary>
    Private Sub Update_RedesignItems_TB(ByVal R As MOD_Redesign.DEEP_Redesign)
        TXT_RED_DL.Text = R.TB_DL
        TXT_RED_Lmax.Text = R.TB_Lmax
        TXT_RED_Lmin.Text = R.TB_Lmin


    End Sub
    ''' <summary>
    ''' The thickness limit and thickness step boxes only accept input while slab increase is on. A
    ''' disabled box cannot take focus, so its Validating handler does not run.
    ''' </summary>
    Private Sub CHK_RED_IncreaseSlab_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_RED_IncreaseSlab.CheckedChanged
        If CHK_RED_IncreaseSlab.Checked Then
            TXT_RED_Dmax.Enabled = True
            TXT_RED_DSslab.Enabled = True
        Else
            TXT_RED_Dmax.Enabled = False
            TXT_RED_DSslab.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Fills the slab boxes from R. Setting CHK_RED_IncreaseSlab here raises its CheckedChanged
    ''' handler whenever the value changes, which enables or disables the two thickness boxes to
    ''' match.
    ''' </summary>
    Private Sub Update_SlabRedesignItems(ByVal R As MOD_Redesign.DEEP_Redesign)
        TXT_RED_DSslab.Text = R.SLB_DSslab
        TXT_RED_DS.Text = R.SLB_DS
        TXT_RED_Smax.Text = R.SLB_Smax
        TXT_RED_Smin.Text = R.SLB_Smin
        TXT_RED_Dmax.Text = R.SLB_Dmax
        If R.SLB_Increase Then
            CHK_RED_IncreaseSlab.Checked = True
        Else
            CHK_RED_IncreaseSlab.Checked = False
        End If
        CHK_IgnoreMinReinfocementCol.Checked = R.IgnoreMinColumnReinforcement
    End Sub
    ''' <summary>
    ''' Fills the strut boxes from R. TextBox2 holds STR_Dplus and TextBox1 holds STR_Dminus, the
    ''' same pairing Get_RedesignValues reads back.
    ''' </summary>
    Private Sub Update_StrutRedesignItems(ByVal R As MOD_Redesign.DEEP_Redesign)
        TextBox2.Text = R.STR_Dplus
        TextBox1.Text = R.STR_Dminus
        TXT_RED_DpMax.Text = R.STR_DPmax
        TXT_RED_DPmin.Text = R.STR_DPmin
        TXT_RED_TpMax.Text = R.STR_Tpmax
        TXT_RED_TpMin.Text = R.STR_Tpmin
        TXT_RED_Dtp.Text = R.STR_TP_DT
        TXT_RED_DR.Text = R.STR_DPs
        If R.STR_KeepSame Then
            CHK_STR_KeepSame.Checked = True
        Else
            CHK_STR_KeepSame.Checked = False
        End If
        TXT_STR_KLR.Text = R.STR_KLR_MAX
    End Sub

    ''' <summary>
    ''' The GRB_KeepSame group can only be edited while the strut keep-same option is checked.
    ''' </summary>
    Private Sub CHK_STR_KeepSame_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_STR_KeepSame.CheckedChanged
        If CHK_STR_KeepSame.Checked Then
            GRB_KeepSame.Enabled = True
        Else
            GRB_KeepSame.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared first check for the Validating handlers. It throws, with the message shown by the
    ''' ErrorProvider, when the text is empty, not numeric or negative. Zero passes because only
    ''' values below 0 are rejected, so "-3" throws while "0" is accepted. The text is read
    ''' late-bound from sender, so any control with a Text property works.
    ''' </summary>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        Dim nX As Double
        Dim ErrMsg As String
        ' Make sure the box is not empty. 
        If sender.Text.Length = 0 Then
            Throw New System.Exception("This is a required field")
        End If

        ' Try to convert the value to a number. 
        Dim X As String
        Dim bIsNumber As Boolean
        X = sender.Text
        bIsNumber = IsNumeric(X)
        If (bIsNumber = False) Then
            Throw New System.Exception("Enter a numeric value")
        End If
        If bIsNumber Then
            ' Implicit conversion of text already known to be numeric.
            nX = sender.Text
            If nX < 0 Then
                ErrMsg = "Enter a positive value"
                Throw New System.Exception(ErrMsg)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Looser variant: it turns an empty box into "0" instead of rejecting it, and throws only on
    ''' non-numeric text. It does not check the sign.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        ' Make sure the box is not empty. 
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim X As String
            Dim bIsNumber As Boolean
            X = sender.Text
            bIsNumber = IsNumeric(X)
            If (bIsNumber = False) Then
                Throw New System.Exception("Enter a numeric value")
            End If
        End If


    End Sub

    Private Sub TXT_RED_LMax_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Lmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Rejects a maximum tieback length below the minimum box with a message and an error icon.
    ''' Otherwise, if the value lies outside the typical range for the section's unit system (8 to
    ''' 50 ft, or 2.5 to 18 m), it offers to replace the value with the nearer bound.
    ''' </summary>
    Private Sub TXT_RED_LMax_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Lmax.Validating
        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax, LMin As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            ' Passing ValidatePositiveNumber makes CDbl of this box safe; the partner box may
            ' still throw on CDbl, and that too ends in the Catch below.
            LMax = CDbl(sender.text)
            LMin = CDbl(TXT_RED_Lmin.Text)
            ' Equal values are accepted, since only a strictly smaller maximum is rejected.
            If LMax < LMin Then
                ErrMsg = "Maximum tieback length must be greater than minimum length"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            ' UnitSystem 1 uses foot bounds and any value of 2 or more uses metre bounds.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 50
                Min = 8

                sUnit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                Max = 18
                Min = 2.5
                sUnit = "m"
            End If
            If LMax > Max Then
                ErrMsg = "Typically tiebacks are shorter than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                ' A Yes answer overwrites the box with the bound. A No answer keeps the
                ' out-of-range value, which is still accepted because these prompts do not cancel.
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMax < Min Then
                ErrMsg = "Typically tiebacks are longer than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            ' Cancelling keeps focus in the box until it holds an accepted value; the Validated
            ' handler clears the icon afterwards.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_LMin_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Lmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Mirror of the maximum-length check: a minimum above the maximum box is rejected, and values
    ''' outside the same typical ranges bring up the same replacement offer.
    ''' </summary>
    Private Sub TXT_RED_LMin_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Lmin.Validating
        Dim ErrMsg As String
        Dim nRange As Integer
        Dim LMin, LMax As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMin = CDbl(sender.text)
            LMax = CDbl(TXT_RED_Lmax.Text)
            If LMin > LMax Then
                ErrMsg = "Minimum tieback length must be smaller than maximum length"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 50
                Min = 8

                sUnit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                Max = 18
                Min = 2.5
                sUnit = "m"
            End If

            If LMin > Max Then
                ErrMsg = "Typically tiebacks are shorter than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMin < Min Then
                ErrMsg = "Typically tiebacks are longer than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DL_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DL.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Checks the tieback length step. Here LMin holds the maximum-length box and Ltb the minimum,
    ''' so the step may not exceed the span between them. For example, 30 and 10 give a limit of 20,
    ''' so a step of 25 is rejected. Values outside 1 to 10 ft, or 0.5 to 4 m, bring up the
    ''' replacement offer.
    ''' </summary>
    Private Sub TXT_RED_DL_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DL.Validating
        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax, LMin, lincmax As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMax = CDbl(sender.text)
            LMin = CDbl(TXT_RED_Lmax.Text)
            Dim Ltb As Double = CDbl(TXT_RED_Lmin.Text)
            ' The span is read from the current box texts, so a change to either length box after
            ' this check is not rechecked here.
            lincmax = LMin - Ltb
            If LMax > lincmax Then
                ErrMsg = "Maximum tieback length increase must be smaller than" & lincmax
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 10
                Min = 1

                sUnit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                Max = 4
                Min = 0.5
                sUnit = "m"
            End If

            If LMax > Max Then
                ErrMsg = "Recommended tieback increases must be smaller than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMax < Min Then
                ErrMsg = "Recommended tieback increases must be greater than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_Smax_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Smax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Rebar spacing maximum. It must not fall below the minimum box. The typical range is 4 to 12
    ''' inches, or in metric units 30 and 1.5 divided by the section's conversion factor and rounded
    ''' to whole numbers.
    ''' </summary>
    Private Sub TXT_RED_Smax_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Smax.Validating
        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax, LMin As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Dim dU As Double
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMax = CDbl(sender.text)
            LMin = CDbl(TXT_RED_Smin.Text)
            If LMax < LMin Then
                ErrMsg = "Maximum rebar spacing must be greater than minimum spacing"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 12
                Min = 4

                sUnit = "inches"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                ' 30cm, = 30/2.54
                dU = UnitConvert(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem - 1).D
                Max = Math.Round(30 / dU, 0)
                Min = Math.Round(1.5 / dU, 0)
                ' The unit label comes from the section's ProjectInfo rather than a fixed name.
                sUnit = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitD
            End If
            If LMax > Max Then
                ErrMsg = "Typical rebar spacing is smaller than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMax < Min Then
                ErrMsg = "Typical rebar spacing is greater than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_Smin_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Smin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Rebar spacing minimum: the mirror of the maximum check. It is rejected above the maximum box
    ''' and uses the same typical range and rounding.
    ''' </summary>
    Private Sub TXT_RED_Smin_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Smin.Validating
        Dim ErrMsg As String
        Dim nRange As Integer
        Dim LMin, LMax As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Dim dU As Double = 1
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMin = CDbl(sender.text)
            LMax = CDbl(TXT_RED_Smax.Text)
            If LMin > LMax Then
                ErrMsg = "Minimum rebar spacing must be smaller than maximum spacing"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 12
                Min = 4

                sUnit = "inches"
            End If

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                ' 30cm, = 30/2.54
                dU = UnitConvert(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem - 1).D
                Max = Math.Round(30 / dU, 0)
                Min = Math.Round(1.5 / dU, 0)
                sUnit = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitD
            End If

            If LMin > Max Then
                ErrMsg = "Typical rebar spacing is smaller than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMin < Min Then
                ErrMsg = "Typical rebar spacing is greater than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DS_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DS.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Checks the spacing step. The step may not exceed Smax - Smin, so 12 and 4 give a limit of 8
    ''' and a step of 9 is rejected. The typical step range is 0.5 to 3 in, or 1 and 10 divided by
    ''' the factor and rounded to one decimal, so 2.54 gives 0.4 to 3.9.
    ''' </summary>
    Private Sub TXT_RED_DS_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DS.Validating
        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax, LMin, lincmax As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMax = CDbl(sender.text)
            LMin = CDbl(TXT_RED_Smax.Text)
            Dim Ltb As Double = CDbl(TXT_RED_Smin.Text)
            lincmax = LMin - Ltb
            If LMax > lincmax Then
                ErrMsg = "Maximum rebar spacing increase must be smaller than" & lincmax
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 3
                Min = 0.5

                sUnit = "in"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                Dim dU As Double = UnitConvert(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem - 1).D
                Max = Math.Round(10 / dU, 1)
                Min = Math.Round(1 / dU, 1)
                sUnit = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitD
            End If

            If LMax > Max Then
                ErrMsg = "Recommended rebar spacing increases must be smaller than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMax < Min Then
                ErrMsg = "Recommended rebar spacing increases must be greater than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_Dmax_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Dmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Maximum slab thickness. There is no partner box, only the typical range of 8 to 72 inches,
    ''' or 20 and 200 divided by the factor and rounded to whole numbers (2.54 gives 8 to 79).
    ''' </summary>
    Private Sub TXT_RED_Dmax_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Dmax.Validating
        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax As Double

        Dim Min, Max As Double
        Dim sUnit As String = ""
        Dim dU As Double = 1
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMax = CDbl(sender.text)
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 72
                Min = 8

                sUnit = "inches"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                ' 200cm, = 200/2.54
                dU = UnitConvert(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem - 1).D
                Max = Math.Round(200 / dU, 0)
                Min = Math.Round(20 / dU, 0)
                sUnit = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitD
            End If
            If LMax > Max Then
                ErrMsg = "Typical maximum slab thicnkess is smaller than " & Max & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Max & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Max
                End If
            End If
            If LMax < Min Then
                ErrMsg = "Typical slab thickness is greater than " & Min & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & Min & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If nRange = vbYes Then
                    sender.text = Min
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DSslab_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DSslab.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Slab thickness step, with two tiers. Values outside the hard limits (0.25 to 12 in, or 0.5 /
    ''' factor to 30 / factor) are rejected outright. Values outside the recommended band (0.5 to 3
    ''' in, or 1 / factor to 10 / factor) only bring up the replacement offer.
    ''' </summary>
    Private Sub TXT_RED_DSslab_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DSslab.Validating

        Dim ErrMsg As String = ""
        Dim nRange As Integer
        Dim LMax, LMin As Double

        Dim Min, Max, RecMin As Double
        Dim sUnit As String = ""
        Dim dU As Double = 1
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            LMax = CDbl(sender.Text)
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                Max = 12
                Min = 0.25

                LMin = 3
                RecMin = 0.5
                sUnit = "in"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                ' 30cm, = 30/2.54
                dU = UnitConvert(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem - 1).D
                ' The metric bounds are not rounded, so with a factor of 2.54 the prompt shows
                ' 3.937007874015748 rather than a short figure.
                Max = 30 / dU
                Min = 0.5 / dU
                LMin = 10 / dU
                RecMin = 1 / dU

                sUnit = Project3D.DesignSections(nSectionCur).MyInfo.UnitD
            End If
            If LMax > Max Then
                ErrMsg = "Maximum slab thickness increase must be smaller than " & Max
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            If LMax < Min Then
                ErrMsg = "Minimum slab thickness spacing increase must be smaller than" & Min
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If
            ' LMin here is the recommended upper step, not a value read from another box.
            If LMax > LMin Then
                ErrMsg = "Recommended slab thickness spacing increases must be smaller than " & LMin & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & LMin & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")

                If nRange = vbYes Then
                    sender.text = LMin
                End If
            End If
            If LMax < RecMin Then
                ErrMsg = "Recommended slab thickness increases must be greater than " & RecMin & " " & sUnit & vbCrLf
                ErrMsg = ErrMsg & "Do you want to use " & RecMin & " " & sUnit & "?"
                nRange = MsgBox(ErrMsg, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")

                If nRange = vbYes Then
                    sender.text = RecMin
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_Dplus_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Dplus.Validated, TXT_RED_Dminus.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Shared by the wall offset plus and minus boxes; they need only a non-negative number, with
    ''' no partner or range check.
    ''' </summary>
    Private Sub TXT_RED_Dplus_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Dplus.Validating, TXT_RED_Dminus.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DP_Min_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DPmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Minimum pipe diameter: it may equal but not exceed the maximum box. A CDbl failure on that
    ''' box also cancels this one.
    ''' </summary>
    Private Sub TXT_RED_DP_Min_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DPmin.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dMin, dMax As Double
            dMin = CDbl(sender.text)
            dMax = CDbl(TXT_RED_DpMax.Text)
            If dMin > dMax Then
                Dim ErrMsg As String = "Minimum pipe diameter must be smaller than maximum diameter"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DP_Max_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DpMax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Maximum pipe diameter: it may equal but not fall below the minimum box.
    ''' </summary>
    Private Sub TXT_RED_DP_Max_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DpMax.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dMin, dMax As Double
            dMax = CDbl(sender.text)
            dMin = CDbl(TXT_RED_DPmin.Text)
            If dMax < dMin Then
                Dim ErrMsg As String = "Maximum pipe diameter must be greater than minimum diameter"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_TP_Min_Validated(sender As Object, e As EventArgs) Handles TXT_RED_TpMin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Minimum pipe wall thickness: it may equal but not exceed the maximum box.
    ''' </summary>
    Private Sub TXT_RED_TP_Min_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_TpMin.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dMin, dMax As Double
            dMin = CDbl(sender.text)
            dMax = CDbl(TXT_RED_TpMax.Text)
            If dMin > dMax Then
                Dim ErrMsg As String = "Minimum pipe wall thickness must be smaller than maximum wall thickness"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_TP_Max_Validated(sender As Object, e As EventArgs) Handles TXT_RED_TpMax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' Maximum pipe wall thickness: it may equal but not fall below the minimum box.
    ''' </summary>
    Private Sub TXT_RED_TP_Max_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_TpMax.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dMin, dMax As Double
            dMax = CDbl(sender.text)
            dMin = CDbl(TXT_RED_TpMin.Text)
            If dMax < dMin Then
                Dim ErrMsg As String = "Maximum pipe wall thickness must be greater than minimum wall thickness"
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DTP_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Dtp.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' The wall thickness step may not exceed TpMax - TpMin, for example 0.5 - 0.25 = 0.25. When
    ''' the two are equal the span is 0 and only a step of 0 passes.
    ''' </summary>
    Private Sub TXT_RED_DTP_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_Dtp.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dRange, dMax, dMin As Double
            Dim dInc As Double
            dInc = CDbl(sender.text)
            dMax = CDbl(TXT_RED_TpMax.Text)
            dMin = CDbl(TXT_RED_TpMin.Text)
            dRange = dMax - dMin
            If dInc > dRange Then
                Dim ErrMsg As String = "Wall thickness step increase must be smaller than " & Math.Round(dRange, 3)
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_RED_DR_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim t1 As String
        t1 = sender.text
    End Sub
    ''' <summary>
    ''' The pipe diameter step is limited by the diameter span in the same way, so 12 and 6 allow
    ''' steps up to 6. The message rounds the span to three decimals.
    ''' </summary>
    Private Sub TXT_RED_DR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_RED_DR.Validating
        Try
            ' Validate that the number is valid
            ValidatePositiveNumber(sender)
            Dim dRange, dMax, dMin As Double
            Dim dInc As Double
            dInc = CDbl(sender.text)
            dMax = CDbl(TXT_RED_DpMax.Text)
            dMin = CDbl(TXT_RED_DPmin.Text)
            dRange = dMax - dMin
            If dInc > dRange Then
                Dim ErrMsg As String = "Pipe diameter step increase must be smaller than " & Math.Round(dRange, 3)
                Beep()
                MsgBox(ErrMsg, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New System.Exception(ErrMsg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only after CBX_WL_Validating accepted the text. The bar is looked up by name only when
    ''' an item is selected; with no selection R1 keeps its previous minimum wall bar.
    ''' </summary>
    Private Sub CBX_WLMIN_Validated(sender As Object, e As EventArgs) Handles CBX_WLmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ErrMsg As String
        Dim k As Integer = 0, nI As Integer
        nI = CBX_WLmin.SelectedIndex
        ErrMsg = sender.text
        If nI >= 0 Then
            R1.WL_MinBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, ErrMsg)
        End If
        Me.Invalidate()

    End Sub
    ''' <summary>
    ''' Same lookup for the maximum wall bar, stored in R1.WL_MaxBar.
    ''' </summary>
    Private Sub CBX_WLMAX_Validated(sender As Object, e As EventArgs) Handles CBX_WLmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ErrMsg As String
        Dim k As Integer = 0, nI As Integer
        nI = CBX_WLmax.SelectedIndex
        ErrMsg = sender.text
        If nI >= 0 Then
            R1.WL_MaxBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, ErrMsg)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same lookup for the minimum slab bar, stored in R1.SLB_MinBar.
    ''' </summary>
    Private Sub CBX_SLMIN_Validated(sender As Object, e As EventArgs) Handles CBX_RSL_MIN.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ErrMsg As String
        Dim k As Integer = 0, nI As Integer
        nI = CBX_RSL_MIN.SelectedIndex
        ErrMsg = sender.text
        If nI >= 0 Then
            R1.SLB_MinBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, ErrMsg)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Same lookup for the maximum slab bar, stored in R1.SLB_MaxBar.
    ''' </summary>
    Private Sub CBX_SLMAX_Validated(sender As Object, e As EventArgs) Handles CBX_RSL_MAX.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ErrMsg As String
        Dim k As Integer = 0, nI As Integer
        nI = CBX_RSL_MAX.SelectedIndex
        ErrMsg = sender.text
        If nI >= 0 Then
            R1.SLB_MaxBar = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, ErrMsg)
        End If
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Shared by all four rebar combos. The typed text must match one of the list items, ignoring
    ''' case through CompareMethod.Text. A combo with no items rejects every entry.
    ''' </summary>
    Private Sub CBX_WL_Validating(sender As Object, e As CancelEventArgs) Handles CBX_WLmin.Validating, CBX_WLmax.Validating, CBX_RSL_MAX.Validating,
        CBX_RSL_MIN.Validating
        Try
            Dim strn As String
            Dim nS As Integer = sender.Items.Count - 1
            strn = sender.Text
            For i As Integer = 0 To nS
                Dim strn0 As String = sender.Items(i)
                If StrComp(strn, strn0, CompareMethod.Text) = 0 Then
                    ' Exit Try leaves the block and skips the Throw below, so a match is accepted
                    ' without touching the error icon.
                    Exit Try
                End If
            Next
            strn = "Rebar Designation is not available." & vbCrLf
            strn = strn & "Enter Appropriate Rebar Designation."
            Throw New System.Exception(strn)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' Sets VoiceOffForForm while the form is loaded; the VisibleChanged handler clears it once the
    ''' form is hidden by OK or Cancel.
    ''' </summary>
    Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
