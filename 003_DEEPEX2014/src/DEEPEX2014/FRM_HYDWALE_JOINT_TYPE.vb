' Shows a modal dialog for editing the dimensions and type of a hydraulic wale joint. The
' object-taking constructor copies the joint's values into the controls, sets length and diameter
' unit labels from the project info, shows the form modally, and writes the edited values back
' only when OK passed validation. The other constructor builds the form without showing it, only
' to register its controls into an XML document. Changing the joint type swaps the diagram picture
' and shows or hides the L3 and pin-offset panels.
Namespace DEEPEX2014
Public Class FRM_HYDWALE_JOINT_TYPE
    Public GetValues As Boolean


    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' The whole edit cycle runs inside the constructor: ShowDialog blocks until OK or Cancel hides
    ''' the form, then GetValues decides whether the values are copied back into JD.
    ''' </summary>
    Public Sub New(ByRef JD As Object)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' All pictures dock left, so whichever one the joint-type handler makes visible fills the
        ' same slot.
        PIC_0.Dock = DockStyle.Left
        PIC_1.Dock = DockStyle.Left
        PIC_2.Dock = DockStyle.Left
        PIC_3.Dock = DockStyle.Left
        PIC_4.Dock = DockStyle.Left
        UpdateFRM(JD)
        UpdateUnits(MOD_3D_Project.Project3D.GeneralInfo)
        ShowDialog()
        If GetValues Then
            GetFRM(JD)
        End If
    End Sub
    ''' <summary>
    ''' Locale failures are swallowed, so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateFRM(ByRef J As MOD_HydraulicWales.JointDimensions)
        With J
            ' Setting SelectedIndex raises SelectedIndexChanged, so the picture and panels match
            ' the stored type before the dialog appears.
            CBX_MainJointType.SelectedIndex = .Type
            TXT_J_L1.Text = CStr(.Linner)
            TXT_JL_2.Text = CStr(.LbaseFlange)
            TXT_JL_L3.Text = CStr(.Louter)
            TXT_JL_B.Text = CStr(.Width)
            TXT_JL_PIN.Text = CStr(.Dpin)
            TXT_JL_PinOffset.Text = CStr(.PinOffset)
        End With
    End Sub

    Private Sub GetFRM(ByRef J As MOD_HydraulicWales.JointDimensions)
        With J
            ' Type is stored as the combo index, so the order of the combo items must match the
            ' type numbering.
            .Type = CBX_MainJointType.SelectedIndex
            ' BTNOk_Click has already parsed every box with the same CDbl conversion, so these
            ' conversions succeed.
            .Linner = CDbl(TXT_J_L1.Text)
            .LbaseFlange = CDbl(TXT_JL_2.Text)
            .Louter = CDbl(TXT_JL_L3.Text)
            .Width = CDbl(TXT_JL_B.Text)
            .Dpin = CDbl(TXT_JL_PIN.Text)
            .PinOffset = CDbl(TXT_JL_PinOffset.Text)
        End With
    End Sub


    Private Sub UpdateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        LAB_L8.Text = MyI.UnitL
        LAB_L9.Text = MyI.UnitL
        LAB_L10.Text = MyI.UnitL
        LAB_L11.Text = MyI.UnitL
        LAB_L14.Text = MyI.UnitL
        LAB_DX1.Text = MyI.UnitD
    End Sub

    Private Sub CBX_MainJointType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_MainJointType.SelectedIndexChanged
        ' Booleans start False, so each case sets only what it shows. For example, index 3 shows
        ' PIC_3 and the pin-offset panel and hides the L3 panel. Any index outside 0 to 4, such as
        ' -1, hides every picture and the pin-offset panel but keeps L3 visible.
        Dim DRAW_JOINT_CLASSIC, DRAW_JOINT_SINGLE_PIN, DRAW_JOINT_DOUBLE_PIN, DRAW_JOINT_TYPE_0, DRAW_JOINT_TYPE_EXTERNAL_SINGLE_PIN_CUT, ShowPAN_L3, ShowPAN_PinOffset As Boolean
        ShowPAN_L3 = True
        Select Case Me.CBX_MainJointType.SelectedIndex
            Case 0
                DRAW_JOINT_TYPE_0 = True
            Case 1
                DRAW_JOINT_CLASSIC = True
            Case 2
                DRAW_JOINT_DOUBLE_PIN = True
                ShowPAN_PinOffset = True
            Case 3
                DRAW_JOINT_SINGLE_PIN = True
                ShowPAN_L3 = False
                ShowPAN_PinOffset = True
            Case 4
                DRAW_JOINT_TYPE_EXTERNAL_SINGLE_PIN_CUT = True
                ShowPAN_PinOffset = True
        End Select
        PIC_0.Visible = DRAW_JOINT_TYPE_0
        PIC_1.Visible = DRAW_JOINT_CLASSIC
        PIC_2.Visible = DRAW_JOINT_DOUBLE_PIN
        PIC_3.Visible = DRAW_JOINT_SINGLE_PIN
        PIC_4.Visible = DRAW_JOINT_TYPE_EXTERNAL_SINGLE_PIN_CUT
        PAN_L3.Visible = ShowPAN_L3
        PAN_PinOffset.Visible = ShowPAN_PinOffset
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' AndAlso stops at the first invalid box, which IsValidNumber has focused and selected,
        ' and the dialog stays open with GetValues still False.
        If Not (IsValidNumber(TXT_J_L1) AndAlso IsValidNumber(TXT_JL_2) AndAlso IsValidNumber(TXT_JL_L3) AndAlso IsValidNumber(TXT_JL_B) AndAlso IsValidNumber(TXT_JL_PIN) AndAlso IsValidNumber(TXT_JL_PinOffset)) Then
            Exit Sub
        End If
        GetValues = True
        ' Hide ends ShowDialog while the controls stay readable for GetFRM.
        Me.Hide()
    End Sub

    Private Function IsValidNumber(ByVal T As TextBox) As Boolean
        Try
            Dim v As Double = CDbl(T.Text)
            Return True
        Catch ex As Exception
            T.Focus()
            T.SelectAll()
            Return False
        End Try
    End Function

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' GetValues stays False, so the constructor discards the edits.
        Me.Hide()
    End Sub
End Class
End Namespace
