' Declares the state of a designer-generated Windows Forms dialog: a public flag, a bitmap, a
' counter, three index fields and a held WallSegment; everything except the flag is private to the
' form.
Imports System.Security.Policy
Imports ANNNThreeDParametersProvider.DeepEx_V200
Imports Elegant.Ui
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MOD_3dGeoMech
Imports MOD_PILE_MODELS
Imports MOD_WallPerimeters
Imports MOD_WallTemplate
Imports mshtml
Imports System.ComponentModel
Namespace DEEPEX2014

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_3dWallSegment
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public GetVals As Boolean
    Dim MyIMG As System.Drawing.Bitmap


    Dim tempInitCountAnch3d As Integer


    ''' <summary>
    ''' These index fields are plain Integers, so each starts at 0 until code assigns it.
    ''' </summary>
    Private MyWPindex As Integer
    Private MyWallSegIndx As Integer
    Private CurrentStg As Integer
    Private cacheWS As WallSegment
End Class
End Namespace
