' Declares the designer half of a partial form class: its control fields, a Dispose override, and
' a set of public flags, coordinates and a genericTunnelSection reference that other code can read
' or set. Dispose releases the components container before handing off to the base Form. Every
' state field has no initializer, so it starts at its type's default until something assigns it.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FRM_DrawGenericTunnel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form's Dispose run even if releasing the components container
        ' throws, so the window handle and child controls are still released.
        Try
            ' Only an explicit Dispose call, where disposing is True, touches managed components;
            ' on the finalizer path disposing is False and the container is left alone. A form
            ' with no non-visual components leaves components as Nothing, so the check avoids a
            ' null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so handlers in the partial class can bind with Handles
    ''' clauses; assigning a new control to one of these fields moves those bindings to the new
    ''' object.
    ''' </summary>
    Friend WithEvents Panel3 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents DGV_externalR As DataGridView
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GRPB_segmentId As GroupBox
    Friend WithEvents cady As Label
    Friend WithEvents cadx As Label
    Friend WithEvents BTN_EX_deletep As Elegant.Ui.Button
    Friend WithEvents BTN_EX_addpoint As Elegant.Ui.Button
    Friend WithEvents DrawWindow As PictureBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents BTN_SEG_delete As Elegant.Ui.Button
    Friend WithEvents BTN_IN_deletep As Elegant.Ui.Button
    Friend WithEvents BTN_IN_addpoint As Elegant.Ui.Button
    Friend WithEvents DGV_internalR As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents BTN_SEG_add As Elegant.Ui.Button
    Friend WithEvents DGV_segments As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents CadPoint As Label
    Friend WithEvents Button7 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Button5 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Button13 As Button
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents NewPoint As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Button18 As Button
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Button16 As Button
    ''' <summary>
    ''' These five column fields are separate objects from the numbered DataGridViewTextBoxColumn
    ''' and DataGridViewComboBoxColumn fields declared above.
    ''' </summary>
    Friend WithEvents x As DataGridViewTextBoxColumn
    Friend WithEvents y As DataGridViewTextBoxColumn
    Friend WithEvents DGV_EX_type As DataGridViewComboBoxColumn
    Friend WithEvents xint As DataGridViewTextBoxColumn
    Friend WithEvents yint As DataGridViewTextBoxColumn
    Friend WithEvents Button17 As Button

    'CURRENT GENERIC TUNNEL SECTION  - THIS IS A COPY OF (GenericTunRef)

    'THIS IS THE REFERENCE GENERIC TUNNEL SECTION ARRIVING INTO THE FORM
    'THIS IS NOT UPDATED INTO WHILE IN THE FORM
    Public GenericTunRef As genericTunnelSection

    ''' <summary>
    ''' None of these Boolean mode flags is initialised here, so each starts False. Being Public,
    ''' they can be changed by any code holding the form, not only by its own handlers.
    ''' </summary>
    Public dragpoint3 As Boolean
    Public moveInsideDrawWindow As Boolean
    Public imagesize As Boolean
    Public imagelocation As Boolean
    Public resizeimageon As Boolean
    Public moveimageon As Boolean
    Public imagemove As Boolean
    Public lockpoint As Boolean
    Public Ortho As Boolean
    ''' <summary>
    ''' imagename starts as Nothing rather than an empty string until assigned.
    ''' </summary>
    Public imagename As String
    Public numberinput As Boolean
    Private buttonend As Boolean

    Public DrawLine As Boolean
    Public DrawArc As Boolean
    Public ShowLine As Boolean

    Public Gotin As Boolean
    Public Controlispresed As Boolean

    ''' <summary>
    ''' Pointx and PointY start at 0.0, and Setx and Sety start False, until input sets them.
    ''' </summary>
    Public Pointx As Double
    Public PointY As Double
    Public Setx As Boolean
    Public Sety As Boolean
    Public dotvalueX As Boolean ' ACTIVATES WHEN USER ENTERS DOT FOR X
    Public dotvalueY As Boolean ' ACTIVATES WHEN USER ENTERS DOT FOR Y

    ''' <summary>
    ''' Color is a structure, so before assignment colorTodraw holds Color.Empty rather than black.
    ''' </summary>
    Public colorTodraw As Color

    Public insidewindow As Boolean


    ''' <summary>
    ''' System.Drawing.Point stores integer coordinates, unlike the Double coordinate fields Pointx
    ''' and PointY.
    ''' </summary>
    Public mouselocation As Point
    Public setpoint As Boolean


    Public radius As Double

    Public errormessage As Boolean
    Public ImageMoveY As Double
    Public ImageMoveX As Double


    ''' <summary>
    ''' xclick and yclick are Double, so they can hold fractional values that the integer
    ''' mouselocation cannot.
    ''' </summary>
    Public xclick As Double
    Public yclick As Double

    ''' <summary>
    ''' exclusion starts at 0.0, and moveundo starts False, until assigned.
    ''' </summary>
    Public exclusion As Double
    Public moveundo As Boolean

End Class
End Namespace
