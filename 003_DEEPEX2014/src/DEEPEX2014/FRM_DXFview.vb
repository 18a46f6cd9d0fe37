Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_DXFview
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBoxSingleStagePerViewportDS As CheckBox
    Friend WithEvents CheckBoxDrawViewportsDS As CheckBox
    Friend WithEvents CheckBoxDrawViewportsWall As CheckBox
    Friend WithEvents CheckBoxDrawViewportsSketch As CheckBox
    Friend WithEvents CheckBoxDrawViewportsRes As CheckBox
    Friend WithEvents CheckBoxSingleStagePerViewportSketch As CheckBox
    Friend WithEvents CheckBoxSingleStagePerViewportRes As CheckBox

    ''' <summary>
    ''' state di visualizzazione salvato
    ''' </summary>
    Private drState1 As CalnotoCad.classDrawingUI
    Private drState2 As CalnotoCad.classDrawingUI
    Private drState3 As CalnotoCad.classDrawingUI
    Private drState4 As CalnotoCad.classDrawingUI
    ''' <summary>
    ''' indica se è necessario salvare prima di uscire
    ''' </summary>
    Private flagSaveOnExit As Boolean
End Class
End Namespace
