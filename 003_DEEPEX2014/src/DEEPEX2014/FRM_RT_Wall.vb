' Declares part of a Windows form class that holds an RT_Wall object, a GraphSetting, a Boolean
' flag and three integer indices, together with its controls: a tab control whose Tab_Dim page has
' dimension text boxes, and a drainage tab with its own inputs.
Option Explicit On
Imports System.ComponentModel
Imports MOD_RT_WALL
Imports GeometryLibNet
Imports DEEPEX2014.modRoutines2
Imports DEEPEX2014.modLibrary
Imports DEEPEX2014.DEEPEX.Main
Imports DEEPEX2014.modLibrary.FORMSLIB
Imports DEEPEX2014.MODgraphs

Namespace DEEPEX2014
Partial Public Class FRM_RT_Wall
    Inherits System.Windows.Forms.Form

    Private GetValues As Boolean

    Private MyGLOBALXY As GraphSetting
    Private nSectionCur As Integer
    Private nDESpar As Integer
    Private nDES As Integer
    ''' <summary>
    ''' Friend WithEvents lets event handlers elsewhere in the partial class attach to these
    ''' controls through Handles clauses, and keeps them attached when a control field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents Panel7OK As Panel
    Friend WithEvents Panel7b As Panel
    Friend WithEvents LAB_L81 As Label
    Friend WithEvents Label58D As Label
    Friend WithEvents TXT_TstemExtend As TextBox
    ''' <summary>
    ''' The drainage tab holds text boxes for X, y and R values, a one-column grid of X values, and
    ''' add and delete buttons.
    ''' </summary>
    Friend WithEvents TabPageDrainage As TabPage
    Friend WithEvents GRB_DRAIN As GroupBox
    Friend WithEvents DGV_DRAIN_XBASE As DataGridView
    Friend WithEvents COL_DRAIN_X As DataGridViewTextBoxColumn
    Friend WithEvents LAB_L32 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents TXT_DRAIN_R As TextBox
    Friend WithEvents LAB_L31 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents TXT_DRAIN_y As TextBox
    Friend WithEvents LAB_L30 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents TXT_DRAIN_X As TextBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents BTN_DRAIN_DEL As Button
    Friend WithEvents BTN_DRAIN_ADD As Button
    Friend WithEvents LST_GAL As ListBox
    Friend WithEvents BTN_MATCH_ALL_PILES As Elegant.Ui.Button
    Friend WithEvents CHK_UserKey As CheckBox
    Private Rtemp As RT_Wall
    Private components As IContainer
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Tab_Dim As TabPage
    Friend WithEvents TXT_Th As TextBox
    Friend WithEvents TXT_H As TextBox
    Friend WithEvents TXT_Xs As TextBox
    Friend WithEvents TXT_Ts As TextBox
    Friend WithEvents TXT_Xh As TextBox
    Friend WithEvents TXT_Ys As TextBox
End Class
End Namespace
