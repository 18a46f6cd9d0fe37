' Declares part of a Windows Forms dialog class: its designer-managed controls and some private
' working fields. Each control is a Friend WithEvents field, so Handles clauses in the class bind
' to it, and assigning a new instance moves those handlers to the new control. The working fields
' are plain class-level variables, shared by every method of the form for the life of one
' instance.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TXT_StiffnessAdjustPercent As TextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Panel_SharedSup As Panel
    Friend WithEvents CBX_SharedSuppIndx As ComboBox
    Friend WithEvents Label53_Con As Label
    Friend WithEvents CHK_ShareLoad As CheckBox
    Friend WithEvents CBX_SectionType As ComboBox
    Friend WithEvents GRB_BaseReaction As GroupBox
    Friend WithEvents PAN_FSUB As Panel
    Friend WithEvents TXT_BaseReactModulus As TextBox
    Friend WithEvents Label53 As Label
    Friend WithEvents LAB_FSUB As Label
    Friend WithEvents CBX_BaseReaction As ComboBox
    Friend WithEvents PAN_PileTypeMethod As Panel
    Friend WithEvents PAN_DrivenTypes As Panel
    Friend WithEvents CHK_TipIsPlugged As CheckBox
    Friend WithEvents CBX_DrivenConcType As ComboBox
    Friend WithEvents Label54 As Label
    Friend WithEvents CBX_PileTypeMethod As ComboBox
    Friend WithEvents Label55 As Label
    Friend WithEvents CHK_ReleaseVerticalReaction As CheckBox
    Friend WithEvents CHK_ReleaseEndReaction As CheckBox
    Friend WithEvents PAN_Width As Panel
    Friend WithEvents LAB_L11 As Label
    Friend WithEvents TXT_Width As TextBox
    Friend WithEvents Label57s As Label
    Friend WithEvents PAN_MAX_FE_REACT As Panel
    Friend WithEvents LAB_FASD As Label
    ''' <summary>
    ''' Although its name starts with TXT, this field is a Label, so the value it shows is
    ''' display-only and cannot be typed in by the user.
    ''' </summary>
    Friend WithEvents TXT_TmaxFE As Label
    Friend WithEvents LAB_F60 As Label
    ''' <summary>
    ''' This is a component rather than a visible control.
    ''' </summary>
    Friend WithEvents PageSetupDialog1 As PageSetupDialog
    Friend WithEvents PAN_MIN_ECC As Panel
    Friend WithEvents LAB_DX20 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents TXT_MinEccentricity As TextBox
    Friend WithEvents LAB_DX21 As Label
    Friend WithEvents Label58e As Label
    Friend WithEvents TXT_MinEccentricityY As TextBox
    Friend WithEvents GRB_MSE_FaceConnection As GroupBox
    Friend WithEvents CBX_MSE_ConnectStrengthType As ComboBox
    Friend WithEvents PAN_MSE_ConnectUser As Panel
    Friend WithEvents LAB_WL10 As Label
    Friend WithEvents Label5822 As Label
    Friend WithEvents TXT_MSE_ConnectionStrengthUser As TextBox
    Friend WithEvents PAN_MSE_ConnectPercent As Panel
    Friend WithEvents Label56PP As Label
    Friend WithEvents Label58_P As Label
    Friend WithEvents TXT_MSE_ConnectionStrengthPercent As TextBox
    Friend WithEvents GRB_MSE_CONNECT_RES As GroupBox
    Friend WithEvents LAB_Rface0 As Label
    Friend WithEvents Label58FCS As Label
    Friend WithEvents LAB_F50 As Label

    ''' <summary>
    ''' A Dim at class level is Private; this reference stays Nothing until some method of the form
    ''' assigns it.
    ''' </summary>
    Dim MySP As Support
    Dim MyP1 As Point
    ''' <summary>
    ''' All four names in this one Dim statement are Double and start at 0.
    ''' </summary>
    Dim MyXmin, MyXmax, MyZmin, MyZmax As Double

    ''' <summary>
    ''' Both variables are Integer and start at 0 until assigned.
    ''' </summary>
    Dim tempMatType, tempMatIndex As Integer
    Dim nSectionCur As Integer
    Dim MyStage1 As Integer
    Dim MySPindexNew As Integer
    ''' <summary>
    ''' Starts as False for each new instance of the form.
    ''' </summary>
    Dim IsSupportElement As Boolean
End Class
End Namespace
