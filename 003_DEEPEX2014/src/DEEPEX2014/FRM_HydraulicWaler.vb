' Edits a project's hydraulic walers in a modal dialog that works on a separate list, HW, and
' hands it back to Project3D only when GetValues is set. UpdateFRM copies one waler into the edit
' controls. Each text box then uses a Validating/Validated pair. Validating rejects bad text by
' cancelling and showing an ErrorProvider message. Validated clears the message and writes the
' text into HW at LST_Wales.SelectedIndex. This only works while HW and LST_Wales hold the same
' walers in the same order.
Imports DEEPEX2014.MOD_HydraulicWales

Namespace DEEPEX2014
Partial Public Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    Friend WithEvents CHK_HYDinn_Double As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_JackDES As System.Windows.Forms.TextBox
    Friend WithEvents BTN_JackToDabase As Elegant.Ui.Button
    Friend WithEvents BTN_JackFromDatabase As Elegant.Ui.Button
    Friend WithEvents CHK_SpecifyJointShearCap As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_JOINT_VCAP As System.Windows.Forms.Panel
    Friend WithEvents LAB_F3 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_VCAP_JALL As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents LAB_F4 As System.Windows.Forms.Label
    Friend WithEvents TXT_VCAP_JULT As System.Windows.Forms.TextBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Working list that every edit handler indexes by LST_Wales.SelectedIndex, so its order must
    ''' match the list box rows; the project list is replaced by it only after an accepted dialog.
    ''' </summary>
    Friend HW As New List(Of HydraulicWale)
    ''' <summary>
    ''' Stays -1 unless the dialog is accepted, when it takes LST_STDL.SelectedIndex (still -1 if no
    ''' standard length row is selected).
    ''' </summary>
    Public nSelected As Integer = -1
    ''' <summary>
    ''' Holds each listed waler's position in the project list, e.g. 0, 1, 2 for three walers.
    ''' </summary>
    Public Lindx As New List(Of Double)

    ''' <summary>
    ''' Builds and localizes the form, then records its controls into node of xDoc; it loads no
    ''' walers and does not show the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' Runs after InitializeComponent so that the controls it records already exist.
        AddControlFormToXml(Me, xDoc, node)


    End Sub

    ''' <summary>
    ''' Loads copies of the project's walers into the working list, runs the dialog modally and writes the
    ''' list back only if GetValues was set. iW must be a row loaded here (row 0 of a new waler when there is none).
    ''' </summary>
    Public Sub New(ByRef iW As Integer)
        InitializeComponent()
        InitFormLocale()
        ' Unit captions are set before any waler values are shown next to them.
        UpdateMyUnits(Project3D.GeneralInfo)

        ' HW is filled from CloneList, so edits made in the dialog act on its result and the
        ' project list is left as is until the write-back below.
        If Not IsNothing(Project3D.HydraulicWalers) Then HW.AddRange(HydraulicWale.CloneList(Project3D.HydraulicWalers))
        If Not IsNothing(Project3D.HydraulicWalers) Then
            Dim i As Integer = -1
            For Each hws In Project3D.HydraulicWalers
                i += 1
                ' Names are added in the same order as HW, which keeps list row i and HW(i) the
                ' same waler.
                LST_Wales.Items.Add(hws.Name)
                Lindx.Add(i)
            Next
        End If
        ' With no waler yet the dialog starts on a new one, as the edit boxes need a row.
        If HW.Count = 0 Then RBTN_New1_Click(Nothing, Nothing)
        ' The ListBox throws ArgumentOutOfRangeException if iW is below -1 or not less than the
        ' number of rows.
        LST_Wales.SelectedIndex = iW

        ' ShowDialog blocks until the form closes, so the write-back below runs only after the
        ' user is done and the constructor returns only then.
        Me.ShowDialog()
        If GetValues Then
            ' Clearing and refilling keeps the same list object, so anything else holding
            ' Project3D.HydraulicWalers sees the edited walers.
            Project3D.HydraulicWalers.Clear()
            Project3D.HydraulicWalers.AddRange(HW)
            nSelected = LST_STDL.SelectedIndex
        End If

    End Sub
    Private Sub InitFormLocale()
        'set language
        Try
            ' Any localization failure is swallowed and the form keeps its current texts.
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CHK_UseMultBeams_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseMultBeams.CheckedChanged
        ' Fires both for user clicks and when UpdateFRM sets Checked, so the panel always follows
        ' the box.
        PAN_MULT2.Visible = CHK_UseMultBeams.Checked
    End Sub

    Private Sub CHK_UseTrans_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseTrans.CheckedChanged
        PAN_TRANS.Visible = CHK_UseTrans.Checked
    End Sub

    ''' <summary>
    ''' Copies the project's length (L), moment (M) and force (F) unit strings into the unit
    ''' captions beside the inputs.
    ''' </summary>
    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        LAB_M1.Text = MyI.UnitM
        LAB_M2.Text = MyI.UnitM
        LAB_M4.Text = MyI.UnitM
        LAB_M5.Text = MyI.UnitM
        LAB_M6.Text = MyI.UnitM
        LAB_M7.Text = MyI.UnitM
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
    End Sub

    ''' <summary>
    ''' Fills the edit controls from one waler; numeric properties go into Text through implicit
    ''' conversion. Standard lengths are shown with the length unit, e.g. 3.5 with unit m gives "3.5
    ''' m". When there are none, the list and its text box are disabled, so TXT_Lstandard_Validated
    ''' cannot index an empty STDL.
    ''' </summary>
    Private Sub UpdateFRM(ByRef H As HydraulicWale)
        TXT_Name.Text = H.Name
        TXT_MainSection.Text = H.MainSection.Section
        TXT_Manufacturer.Text = H.Manufacturer
        TXT_HYDinn.Text = H.HYDinn.Section
        TXT_HYDout.Text = H.HYDout.Section
        TXT_TRANS.Text = H.TRANS.Section
        TXT_Ltrans.Text = H.Ltrans
        TXT_JointMall.Text = H.JointCapMALL
        TXT_JointMult.Text = H.JointCapMULT
        TXT_JointMout_all.Text = H.JointCapMout_ALL
        TXT_JointMout_ULT.Text = H.JointCapMout_ULT
        TXT_HYD_Lmax.Text = H.HYD_Lmax
        TXT_HYD_Lmin.Text = H.HYD_Lmin
        TXT_HYD_Lout.Text = H.HYDout_L
        TXT_Fall.Text = H.HYD_PmaxALL
        TXT_Fmax.Text = H.HYD_PmaxULT
        TXT_HYDout_Mult.Text = H.HYDout_MmaxULT
        TXT_HYDout_Mall.Text = H.HYDout_MmaxALL
        ' Setting Checked raises CheckedChanged but not Click, so loading a waler updates the
        ' panel without writing back into HW.
        CHK_UseMultBeams.Checked = H.UseMultipleBeams
        TXT_Nbeams.Text = H.nBeams
        TXT_C.Text = H.Cclear
        CHK_UseTrans.Checked = H.HasTransition
        ' A programmatic index change raises CBX_JackType_SelectedIndexChanged, which shows or
        ' hides the jack panels for this waler.
        CBX_JackType.SelectedIndex = H.JackType
        BTN_FreeColor.BackColor = H.MyColor
        BTN_FreeColor.BackColor = H.MyColor
        LST_STDL.Items.Clear()
        If H.STDL.Count > 0 Then
            For i = 0 To H.STDL.Count - 1
                LST_STDL.Items.Add(H.STDL(i) & " " & Project3D.GeneralInfo.UnitL)
            Next
            LST_STDL.SelectedIndex = 0
            LST_STDL.Enabled = True
            TXT_Lstandard.Enabled = True
        Else
            TXT_Lstandard.Enabled = False
            LST_STDL.Enabled = False
        End If
        TXT_Lpin.Text = H.LpinOffset
        CHK_ShowJoint.Checked = H.IncludeJointDetails
        CHK_EnableEndJoint.Checked = H.EndJointTypeOptionAvailable
        CBX_JD_START.SelectedIndex = H.StartJoint.Type
        CBX_JD_MAIN.SelectedIndex = H.MainJoint.Type
        CBX_JD_END.SelectedIndex = H.EndJoint.Type
        CHK_HYDinn_Double.Checked = H.HYDinn_IsDoubleMember
        TXT_JackDES.Text = H.JackDesignation
        TXT_VCAP_JALL.Text = H.VCAP_JOINT_ALL
        TXT_VCAP_JULT.Text = H.VCAP_JOINT_ULT
    End Sub

    ''' <summary>
    ''' Jack type index 2 hides the jack section panel and three group boxes; any other index shows
    ''' them.
    ''' </summary>
    Private Sub CBX_JackType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_JackType.SelectedIndexChanged
        Dim Vis As Object = True
        If CBX_JackType.SelectedIndex = 2 Then Vis = False
        PAN_JackSecs.Visible = Vis
        GroupBox5.Visible = Vis
        GroupBox6.Visible = Vis
        GroupBox8.Visible = Vis

    End Sub

    ''' <summary>
    ''' Stores the jack type only when focus leaves the combo, not on each selection change.
    ''' </summary>
    Private Sub CBX_JackType_Validated(sender As Object, e As System.EventArgs) Handles CBX_JackType.Validated
        Dim j As Integer = LST_Wales.SelectedIndex
        HW(j).JackType = CBX_JackType.SelectedIndex
    End Sub

    ''' <summary>
    ''' Click comes only from the user, so the flag is stored in HW only for user changes, unlike
    ''' CheckedChanged.
    ''' </summary>
    Private Sub CHK_UseMultBeams_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseMultBeams.Click
        Dim i As Integer = LST_Wales.SelectedIndex
        HW(i).UseMultipleBeams = CHK_UseMultBeams.Checked
        PAN_MULT2.Visible = CHK_UseMultBeams.Checked
    End Sub

    ''' <summary>
    ''' Validated runs only if Validating did not cancel, so the text here is a number of 0 or more;
    ''' it is assigned straight to the property.
    ''' </summary>
    Private Sub TXT_C_Validated(sender As Object, e As System.EventArgs) Handles TXT_C.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        HW(j).Cclear = sender.text

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Any exception from ValidateNumber or from CDbl, or a negative value, cancels the focus
    ''' change and shows the message. For example, "-2" gives "Value must be 0 or greater." and
    ''' focus stays in the box.
    ''' </summary>
    Private Sub TXT_C_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_C.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Nbeams_Validated(sender As Object, e As System.EventArgs) Handles TXT_Nbeams.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' Int rounds down and Max keeps at least one beam, e.g. "2.7" gives 2 and "0.4" gives 1;
        ' the box is then rewritten to the stored count.
        HW(j).nBeams = Math.Max(Int(sender.Text), 1)
        sender.text = HW(j).nBeams

        Me.Invalidate()
    End Sub

    Private Sub TXT_Nbeams_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Nbeams.Validating
        Try
            ' Only ValidatePositiveNumber guards this box, and the handler catches whatever it
            ' throws.
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Fall_Validated(sender As Object, e As System.EventArgs) Handles TXT_Fall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' Allowable jack force from TXT_Fall goes to HYD_PmaxALL.
        HW(j).HYD_PmaxALL = sender.text

        Me.Invalidate()
    End Sub

    Private Sub TXT_Fall_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Fall.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Fmax_Validated(sender As Object, e As System.EventArgs) Handles TXT_Fmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' Ultimate jack force from TXT_Fmax goes to HYD_PmaxULT.
        HW(j).HYD_PmaxULT = sender.text

        Me.Invalidate()
    End Sub

    Private Sub TXT_Fmax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Fmax.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_HYD_Lmin_Validated(sender As Object, e As System.EventArgs) Handles TXT_HYD_Lmin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' The minimum jack length is stored without any check against HYD_Lmax.
        HW(j).HYD_Lmin = sender.text

        Me.Invalidate()
    End Sub

    Private Sub TXT_HYD_Lmin_Validating1(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lmin.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_HYD_Lmax_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_HYD_Lmax.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' The maximum jack length is stored without any check against HYD_Lmin.
        HW(j).HYD_Lmax = sender.text

        Me.Invalidate()
    End Sub

    Private Sub TXT_HYD_Lmax_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_HYD_Lmax.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_HYD_Lpin_Validated(sender As Object, e As System.EventArgs) Handles TXT_Lpin.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        ' The pin offset from TXT_Lpin is stored in LpinOffset.
        HW(j).LpinOffset = sender.text

        Me.Invalidate()
    End Sub

    Private Sub TXT_HYD_Lpin_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Lpin.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double = CDbl(sender.text)
            If d < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the standard length at the selected LST_STDL row and redraws that row with the
    ''' unit, e.g. "4" with unit m gives "4 m". It needs a selected row, which UpdateFRM provides by
    ''' selecting row 0 whenever lengths exist.
    ''' </summary>
    Private Sub TXT_Lstandard_Validated(sender As Object, e As System.EventArgs) Handles TXT_Lstandard.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim j As Integer = LST_Wales.SelectedIndex
        Dim i = LST_STDL.SelectedIndex
        HW(j).STDL(i) = sender.text
        LST_STDL.Items(i) = HW(j).STDL(i) & " " & Project3D.GeneralInfo.UnitL

        Me.Invalidate()
    End Sub


End Class
End Namespace
