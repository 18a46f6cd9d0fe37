' Declares controls for a Windows Forms partial form: combo boxes, check boxes, a text box,
' labels, panels and a group box, plus two public Boolean flags that other code can read or set on
' the form instance.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_3DWaleSegment
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These controls are declared WithEvents, so methods with Handles clauses can receive their
    ''' events.
    ''' </summary>
    Friend WithEvents Label37 As Label
    Friend WithEvents CBX_WalerEndExt As ComboBox
    Friend WithEvents PAN_WalerSTART As Panel
    Friend WithEvents Label36 As Label
    Friend WithEvents CBX_WalerStartExt As ComboBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CBX_StrutPositionAnalysis As ComboBox
    Friend WithEvents CHK_StrutPositionAnalysis_ApplyToAll As CheckBox
    Friend WithEvents CHK_FIX_END As CheckBox
    Friend WithEvents CHK_FIX_START As CheckBox
    Friend WithEvents CBX_OffsetTypeFromWall As ComboBox
    Friend WithEvents PAN_WALL_OFFSET As Panel
    Friend WithEvents TXT_OffsetWall As TextBox
    Friend WithEvents LAB_L7 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents CHK_ApplyOffsetToAll As CheckBox

    ''' <summary>
    ''' As public Boolean fields, both flags start False until some code assigns them.
    ''' </summary>
    Public GetVals As Boolean
    Public RegenAllHYD As Boolean

End Class
End Namespace
