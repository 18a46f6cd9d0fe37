Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports MathNet.Numerics

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_WaleSections
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Member variables"
    ''' <summary>
    ''' Starts as False, so no values are returned unless a caller sets it to True.
    ''' </summary>
    Public GetVals As Boolean       ' Shows that form should return values for wall
    ''' <summary>
    ''' The array has no initializer and stays Nothing until a caller assigns it, so reading its
    ''' length or indexing it before then throws a NullReferenceException.
    ''' </summary>
    Public LST() As Integer         ' Inputted list of wale section numbers
    ''' <summary>
    ''' Holds Nothing until a beam is assigned, so members must not be read from it before then.
    ''' </summary>
    Private Wtemp As WaleBeam
    ''' <summary>
    ''' Starts as False and is Public, so any code holding the form can read it or set it.
    ''' </summary>
    Public ValuesChanged As Boolean
    ''' <summary>
    ''' Starts at 0 because it has no initializer, and any code holding the form can change it
    ''' because it is Public.
    ''' </summary>
    Public nSelected As Integer
#End Region
End Class
End Namespace
