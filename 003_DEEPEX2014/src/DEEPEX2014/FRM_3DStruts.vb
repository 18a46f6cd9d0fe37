' Declares part of a designer-generated form: four combo boxes, a label and a button kept in
' WithEvents fields so Handles clauses can bind to their events, plus two Boolean flags.
Imports DEEPEX2014.MOD_Struts3D
Imports DeepExCloud.MOD_USERCLOUD
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_3DStruts
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CBX_DECK_END_CONNECT As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_DECK_START_CONNECT As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_Connections As Elegant.Ui.Button
    Friend WithEvents CBX_EndFixity As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_StartFixity As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Class-level Dim makes this flag private to the form, while GetValues is public; both start
    ''' False.
    ''' </summary>
    Dim IsUpdating As Boolean
    Public GetValues As Boolean
End Class
End Namespace
