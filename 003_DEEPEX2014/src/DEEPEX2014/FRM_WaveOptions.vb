' Declares, inside a designer-generated partial class of a Windows Forms form, a set of panels,
' labels, text boxes and combo boxes, plus one public Boolean flag. Each control is a Friend
' WithEvents field. Any method elsewhere in the class that names one of these fields in a Handles
' clause is attached to whatever instance the field holds, and assigning a new control to the
' field moves those handlers to it. The fields stay Nothing until code assigns them, so touching
' one earlier throws a NullReferenceException.
Imports Elegant.Ui
Imports System.ComponentModel
Imports DEEPEX2014.CLS_WaveData
Imports DEEPEX2014.CLS_GeoSlope
Imports DEEPEX2014.clsSPECTRUM


Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_WaveOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend scope lets any code in the same assembly reach these controls directly, not only the
    ''' form itself.
    ''' </summary>
    Friend WithEvents PAN_MARTINS_PERCENT As System.Windows.Forms.Panel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox exposes its contents as a String, so any code that reads this value as a number
    ''' has to convert it first.
    ''' </summary>
    Friend WithEvents TXT_MartinsPulsatingPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents CBX_WaveTransmission As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_FlowThroughAdjust As System.Windows.Forms.Panel
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TXT_FlowThroughAdjust As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents CBX_FlowThroughQ As System.Windows.Forms.ComboBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents CBX_WaveDamage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_WAVE_DAMAGE As System.Windows.Forms.Panel
    Friend WithEvents TXT_DamagePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents CBX_CplMethod As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_CPLuser As System.Windows.Forms.Panel
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents TXT_CplUser As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents TXT_CsUser As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents CBX_WaveRunDownEQ As System.Windows.Forms.ComboBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the last control field.
    ''' </summary>
    Friend WithEvents CBX_WaveReflection As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' GetVals is a plain Boolean field, not a control. It starts False, as any Boolean field does,
    ''' until code assigns it, and being Public it can be read and set from outside the form.
    ''' </summary>
    Public GetVals As Boolean

End Class
End Namespace
