' A results form with two ways to be built. The XML constructor records the form and each item of
' its right-click menu for localization. The numeric constructor takes a design-section index, a
' wall index and a stage index. It lists the sections, shows the chosen wall and stage, fills in
' the unit labels and loads the result tables.
Imports Networker
Imports YieldPointLink
Imports netDxf.Units
Imports System.Xml


Namespace DEEPEX2014
Partial Public Class FRM_TableResults
    Inherits System.Windows.Forms.Form


    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'XML LOCALE
        InitFormLocale()
        Dim nodeToAdd As XmlElement
        ' The returned node becomes the parent for the menu entries, so they nest under this
        ' form's entry rather than under the node passed in.
        nodeToAdd = MOD_Localization.AddControlFormToXml(Me, xDoc, node)
        For Each item As ToolStripMenuItem In CNTM_Right.Items
            MOD_Localization.RecurseToolMenuItemItemXml(item, xDoc, nodeToAdd)
        Next


    End Sub

    Public Sub New(ByVal nDS As Integer, ByVal nW As Integer, ByVal iST As Integer)
        Dim i As Integer
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            CBX_DS.Items.Add(CStr(i) + ": " + Project3D.DesignSections(i).Name)
        Next
        DGR.Tag = 1
        DGR_Supports.Tag = 2
        DGR_SliceResults.Tag = 3
        DGR_WE.Tag = 4
        DGRenvelope.Tag = 5
        DGV_FEMd.Tag = 6
        ' The text uses the same "index: name" pattern as the section list, so wall 2 named W
        ' shows "2: W".
        CBX_Wall.Text = CStr(nW) & ": " & Project3D.DesignSections(nDS).Staging(nW).MyWall.Name
        CBX_StageN.Text = CStr(iST) & ": " & Project3D.DesignSections(nDS).Staging(nW).S(iST).Name

        ' The left and right boxes both get the stage's active wall top and bottom, so the two
        ' sides start with identical values.
        Txt_FirstLeft.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallTopActive)
        Txt_SecLeft.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallBottomActive)
        Txt_FirstRight.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallTopActive)
        Txt_SecRight.Text = CStr(Project3D.DesignSections(nDS).Staging(nW).S(iST).WallBottomActive)


        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        ' Force labels read as force per length: a UnitF of kN and a UnitL of m give "kN/m".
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


        ' Any exception from loading or selecting is shown to the user, and the form still opens
        ' with whatever was filled before the failure.
        Try
            ' The tables are filled from the first report before the section box is set to nDS. If
            ' filling throws, that selection is never made.
            UpdateTableW1(Project3D.DesignSections(nDS), nW, iST, nDS, MyReports(0), Project3D)
            CBX_DS.SelectedIndex = nDS
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Private Sub UpdateCBX()


    End Sub

End Class
End Namespace
