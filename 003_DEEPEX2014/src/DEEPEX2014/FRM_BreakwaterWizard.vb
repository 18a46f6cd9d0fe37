' Declares designer-managed controls for a Windows Forms form as Friend WithEvents fields: a
' right-toe group box, four labels, two core text boxes and a core panel, so that Handles clauses
' in other parts of this partial class can bind their events.
Imports DEEPEX2014.BREAKWATERS
Imports DEEPEX2014.Enums
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODARMORS
Imports DEEPEX2014.MOD_EmbankmentTemplate

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_BreakwaterWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GRB_TOE_RIGHT As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L23 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    ''' <summary>
    ''' Text box paired with TXT_CORE_R_L below.
    ''' </summary>
    Friend WithEvents TXT_CORE_R_H As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TXT_CORE_R_L As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents PAN_CORE_RIGHT As System.Windows.Forms.Panel

End Class
End Namespace
