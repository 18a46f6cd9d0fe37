' Declares a form with a channel alerts grid column, an options panel, two Elegant.Ui buttons and
' three state fields.
Imports Elegant.Ui
Imports MathNet.Numerics.RootFinding
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports GMap.NET.MapProviders

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents COL_CHANNEL_ALERTS As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PAN_CHAN_ALER_OPT As System.Windows.Forms.Panel
    Friend WithEvents BTN_ADD_CHAN_ALERT As Elegant.Ui.Button
    Friend WithEvents BTN_RESET_COORD_CHANNEL As Elegant.Ui.Button

    ''' <summary>
    ''' Starts as False until set.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Dim at class level makes this private; it is Nothing until assigned.
    ''' </summary>
    Dim MyS As MOD_TiltMeter.SensorCollection
    Public DGV_Sensor_AlertsIsUpdating As Boolean

End Class
End Namespace
