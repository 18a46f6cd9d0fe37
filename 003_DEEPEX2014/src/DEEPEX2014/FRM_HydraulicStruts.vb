Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_HydraulicStruts
    Inherits System.Windows.Forms.Form

    'Stato dei componenti (necessario per Progettazione Windows Form)
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TXT_HYD_Lout As TextBox
    Friend WithEvents LAB_L14 As Label

    ''' <summary>
    ''' Dim at class level makes this Private to the form. It starts empty and the constructor
    ''' fills it with the project's hydraulic struts.
    ''' </summary>
    Dim MyST1 As New List(Of MOD_HydraulicStruts.HydraulicStrut)
    ''' <summary>
    ''' L1 is Private and starts empty, like MyST1, and is kept the same length.
    ''' </summary>
    Dim L1 As New List(Of Integer)
    ''' <summary>
    ''' This string starts as Nothing, and concatenating it yields an empty string until a value is
    ''' assigned.
    ''' </summary>
    Dim MsgRenameStrut As String

    ''' <summary>
    ''' Unlike the other fields, this one is Public, so code outside the form can read and set it.
    ''' It starts as False.
    ''' </summary>
    Public GetVals As Boolean

End Class
End Namespace
