Imports System.Windows.Forms
Imports System.Xml
Namespace DEEPEX2014
''' <summary>
''' Small window that shows the progress of a running calculation: a status line and a bar
''' from 0 to 100 %.
''' </summary>
Public Class Calc_Update
    Inherits Form
    Friend WithEvents LBL_Status As Label
    Friend WithEvents PB_Progress As ProgressBar

    Private Sub InitializeComponent()
        LBL_Status = New Label With {.Name = "LBL_Status", .Text = "Calculating...", .AutoSize = False, .Left = 12, .Top = 12, .Width = 360, .Height = 20}
        PB_Progress = New ProgressBar With {.Name = "PB_Progress", .Left = 12, .Top = 40, .Width = 360, .Height = 20, .Minimum = 0, .Maximum = 100}
        Me.Name = "Calc_Update"
        Me.Text = "Calculation Update"
        Me.ClientSize = New Drawing.Size(384, 72)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ControlBox = False
        Me.Controls.Add(LBL_Status)
        Me.Controls.Add(PB_Progress)
    End Sub
    Public Sub New()
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>Only records the controls into the XML node; the window is not shown.</summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        MOD_Localization.InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>Shows the status text and the percentage done (kept within 0..100).</summary>
    Public Sub SetProgress(ByVal status As String, ByVal percent As Double)
        LBL_Status.Text = status
        PB_Progress.Value = CInt(Math.Max(0, Math.Min(100, percent)))
        Application.DoEvents()
    End Sub
End Class
End Namespace
