' Declares part of the main window, a Windows Forms form whose visible controls are parts of an
' Elegant.Ui ribbon: tab pages, groups, buttons, check boxes, labels, drop-downs and a text box.
' Every control field is Friend WithEvents, so other code in the same assembly can reach the
' controls, and methods marked with Handles on them are wired up whenever a control is assigned to
' its field.
Namespace DEEPEX2014

    Partial Public Class DeepMainElegant
        Inherits System.Windows.Forms.Form
        ' The 3D viewer's temporary folder (3Dtemp under the temporary files directory), set with the work folders.
        Public Shared Opath As String
        ''' <summary>
        ''' Reassigning any of these WithEvents fields detaches handlers from the old control and
        ''' attaches them to the new one, so code that replaces a control keeps its Handles methods
        ''' working.
        ''' </summary>
        Friend WithEvents Ribbon1 As Elegant.Ui.Ribbon
        Friend WithEvents RibbonTabPage6 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage1 As Elegant.Ui.RibbonTabPage
        Friend WithEvents panelInfo As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonTabPage2 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage5 As Elegant.Ui.RibbonTabPage
        Friend WithEvents formFrameSkinner As Elegant.Ui.FormFrameSkinner
        Friend WithEvents RibbonGroupPanel19 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel32 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel1 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonTabPage7 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage9 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage10 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage11 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage12 As Elegant.Ui.RibbonTabPage
        Friend WithEvents RibbonTabPage13 As Elegant.Ui.RibbonTabPage
        Friend WithEvents btnProjectInfo As Elegant.Ui.Button
        Friend WithEvents BTN_MoveModel As Elegant.Ui.Button
        Friend WithEvents btnDesignSectionInfo As Elegant.Ui.Button
        Friend WithEvents btnEditSection As Elegant.Ui.Button
        Friend WithEvents RibbonGroup_ACT As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroup7 As Elegant.Ui.RibbonGroup
        Friend WithEvents btnDesignSectionView As Elegant.Ui.Button
        Friend WithEvents btnDesignSectionAdd As Elegant.Ui.Button
        Friend WithEvents btnDeleteSection As Elegant.Ui.Button
        Friend WithEvents RibbonGroup8 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroup9 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroup13 As Elegant.Ui.RibbonGroup
        Friend WithEvents Label18 As Elegant.Ui.Label
        Friend WithEvents btnSettings As Elegant.Ui.Button
        Friend WithEvents RBTN_Activate As Elegant.Ui.Button
        Friend WithEvents Button1 As Elegant.Ui.Button
        Friend WithEvents RibbonGroupPanel7 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel17 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroup16 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel16 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel18 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel25 As Elegant.Ui.RibbonGroup
        Friend WithEvents RBTN_StatisticalSoilParam As Elegant.Ui.Button
        ''' <summary>
        ''' The check boxes here and at CHK_UseSeismic and CHK_EQ_FromHexc hold on/off settings that
        ''' stay set, unlike the plain Button fields, which only raise clicks.
        ''' </summary>
        Friend WithEvents CHK_UseSoilBond As Elegant.Ui.CheckBox
        Friend WithEvents RibbonGroupPanel_EQ1 As Elegant.Ui.RibbonGroup
        Friend WithEvents CHK_UseSeismic As Elegant.Ui.CheckBox
        Friend WithEvents RibbonGroupPanel_EQ2 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel_EQ3 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroupPanel_EQ4 As Elegant.Ui.RibbonGroup
        Friend WithEvents Label4 As Elegant.Ui.Label
        Friend WithEvents Label7 As Elegant.Ui.Label
        Friend WithEvents Label5 As Elegant.Ui.Label
        Friend WithEvents Label6 As Elegant.Ui.Label
        Friend WithEvents RibbonDrop_EQ_Method As Elegant.Ui.DropDown
        ''' <summary>
        ''' A ToggleButton stays pressed or released between clicks, unlike the Elegant.Ui.Button
        ''' fields.
        ''' </summary>
        Friend WithEvents RibbonButton6 As Elegant.Ui.ToggleButton
        Friend WithEvents CHK_EQ_FromHexc As Elegant.Ui.CheckBox
        ''' <summary>
        ''' This is the only text box, so its value always arrives as a string, and any code that
        ''' uses it as a number must parse it first.
        ''' </summary>
        Friend WithEvents RTXT_EQ_B As Elegant.Ui.TextBox
        ''' <summary>
        ''' Despite the RBTN prefix that button fields use elsewhere, this field is a DropDown, like
        ''' RibbonDrop_EQ_Method, so code that uses it must treat it as a drop-down, not a button.
        ''' </summary>
        Friend WithEvents RBTN_EQ_PAR_Water As Elegant.Ui.DropDown
        Friend WithEvents RBTN_EQ_EditParatie As Elegant.Ui.Button
        Friend WithEvents RibbonGroup28 As Elegant.Ui.RibbonGroup
        Friend WithEvents RibbonGroup29 As Elegant.Ui.RibbonGroup
    End Class
End Namespace
