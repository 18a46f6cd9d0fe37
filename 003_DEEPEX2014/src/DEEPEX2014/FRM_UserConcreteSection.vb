' Declares the fields of a designer-generated partial form: a concrete section and a detailed
' section visible across the assembly, a public change flag, and private fields for bar arrays, a
' reinforcement layer, two nodes and project information.
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_CommonFunctions

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_UserConcreteSection
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend MyC1 As ConcreteSection
    Friend DetailSec As ConcreteDetailedSection
    Dim Wtemp As ConcreteSection
    Dim El_Type As Integer
    ''' <summary>
    ''' Public, so code outside the form can read it. A Boolean field starts as False.
    ''' </summary>
    Public ValuesChanged As Boolean
    Dim LocalInfo As MODprojectInfo.ProjectInformation
    Dim SCL As Double
    Dim tempBars() As RebarPositioned
    Dim tempLR As ReinforcementLayer
    Dim Spos1 As sNode
    Dim Spos2 As sNode
    Dim isBeam As Boolean
    Dim nWgeneral As Integer
    Dim CurrentConcreteCode As Integer
    Dim P3 As MOD_3D_Project.Project3D_Deep
End Class
End Namespace
