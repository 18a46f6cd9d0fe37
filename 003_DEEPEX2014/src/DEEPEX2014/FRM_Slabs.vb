' Declares the fields of one part of the slabs form class: boolean flags, arrays of concrete
' lagging and concrete section records, a current section index, a component container and
' event-bound controls, all shared by the class's other parts.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_Slabs
    Inherits System.Windows.Forms.Form

#Region "variables"

    ''' <summary>
    ''' Boolean fields start as False until code in the class sets them.
    ''' </summary>
    Private TopMeshSelected As Boolean
    Private IsLaggingSec As Boolean

    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until assigned or ReDim'd, and indexing it
    ''' before then throws.
    ''' </summary>
    Private tempLagC() As MOD_Lagging.ConcreteLagging

    Private MySL1() As MOD_ConcreteSections.ConcreteSection

    ''' <summary>
    ''' Public, so code outside the form can read or set it directly.
    ''' </summary>
    Public getValues As Boolean

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class bind to these menu items, and
    ''' assigning a new object rebinds those handlers.
    ''' </summary>
    Friend WithEvents X6W20xW20ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X6W29xW29ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X6W40xW40ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X6W50xW50ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X6W60xW60ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W14xW14ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W20xW20ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W29xW29ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W40xW40ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W50xW50ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4W60xW60ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PAN_RBOT As Panel
    Friend WithEvents PAN_RBOT2 As Panel
    Friend WithEvents CHK_SINGLE_LAYER As CheckBox
    Friend WithEvents PAN_RBOT3 As Panel

    ''' <summary>
    ''' Starts at 0 until set.
    ''' </summary>
    Private nSectionCur As Integer

    Private components As System.ComponentModel.IContainer

    Friend WithEvents RB_IsCustom As RadioButton
    Friend WithEvents TXT_tf As TextBox
    Friend WithEvents TXT_tfLab As Label
    Friend WithEvents TXT_Bf As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents TXT_Ixx As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_Afix As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_D As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents BTN_FreeColor As Button
    Friend WithEvents TXT_Fall As TextBox
    Friend WithEvents TXT_Fmax As TextBox

#End Region

End Class
End Namespace
