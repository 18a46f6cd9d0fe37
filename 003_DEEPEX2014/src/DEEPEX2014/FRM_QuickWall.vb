' Declares the fields of a Windows Forms dialog built from a mix of Elegant.Ui and standard
' controls: inputs for wall inclination, embankment piles and an optional base footing, plus
' private integers, doubles, a wall record and a bitmap that hold the form's working state between
' event handlers.
Imports Elegant.Ui
Imports DeepExLinkCsharp

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so methods can bind to these controls through Handles clauses. Being
    ''' Friend, they are also reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents CHK_WallIsInclined As Elegant.Ui.CheckBox
    Friend WithEvents PAN_BETA_ROT As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_BetaWall As Elegant.Ui.TextBox
    Friend WithEvents GRB_EMBANKMENT As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_EmbankPiles As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As Elegant.Ui.TabPage
    Friend WithEvents GRB_Footing As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_FootThick As Elegant.Ui.TextBox
    Friend WithEvents TXT_FootWidth As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Elegant.Ui.Label
    Friend WithEvents Label20 As Elegant.Ui.Label
    Friend WithEvents LAB_L12 As System.Windows.Forms.Label
    Friend WithEvents LAB_L13 As System.Windows.Forms.Label
    Friend WithEvents CHK_HasBaseFooting As Elegant.Ui.CheckBox

    ''' <summary>
    ''' These counters and indexes start at zero until code assigns them.
    ''' </summary>
    Private nDS As Integer
    Private nDSinitial As Integer
    Private MyWindex As Integer
    Private nSec As Integer
    Private Rtemp As MOD_RT_WALL.RT_Wall
    ''' <summary>
    ''' Public, so code outside the form can set or read it.
    ''' </summary>
    Public Getvalues As Boolean 'se true vuol dire che dopo il Quick Wall parte il comando di input dall'asse muro per applicare una dimensione
    Private XwallInitial As Double
    Private iSec As Integer
    ''' <summary>
    ''' Stays Nothing until a Bitmap is assigned.
    ''' </summary>
    Private bmpGEN As Bitmap
End Class
End Namespace
