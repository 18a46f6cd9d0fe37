' Designer-declared partial part of a Windows Forms form, holding a combo box and a set of labels,
' plus three private integer fields that the rest of the class can use; nothing in this part reads
' or sets them.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SoilNail
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets other code in the class attach handlers to this combo box's events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents CBX_Plate As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the TXT_ prefix, these fields are Labels, so users cannot edit the text they show.
    ''' </summary>
    Friend WithEvents TXT_RatP As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents TXT_PunchFactored As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PunchPER As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_PunchingDepth As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PunchBaseA As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TXT_PmaxMob As System.Windows.Forms.Label
    Friend WithEvents LAB_F16 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TXT_Poface As System.Windows.Forms.Label
    Friend WithEvents LAB_F15 As System.Windows.Forms.Label

    ''' <summary>
    ''' With no initializer, these integers start at 0, and being Private, only code within this
    ''' class can change them.
    ''' </summary>
    Private nSectionCur As Integer
    Private MyStage1 As Integer
    Private MySPindexNew As Integer

End Class

End Namespace
