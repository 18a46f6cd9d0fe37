' Edits the building damage calculation settings in a modal dialog. The parameterless constructor
' copies BuildingDamageCalc into the controls and shows the form. Only if OK was pressed does it
' copy the values back and reset every building's wall damage results and summary. OK and Cancel
' both hide the form, which ends ShowDialog, and getVals tells the two apart. The other
' constructor only localizes the form and passes it to AddControlFormToXml with the XML node,
' without showing it.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_BuildingDamageCalculato

    ''' <summary>
    ''' Set only by OK, so Cancel or closing the window leaves the settings unchanged.
    ''' </summary>
    Public getVals As Boolean

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale(Me)
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Call InitFormLocale(Me)

        Call UpdateFRM(BuildingDamageCalc)
        Me.ShowDialog()
        If getVals Then
            Call GetForm(BuildingDamageCalc)
            For Each B As Building In Project3D.Buildings
                B.WallDamageResults.Clear()
                B.WallDamageSummary = New Building_SettlementDamage
            Next
        End If

    End Sub

    Private Sub UpdateFRM(ByRef b As BuildingDamageCalculator)

        ' Damage methods are kept as codes 0, 1 and 2, one per checkbox, and GetForm writes back
        ' the same codes.
        If b.DamageMethods.Contains(0) Then CHK_CrackWidth.Checked = True
        If b.DamageMethods.Contains(1) Then CHK_BoscardinCording.Checked = True
        If b.DamageMethods.Contains(2) Then CHK_Burland.Checked = True
        TXT_EXP.Text = b.EXP1
        TXT_THETA.Text = b.THETAdist
        TXT_DL.Text = b.DL1
        LAB_L1.Text = Project3D.GeneralInfo.UnitL

        CBX_MethodDX.SelectedIndex = b.GlobalSettlementOptions.MethodExtrapolateDX
        ' This overwrites the THETAdist value shown above, so the box ends up holding
        ' UserDistributionAngle, and GetForm writes it to both fields.
        TXT_THETA.Text = b.GlobalSettlementOptions.UserDistributionAngle
        CHK_OnlyLastStage.Checked = b.ExamineOnlyLastStageForStructures

    End Sub

    Private Sub GetForm(ByRef B As BuildingDamageCalculator)
        ' Clearing first drops unchecked methods, and the list is rebuilt in the order 0, 1, 2.
        B.DamageMethods.Clear()
        If CHK_CrackWidth.Checked Then B.DamageMethods.Add(0)
        If CHK_BoscardinCording.Checked Then B.DamageMethods.Add(1)
        If CHK_Burland.Checked Then B.DamageMethods.Add(2)

        B.EXP1 = TXT_EXP.Text
        B.THETAdist = TXT_THETA.Text
        B.DL1 = TXT_DL.Text
        B.GlobalSettlementOptions.MethodExtrapolateDX = CBX_MethodDX.SelectedIndex
        B.GlobalSettlementOptions.UserDistributionAngle = TXT_THETA.Text
        B.ExamineOnlyLastStageForStructures = CHK_OnlyLastStage.Checked

    End Sub


    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click

        getVals = True

        Me.Hide()

    End Sub

    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load

        VoiceOffForForm = True

    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            ' VoiceOffForForm stays True from load until the form is hidden by OK or Cancel.
            VoiceOffForForm = False
        End If
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

    Private Sub CBX_MethodDX_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MethodDX.SelectedIndexChanged
        ' Only the option at index 2 shows the distribution panel.
        If CBX_MethodDX.SelectedIndex = 2 Then
            PAN_Dist.Visible = True
        Else
            PAN_Dist.Visible = False
        End If
    End Sub
End Class
End Namespace
