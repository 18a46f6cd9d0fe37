' Builds all of its controls in code: InitializeComponent places labels and controls at fixed
' pixel positions, fills the width, dash and marker-size lists, routes the three colour buttons to
' one picker, and makes OK and Cancel the Enter and Esc buttons. All three constructors start from
' that setup. The first only builds the form, the second also registers it in a localization XML
' document, and the third runs the whole edit of a DataSeriesSettings. Chosen colours live only as
' the BackColor of their buttons, so loading and reading back go through those buttons.
Namespace DEEPEX2014
''' <summary>
''' Edits the look of one graph series (line colour, width and dash; marker style, size and
''' colours; value labels). MODgraphs.LoadGraphSeriesForm fills it from a DataSeriesSettings and
''' GetGraphSeriesForm reads it back; New(MyD) does both around the dialog, as MODIFY_GraphSettings
''' does for the graph settings.
''' </summary>
Public Class MODIFY_GraphSeries
    Inherits Form

    ''' <summary>
    ''' The button text is empty so the button's BackColor shows the colour itself; PickColor reads
    ''' it as the picker's starting colour and writes the choice back to it.
    ''' </summary>
    Friend BTN_LineColor As New Button With {.Text = "", .Location = New Point(110, 12), .Size = New Size(60, 22)}
    Friend LIST_LineT As New ComboBox With {.Location = New Point(110, 40), .Size = New Size(60, 21)}
    ''' <summary>
    ''' DropDownList allows only the five listed dash names, while LIST_LineT and CBX_MarkSize keep
    ''' the default editable style and accept typed text.
    ''' </summary>
    Friend LIST_Dash As New ComboBox With {.Location = New Point(110, 67), .Size = New Size(100, 21), .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend CHK_NoLine As New CheckBox With {.Text = "No line", .Location = New Point(12, 95), .AutoSize = True}
    Friend RBautoline As New RadioButton With {.Text = "Automatic", .Location = New Point(110, 95), .AutoSize = True}
    Friend RBcustomline As New RadioButton With {.Text = "Custom", .Location = New Point(200, 95), .AutoSize = True}
    Friend RB_MarkNone As New RadioButton With {.Text = "None", .Location = New Point(12, 140), .AutoSize = True}
    Friend RB_MarkCross As New RadioButton With {.Text = "+", .Location = New Point(72, 140), .AutoSize = True}
    Friend RB_MarkX As New RadioButton With {.Text = "x", .Location = New Point(122, 140), .AutoSize = True}
    Friend RB_MarkRect As New RadioButton With {.Text = "Square", .Location = New Point(172, 140), .AutoSize = True}
    Friend RB_MarkCircle As New RadioButton With {.Text = "Circle", .Location = New Point(242, 140), .AutoSize = True}
    Friend CBX_MarkSize As New ComboBox With {.Location = New Point(110, 167), .Size = New Size(60, 21)}
    Friend BTN_MarkForeColor As New Button With {.Text = "", .Location = New Point(110, 194), .Size = New Size(60, 22)}
    Friend BTN_MarkBackColor As New Button With {.Text = "", .Location = New Point(110, 221), .Size = New Size(60, 22)}
    ''' <summary>
    ''' The handler added in InitializeComponent disables BTN_MarkBackColor whenever this box is
    ''' checked. It runs on each change, so setting Checked while loading the form updates the
    ''' button as well.
    ''' </summary>
    Friend CHK_NoBackColor As New CheckBox With {.Text = "No fill", .Location = New Point(180, 224), .AutoSize = True}
    Friend CHK_ShowXval As New CheckBox With {.Text = "Show x values", .Location = New Point(12, 255), .AutoSize = True}
    Friend CHK_ShowYval As New CheckBox With {.Text = "Show y values", .Location = New Point(150, 255), .AutoSize = True}
    Friend WithEvents BTNok As New Button With {.Text = "OK", .Location = New Point(130, 290), .Size = New Size(75, 25)}
    Friend WithEvents BTNcancel As New Button With {.Text = "Cancel", .Location = New Point(215, 290), .Size = New Size(75, 25)}
    ''' <summary>
    ''' Stays False unless OK is clicked or Enter is pressed, so Cancel, Esc or the title-bar close
    ''' leave the series settings untouched.
    ''' </summary>
    Private OkSelected As Boolean = False

    Private Sub InitializeComponent()
        Me.Text = "Series"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(305, 325)
        LIST_LineT.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        LIST_Dash.Items.AddRange(New Object() {"Solid", "Dash", "Dash Dot", "Dash Dot Dot", "Dot"})
        CBX_MarkSize.Items.AddRange(New Object() {"3", "4", "5", "6", "8", "10"})
        Dim y0() As Integer = {16, 43, 70, 171, 198, 225}
        Dim names() As String = {"Line colour", "Line width", "Line style", "Marker size", "Marker colour", "Marker fill"}
        For i = 0 To names.Length - 1
            Me.Controls.Add(New Label With {.Text = names(i), .Location = New Point(12, y0(i)), .AutoSize = True})
        Next
        Me.Controls.Add(New Label With {.Text = "Marker", .Location = New Point(12, 120), .AutoSize = True})
        Me.Controls.AddRange(New Control() {BTN_LineColor, LIST_LineT, LIST_Dash, CHK_NoLine, RBautoline, RBcustomline,
            RB_MarkNone, RB_MarkCross, RB_MarkX, RB_MarkRect, RB_MarkCircle, CBX_MarkSize, BTN_MarkForeColor, BTN_MarkBackColor,
            CHK_NoBackColor, CHK_ShowXval, CHK_ShowYval, BTNok, BTNcancel})
        AddHandler BTN_LineColor.Click, AddressOf PickColor
        AddHandler BTN_MarkForeColor.Click, AddressOf PickColor
        AddHandler BTN_MarkBackColor.Click, AddressOf PickColor
        AddHandler CHK_NoBackColor.CheckedChanged, Sub() BTN_MarkBackColor.Enabled = Not CHK_NoBackColor.Checked
        Me.AcceptButton = BTNok
        Me.CancelButton = BTNcancel
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Initializes the form by the xml file used in the localization function.</summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        Dim oXmlForm As Xml.XmlElement
        oXmlForm = AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>Opens the dialog for MyD and writes back only when OK was pressed.</summary>
    Sub New(ByRef MyD As DataSeriesSettings)
        InitializeComponent()
        ' Loading must come before ShowDialog so the controls show the current settings;
        ' ShowDialog then blocks until one of the buttons hides the form.
        LoadGraphSeriesForm(Me, MyD)
        Me.ShowDialog()
        If OkSelected Then GetGraphSeriesForm(Me, MyD)
        ' Disposed only after GetGraphSeriesForm has read the controls, because the edited values
        ' exist nowhere else.
        Me.Dispose()
    End Sub

    Private Sub PickColor(ByVal sender As Object, ByVal e As EventArgs)
        Using cd As New ColorDialog
            ' The cast holds because only the three colour buttons are wired to this handler;
            ' cancelling the picker keeps the old colour.
            cd.Color = CType(sender, Button).BackColor
            If cd.ShowDialog() = DialogResult.OK Then CType(sender, Button).BackColor = cd.Color
        End Using
    End Sub

    Private Sub BTNok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNok.Click
        ' Hiding a modal form ends its ShowDialog, which returns control to the constructor where
        ' OkSelected is checked.
        OkSelected = True
        Me.Hide()
    End Sub
    Private Sub BTNcancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
