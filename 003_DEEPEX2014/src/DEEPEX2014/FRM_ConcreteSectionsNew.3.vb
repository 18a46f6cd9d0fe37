' Part of a form class that keeps rebar drawing-command codes, two node positions, a click counter
' and a section-view index, with a constructor that builds the controls, applies locale text and
' passes the form to an XML document node.
Option Explicit On
Option Infer Off
Imports System.Math
Imports System.Timers
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.Xml.XPath
Imports netDxf.Tables
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Blocks

Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    Inherits System.Windows.Forms.Form

    Private WithEvents BTN_PrestressErase As Elegant.Ui.Button
    Private WithEvents BTN_PrestressReset As Elegant.Ui.Button


    Public GetVals As Boolean = False

    ''' <summary>
    ''' Holds the active drawing command, compared against the codes below; 0 matches none of them.
    ''' </summary>
    Private COMM_Current As Integer = 0
    Private COMM_Draw_RebarLine As Integer = 1
    Private COMM_Draw_RebarSingle As Integer = 2
    Private COMM_Draw_RebarCircle As Integer = 3


    Private Spos1 As New sNodeCl
    Private Spos2 As New sNodeCl

    Private ClickIs As Integer = 0
    Private CUR_SEC_VIEW As Integer = 0



    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        ' Runs after InitializeComponent so the form's controls already exist when they are
        ' localized and added to the XML.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub


End Class
End Namespace
