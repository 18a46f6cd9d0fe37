' Edits the project's cost settings in a modal dialog. The constructor that takes a section index
' fills the form from Ctemp and shows the dialog. When GetVals is True after it closes, the form
' values are written to the first DEEP_COST entry, the two depth-factor flags are stored, and link
' costs are examined for the section. The other constructor only adds the form's controls to a
' localization XML document.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form

    Dim nChangeCur As Integer = -1
    ''' <summary>
    ''' Decides whether the values are applied after ShowDialog returns; while False, the project
    ''' data is left unchanged.
    ''' </summary>
    Dim GetVals As Boolean = False
    Dim DIVchar As String = "~"

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByRef nSectionCur1 As Integer)

        On Error Resume Next
        Elegant.Ui.RibbonLicenser.LicenseKey = "YOUR-LICENSE-KEY"
        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        nSectionCur = nSectionCur1
        ' The passed index is replaced by the result of GetMyDSparent, and that result is what
        ' ExamineAllLinksCost later receives.
        nSectionCur = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, nSectionCur)
        CUR_F0 = MOD_3D_Project.Project3D.DEEP_COST(0).CUR.CONV

        ' The form is filled from Ctemp, so the project entry is written only by Get_Cost_Data
        ' after the dialog closes.
        Copy_Cost(MOD_3D_Project.Project3D.DEEP_COST(0), Ctemp)

        UpdateCostForm(Ctemp)
        Update_UnitLabels(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

        '-----Depth Factors---------
        CHK_SlabDepthFactors.Checked = Cost3D.SlabDepthFactors.Use
        CHK_StrutDepthFactors.Checked = Cost3D.StrutDepthFactors.Use

        ' ShowDialog blocks until the form closes, so everything below runs after the user
        ' finishes.
        Me.ShowDialog()


        If GetVals Then
            Get_Cost_Data(MOD_3D_Project.Project3D.DEEP_COST(0))

            '-----Depth Factors
            Cost3D.SlabDepthFactors.Use = CHK_SlabDepthFactors.Checked
            Cost3D.StrutDepthFactors.Use = CHK_StrutDepthFactors.Checked
            ' Runs only after the cost data and depth-factor flags have been written back.
            ExamineAllLinksCost(nSectionCur, MOD_3D_Project.Project3D.DesignSections)
        End If

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
