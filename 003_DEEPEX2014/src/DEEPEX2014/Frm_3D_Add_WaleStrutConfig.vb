Imports System.ComponentModel
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class FRM_3D_Add_WaleStrutConfig
    Public GetVals As Integer   '-1 if validated
    Public TYPE_CONFIG As Integer = -1 '1: single strut, 2: two struts, 3: three struts
    Public WaleSecIndx As Integer 'index of wale section
    Public StrutSecIndx As Integer 'index of strut section
    Public L As Double 'Wale length
    Public HOR_SPACE As Double 'Horizontal strut spacing
    Public OptAddMult As Boolean 'Add multiple at once


    ''' <summary>
    ''' Builds the form without showing it or filling the section lists.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer. 
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Call InitFormLocale(Me)
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    Sub New()
        'This Constructor Shows the dialog and outputs values
        ' This call is required by the designer. 
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        Call InitFormLocale(Me)
        Call UpdateSTRsections()
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        Call InitTypVals()
        ' Hide ends the modal loop, so ShowDialog returns here and the results are copied to the
        ' shared configuration only when GetVals is non-zero.
        Me.ShowDialog()
        If Not GetVals = 0 Then
            'Something to Output
            Call GetForm()
            Project3D_Utilities.WaleStrutAddConfiguration.TYPE_CONFIG = TYPE_CONFIG
            Project3D_Utilities.WaleStrutAddConfiguration.L = L
            Project3D_Utilities.WaleStrutAddConfiguration.OptAddMult = CHK_ADD_MULT.Checked
            Project3D_Utilities.WaleStrutAddConfiguration.HOR_SPACE = HOR_SPACE

            Project3D_Utilities.WaleStrutAddConfiguration.WaleSecIndx = WaleSecIndx
            Project3D_Utilities.WaleStrutAddConfiguration.StutSecIndx = StrutSecIndx
        End If
    End Sub

    Private Sub InitTypVals()
        RB_TYPE_2.Checked = True
        Dim DEF_L As Double = 28
        Dim DEF_DY As Double = 20
        ' Unit systems above 1 get defaults of 8 and 6 instead of 28 and 20.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            DEF_L = 8
            DEF_DY = 6
        End If
        TXT_HOR_SP.Text = DEF_DY
        TXT_L.Text = DEF_L
    End Sub
    Private Sub UpdateSTRsections()
        For i = 0 To Project3D.WaleSections.Count - 1
            CBX_WaleSection.Items.Add(Project3D.WaleSections(i).Name)
        Next
        For i = 0 To Project3D.Struts.GetUpperBound(0)

            CBX_StrutSection.Items.Add(Project3D.Struts(i).Name)
        Next
        ' The combo index is the position in WaleSections or Struts, so it can be stored as an
        ' index. Both lists must hold at least one section, or setting index 0 throws.
        CBX_WaleSection.SelectedIndex = 0
        CBX_StrutSection.SelectedIndex = 0
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not IsNumeric(TXT_L.Text) OrElse Not IsNumeric(TXT_HOR_SP.Text) Then Exit Sub
        ' True stored in an Integer becomes -1, so OK sets the "-1 if validated" flag; Cancel or
        ' closing the window leaves GetVals at 0.
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub GetForm()
        If RB_TYPE_1.Checked Then TYPE_CONFIG = 1
        If RB_TYPE_2.Checked Then TYPE_CONFIG = 2
        If RB_TYPE_3.Checked Then TYPE_CONFIG = 3
        L = TXT_L.Text
        HOR_SPACE = TXT_HOR_SP.Text
        OptAddMult = CHK_ADD_MULT.Checked
        StrutSecIndx = CBX_StrutSection.SelectedIndex
        WaleSecIndx = CBX_WaleSection.SelectedIndex
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
