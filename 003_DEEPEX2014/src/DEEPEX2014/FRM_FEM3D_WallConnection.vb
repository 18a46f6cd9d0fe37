' Loads a wall connection's type and six spring stiffnesses into a modal dialog, labelled in the
' project's units. The caller's object is overwritten only when OK passes validation. Cancel
' leaves it unchanged.
Imports DEEPEX2014.MOD_WallPerimeters
Namespace DEEPEX2014
''' <summary>
''' Form for user to set the connection type and spring stiffnesses of a wall to wall connection
''' </summary>
Public Class FRM_FEM3D_WallConnection
    ''' <summary>
    ''' Stays False unless OK succeeds, so cancelling skips the copy back into the object.
    ''' </summary>
    Public GetVals As Boolean = False
    Friend Sub New(ByRef o As FEM3D_WallConnection, ByVal OptEnableType As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.GroupBox1.Enabled = OptEnableType
        ' Setting the type index here fires the selection handler, so the user group's enabled
        ' state matches the loaded type.
        Me.updateFRM(o, MOD_3D_Project.Project3D.GeneralInfo)
        Me.ShowDialog()

        ' Runs after the dialog is hidden, while its controls still hold the edited values.
        If GetVals Then
            getFRM(o)
        End If
    End Sub

    Private Sub CBX_CON_StartFIX_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CON_StartFIX.SelectedIndexChanged
        Dim tipo As Integer = Me.CBX_CON_StartFIX.SelectedIndex
        ' Only index 3 enables the user stiffness group; every other index disables it.
        Select Case tipo = 3
            Case True
                Me.GRB_USER.Enabled = True
            Case False
                Me.GRB_USER.Enabled = False
        End Select
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' Every box must be numeric before the CDbl conversions in getFRM run.
        If Not (IsNumeric(Me.TXT_Kx.Text) AndAlso IsNumeric(Me.TXT_Ky.Text) AndAlso IsNumeric(Me.TXT_Kz.Text) AndAlso
                IsNumeric(Me.TXT_KxR.Text) AndAlso IsNumeric(Me.TXT_KyR.Text) AndAlso IsNumeric(Me.TXT_KzR.Text)) Then
            MsgBox("Please enter a numeric value for every stiffness.", MsgBoxStyle.Exclamation)
            Return
        End If
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub updateFRM(ByRef o As FEM3D_WallConnection, ByRef MyI As MODprojectInfo.ProjectInformation)
        Me.CBX_CON_StartFIX.SelectedIndex = o.TYPE
        Me.TXT_Kx.Text = o.Kx
        Me.TXT_Ky.Text = o.Ky
        Me.TXT_Kz.Text = o.Kz
        Me.TXT_KxR.Text = o.KxROT
        Me.TXT_KyR.Text = o.kyROT
        Me.TXT_KzR.Text = o.KzROT

        Dim unit As String
        ' Translational stiffness is force per length per length, e.g. kN and m give "kN/m/m".
        unit = MyI.UnitF + "/" + MyI.UnitL + "/" + MyI.UnitL
        Me.LAB_L1.Text = unit
        Me.LAB_L2.Text = unit
        Me.LAB_L3.Text = unit

        unit = MyI.UnitM + "/rad/" + MyI.UnitL
        Me.LAB_R1.Text = unit
        Me.LAB_R2.Text = unit
        Me.LAB_R3.Text = unit
    End Sub


    Private Sub getFRM(ByRef o As FEM3D_WallConnection)
        o.TYPE = Me.CBX_CON_StartFIX.SelectedIndex
        o.Kx = CDbl(Me.TXT_Kx.Text)
        o.Ky = CDbl(Me.TXT_Ky.Text)
        o.Kz = CDbl(Me.TXT_Kz.Text)
        o.KxROT = CDbl(Me.TXT_KxR.Text)
        o.kyROT = CDbl(Me.TXT_KyR.Text)
        o.KzROT = CDbl(Me.TXT_KzR.Text)
    End Sub

    ''' <summary>
    ''' Hiding ends ShowDialog with GetVals still False.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
