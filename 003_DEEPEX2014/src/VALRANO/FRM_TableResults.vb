Imports Networker
Imports YieldPointLink
Imports netDxf.Units
Imports System.Xml


Namespace VALRANO
Partial Public Class FRM_TableResults
    Inherits System.Windows.Forms.Form

    Private WithEvents Panel4 As Elegant.Ui.Panel
    Private WithEvents Panel3 As Elegant.Ui.Panel
    Private WithEvents Label5 As Elegant.Ui.Label
    Private WithEvents Label6 As Elegant.Ui.Label
    Private WithEvents Txt_Water2 As Elegant.Ui.TextBox
    Private WithEvents Txt_EQ2 As Elegant.Ui.TextBox
    Private WithEvents Btn_CalcRight As Elegant.Ui.Button
    Private WithEvents Txt_Surch2 As Elegant.Ui.TextBox
    Private WithEvents Txt_Soil2 As Elegant.Ui.TextBox
    Private WithEvents Txt_Water1 As Elegant.Ui.TextBox
    Private WithEvents Txt_EQ1 As Elegant.Ui.TextBox
    Private WithEvents Txt_Surch1 As Elegant.Ui.TextBox
    Private WithEvents Txt_Soil1 As Elegant.Ui.TextBox
    Private WithEvents Btn_CalcLeft As Elegant.Ui.Button
    Private WithEvents Txt_SecRight As Elegant.Ui.TextBox
    Private WithEvents Txt_FirstRight As Elegant.Ui.TextBox
    Private WithEvents Txt_SecLeft As Elegant.Ui.TextBox
    Private WithEvents Txt_FirstLeft As Elegant.Ui.TextBox
    Friend WithEvents Tab_FEMs As System.Windows.Forms.TabPage
    Friend WithEvents DGV_FEMs As System.Windows.Forms.DataGridView
    Friend WithEvents TAB_Envelope As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_GEN_ENV As System.Windows.Forms.Button
    Friend WithEvents CBX_ST2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9b As System.Windows.Forms.Label
    Friend WithEvents CBX_ST1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8b As System.Windows.Forms.Label
    Friend WithEvents DGV_ENV_CUSTOM As System.Windows.Forms.DataGridView
    Friend WithEvents CHK_ReportUnitL As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_GenUltimateEnvelope As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_SUPELEMENT As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_SUPELEM_ULT_ENV As System.Windows.Forms.CheckBox
    Friend WithEvents BTN_GEN_SUPELEM_ENVELOPE As System.Windows.Forms.Button
    Friend WithEvents CBX_SUPELEM_ST2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_SUPELEM_ST1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_SUPELEMENT As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_COPY_DGR_SUPELEM As System.Windows.Forms.Button
    Friend WithEvents BTN_COPY_ENV As System.Windows.Forms.Button
    Friend WithEvents CHK_SUPELEM_ALL As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_F9 As System.Windows.Forms.Label
    Private WithEvents TXT_WaveL As Elegant.Ui.TextBox
    Friend WithEvents Label12W As System.Windows.Forms.Label
    Friend WithEvents LAB_F10 As System.Windows.Forms.Label
    Private WithEvents TXT_WaveR As Elegant.Ui.TextBox
    Friend WithEvents Label12WF As System.Windows.Forms.Label

    ''' <summary>
    ''' Localization-only constructor: it records the form's captions into xDoc under node and loads
    ''' no design data.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'XML LOCALE
        InitFormLocale()
        Dim nodeToAdd As XmlElement
        nodeToAdd = MOD_Localization.AddControlFormToXml(Me, xDoc, node)
        ' Every item in CNTM_Right must be a ToolStripMenuItem, because the loop casts each one.
        For Each item As ToolStripMenuItem In CNTM_Right.Items
            ' Menu captions nest under the form's own node returned above, not under node.
            MOD_Localization.RecurseToolMenuItemItemXml(item, xDoc, nodeToAdd)
        Next


    End Sub

    ''' <summary>
    ''' nDS, nW and iST must be valid indices. The lookups below run outside the Try, so a bad index
    ''' throws from the constructor.
    ''' </summary>
    Public Sub New(ByVal nDS As Integer, ByVal nW As Integer, ByVal iST As Integer)
        Dim i As Integer
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            ' List position equals the section index i, so SelectedIndex = nDS below picks section
            ' nDS.
            CBX_DS.Items.Add(CStr(i) + ": " + Project3D.DesignSections(i).Name)
        Next
        ' Each grid gets a distinct Tag from 1 to 6.
        DGR.Tag = 1
        DGR_Supports.Tag = 2
        DGR_SliceResults.Tag = 3
        DGR_WE.Tag = 4
        DGRenvelope.Tag = 5
        DGV_FEMd.Tag = 6
        ' Only the displayed text is set, in the same "index: name" form as the section list; no
        ' item is selected.
        CBX_Wall.Text = CStr(nW) & ": " & Project3D.DesignSections(nDS).Staging(nW).MyWall.Name
        CBX_StageN.Text = CStr(iST) & ": " & Project3D.DesignSections(nDS).Staging(nW).S(iST).Name

        ' Left and right both start from the stage's active wall top and bottom levels.
        Txt_FirstLeft.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallTopActive)
        Txt_SecLeft.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallBottomActive)
        Txt_FirstRight.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallTopActive)
        Txt_SecRight.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallBottomActive)


        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        ' Force per length, e.g. UnitF "kN" and UnitL "m" give "kN/m".
        LAB_F1.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F2.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F3.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F4.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F5.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F6.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F7.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F8.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F9.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL
        LAB_F10.Text = Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL


        ' Any exception from loading or selecting is discarded, so the form still opens with
        ' whatever was filled before the failure.
        Try
            UpdateTableW1(Project3D.DesignSections(nDS), nW, iST, nDS, MyReports(0), Project3D)
            ' The section is selected only after the tables load, so if UpdateTableW1 throws, no
            ' section is selected.
            CBX_DS.SelectedIndex = nDS
        Catch ex As Exception

        End Try

    End Sub

    Private Sub UpdateCBX()


    End Sub

End Class
End Namespace
