' Shows a modal dialog for editing a graph's axis, grid, tick and pen settings and writes the
' edits back into the settings object the caller passed. The second constructor does the whole
' round trip: it localizes the form, copies the settings into the controls, shows the dialog and
' copies the controls back only if OK was accepted. The OK and Cancel handlers hide the form,
' which ends ShowDialog, and the OkSelected flag tells the constructor which button closed it.
' MyDashType and SetDashType map each pen's DashStyle to and from the index in its dash list box,
' in the same order.
Imports System.Drawing.Drawing2D


Namespace DEEPEX2014
Public Class MODIFY_GraphSettings

    ''' <summary>
    ''' Initializes the MODIFY_GraphSettings form by the xml file used in the localization function
    ''' </summary>
    ''' <param name="xDoc">The xml doc</param> 
    ''' <param name="node">The node where this form should be saved</param>
    ''' <remarks></remarks>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim oXmlForm As Xml.XmlElement
        ' Adds this form's controls under the given node of the localization XML; this constructor
        ' never shows the form.
        oXmlForm = AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' The dialog runs inside this constructor, so the form is finished and disposed by the time
    ''' New returns. MyG2 must hold a MODgraphs.GraphSetting, because it is converted to that type
    ''' when passed on.
    ''' </summary>
    Sub New(ByRef MyG2 As Object)

        ' This call is required by the designer.
        InitializeComponent()
        ' Localization runs before the settings are loaded, so the setting values written
        ' afterwards replace any localized text in those controls.
        InitFormLocale()

        MyG1.Equals(MyG2)


        LoadGraphSettingsParameters(Me, MyG2)
        ' Blocks until BTNok_Click or BTNcancel_Click hides the form, or the user closes it with
        ' the close box.
        Me.ShowDialog()
        ' OkSelected stays False after Cancel or the close box, so the caller's settings are
        ' changed only after a validated OK.
        If (OkSelected = True) Then
            GetGraphSettings(MyG2, Me)
        End If
        ' Called after the settings have been read back, because reading them needs the controls
        ' to still exist.
        Me.Dispose()

    End Sub
    Private Sub BTNok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        ' Only the six pen-width combos are checked here, because their text is converted to pen
        ' widths in GetGraphSettings.
        If Not (IsNumeric(CBX_XaxisT.Text) AndAlso IsNumeric(CBX_XgridMajT.Text) AndAlso IsNumeric(CBX_XgridMinT.Text) _
                AndAlso IsNumeric(CBX_YaxisT.Text) AndAlso IsNumeric(CBX_YgridMajT.Text) AndAlso IsNumeric(CBX_YgridMinT.Text)) Then
            MessageBox.Show("Pen width must be a number.")
            Return
        End If
        OkSelected = True
        ' Hiding the form instead of closing it lets ShowDialog return while the controls stay
        ' readable for GetGraphSettings.
        Me.Hide()
    End Sub

    Private Sub BTNcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        ' OkSelected is left False, so the constructor skips the write-back.
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Numbers and booleans in the settings are converted to control text implicitly. For example,
    ''' a pen width of 1.5 shows as "1.5".
    ''' </summary>
    Private Sub LoadGraphSettingsParameters(ByVal F As MODIFY_GraphSettings, ByRef G As MODgraphs.GraphSetting)

        F.CHK_AutoScaleX.Checked = G.UseAutoScaleX
        F.TXT_ScaleX.Text = G.ScaleX
        F.TXT_Xtitle.Text = G.Xtitle
        F.TXT_Xmax.Text = G.Xmax
        F.TXT_Xmin.Text = G.Xmin
        F.CHK_ReverseX.Checked = G.ReverseX
        F.TXT_XcrossesY.Text = G.CrossX_Y
        F.CBX_XaxisT.Text = G.XaxisPen.Width
        F.BTN_XaxisColor.BackColor = G.XaxisPen.Color
        F.CHK_XaxisShow.Checked = G.ShowX
        ' The dash index has to match the item order in the list box. For example,
        ' DashStyle.DashDot gives index 2.
        F.LIST_DashX.SelectedIndex = MyDashType(G.XaxisPen)

        F.CBX_XgridMajT.Text = G.MajorGridPenX.Width

        F.LIST_XGridMaj.SelectedIndex = MyDashType(G.MajorGridPenX)
        F.CHK_XgridMajor.Checked = G.UseMajorGridX
        F.BTN_XgridMJCol.BackColor = G.MajorGridPenX.Color

        F.CBX_XgridMinT.Text = G.MinorGridPenX.Width
        F.List_XgridMin.SelectedIndex = MyDashType(G.MinorGridPenX)

        F.CHK_XgridMinor.Checked = G.UseMinorGridX


        F.BTN_XgridMINColor.BackColor = G.MinorGridPenX.Color


        F.TXT_XtickMaj.Text = G.MajorGridX
        F.CBX_TickXsizeMaj.Text = G.TickSizeX
        F.CHK_TickXmajor.Checked = G.UseMajorTickX
        F.TXT_Xtickmin.Text = G.MinorGridX
        F.CBX_TickXSizeMin.Text = G.TickSizeXmin
        F.CHK_TickXminor.Checked = G.UseMinorTickX

        F.CHK_AutoScaleY.Checked = G.UseAutoScaleY
        F.TXT_ScaleY.Text = G.ScaleY
        F.TXT_Ytitle.Text = G.Ytitle
        F.TXT_Ymax.Text = G.Ymax
        F.TXT_Ymin.Text = G.Ymin
        F.CHK_ReverseY.Checked = G.ReverseY
        F.TXT_YcrossX.Text = G.CrossY_X
        F.CBX_YaxisT.Text = G.YaxisPen.Width
        F.BTN_YaxisColor.BackColor = G.YaxisPen.Color
        F.CHK_YaxisShow.Checked = G.ShowY
        F.LIST_YaxisDash.SelectedIndex = MyDashType(G.YaxisPen)

        F.CBX_YgridMajT.Text = G.MajorGridPenY.Width

        F.LIST_YgridMAJ.SelectedIndex = MyDashType(G.MajorGridPenY)
        F.CHK_YgridMAJshow.Checked = G.UseMajorGridY
        F.BTN_YgridMajColor.BackColor = G.MajorGridPenY.Color

        F.CBX_YgridMinT.Text = G.MinorGridPenY.Width

        F.LIST_YgridMIN.SelectedIndex = MyDashType(G.MinorGridPenY)
        F.CHK_YgridMinShow.Checked = G.UseMinorGridY

        F.BTN_YgridMinColor.BackColor = G.MinorGridPenY.Color

        F.TXT_YtickMaj.Text = G.MajorGridY
        F.CBX_YtickMajSize.Text = G.TickSizeY
        F.CHK_YtickMajShow.Checked = G.UseMajorTickY
        F.TXT_YtickMin.Text = G.MinorGridY
        F.CBX_YtickMinSize.Text = G.TickSizeYmin
        F.CHK_YtickMinShow.Checked = G.UseMinorTickY

    End Sub
    ''' <summary>
    ''' Uses the same order as SetDashType: Solid 0, Dash 1, DashDot 2, DashDotDot 3, Dot 4. Any
    ''' other style, such as Custom, matches no case and returns the Integer default of 0, which
    ''' shows as Solid.
    ''' </summary>
    Private Function MyDashType(ByVal MyP As Pen) As Integer
        Select Case MyP.DashStyle
            Case DashStyle.Solid
                MyDashType = 0
            Case DashStyle.Dash
                MyDashType = 1
            Case DashStyle.DashDot
                MyDashType = 2
            Case DashStyle.DashDotDot
                MyDashType = 3
            Case DashStyle.Dot
                MyDashType = 4
        End Select

    End Function
    ''' <summary>
    ''' Changes the pen passed in directly, so the new style is already in the settings object when
    ''' this returns.
    ''' </summary>
    Private Function SetDashType(ByRef P As Pen, ByVal i As Integer)
        ' Sets Solid first, so an index outside 0 to 4, such as -1 when nothing is selected,
        ' leaves the pen solid.
        P.DashStyle = DashStyle.Solid
        Select Case i
            Case 0
                P.DashStyle = DashStyle.Solid
            Case 1
                P.DashStyle = DashStyle.Dash
            Case 2
                P.DashStyle = DashStyle.DashDot
            Case 3
                P.DashStyle = DashStyle.DashDotDot
            Case 4
                P.DashStyle = DashStyle.Dot
        End Select
    End Function
    ''' <summary>
    ''' Mirrors LoadGraphSettingsParameters field by field, converting control text back to each
    ''' setting's type implicitly. Text boxes other than the pen widths are not checked before
    ''' conversion.
    ''' </summary>
    Private Sub GetGraphSettings(ByRef G As MODgraphs.GraphSetting, ByRef F As MODIFY_GraphSettings)

        G.UseAutoScaleX = F.CHK_AutoScaleX.Checked
        G.ScaleX = F.TXT_ScaleX.Text
        G.Xtitle = F.TXT_Xtitle.Text
        G.Xmax = F.TXT_Xmax.Text
        G.Xmin = F.TXT_Xmin.Text
        G.ReverseX = F.CHK_ReverseX.Checked
        G.CrossX_Y = F.TXT_XcrossesY.Text
        ' The editable combo text is converted to Single implicitly. BTNok_Click only lets OK
        ' through when every pen-width box holds a number.
        G.XaxisPen.Width = F.CBX_XaxisT.Text
        G.XaxisPen.Color = F.BTN_XaxisColor.BackColor
        G.ShowX = F.CHK_XaxisShow.Checked
        ' The list index maps back through SetDashType. For example, index 3 gives
        ' DashStyle.DashDotDot.
        SetDashType(G.XaxisPen, F.LIST_DashX.SelectedIndex)

        G.MajorGridPenX.Width = F.CBX_XgridMajT.Text

        SetDashType(G.MajorGridPenX, F.LIST_XGridMaj.SelectedIndex)
        G.UseMajorGridX = F.CHK_XgridMajor.Checked
        G.MajorGridPenX.Color = F.BTN_XgridMJCol.BackColor

        G.MinorGridPenX.Width = F.CBX_XgridMinT.Text
        SetDashType(G.MinorGridPenX, F.List_XgridMin.SelectedIndex)

        G.UseMinorGridX = F.CHK_XgridMinor.Checked
        G.MinorGridPenX.Color = F.BTN_XgridMINColor.BackColor


        G.MajorGridX = F.TXT_XtickMaj.Text
        G.TickSizeX = F.CBX_TickXsizeMaj.Text
        G.UseMajorTickX = F.CHK_TickXmajor.Checked
        G.MinorGridX = F.TXT_Xtickmin.Text
        G.TickSizeXmin = F.CBX_TickXSizeMin.Text
        G.UseMinorTickX = F.CHK_TickXminor.Checked

        G.UseAutoScaleY = F.CHK_AutoScaleY.Checked
        G.ScaleY = F.TXT_ScaleY.Text
        G.Ytitle = F.TXT_Ytitle.Text
        G.Ymax = F.TXT_Ymax.Text
        G.Ymin = F.TXT_Ymin.Text
        G.ReverseY = F.CHK_ReverseY.Checked
        G.CrossY_X = F.TXT_YcrossX.Text
        G.YaxisPen.Width = F.CBX_YaxisT.Text
        G.YaxisPen.Color = F.BTN_YaxisColor.BackColor
        G.ShowY = F.CHK_YaxisShow.Checked
        SetDashType(G.YaxisPen, F.LIST_YaxisDash.SelectedIndex)
        G.MajorGridPenY.Width = F.CBX_YgridMajT.Text
        SetDashType(G.MajorGridPenY, F.LIST_YgridMAJ.SelectedIndex)
        G.UseMajorGridY = F.CHK_YgridMAJshow.Checked
        G.MajorGridPenY.Color = F.BTN_YgridMajColor.BackColor

        G.MinorGridPenY.Width = F.CBX_YgridMinT.Text

        SetDashType(G.MinorGridPenY, F.LIST_YgridMIN.SelectedIndex)

        G.UseMinorGridY = F.CHK_YgridMinShow.Checked
        G.MinorGridPenY.Color = F.BTN_YgridMinColor.BackColor

        G.MajorGridY = F.TXT_YtickMaj.Text
        G.TickSizeY = F.CBX_YtickMajSize.Text
        G.UseMajorTickY = F.CHK_YtickMajShow.Checked
        G.MinorGridY = F.TXT_YtickMin.Text
        G.TickSizeYmin = F.CBX_YtickMinSize.Text
        G.UseMinorTickY = F.CHK_YtickMinShow.Checked


    End Sub

    ''' <summary>
    ''' Handles all six color buttons, and each button's BackColor stores its pen color until
    ''' GetGraphSettings reads it.
    ''' </summary>
    Private Sub BTN_XaxisColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_XaxisColor.Click, BTN_XgridMJCol.Click, BTN_XgridMINColor.Click, BTN_YaxisColor.Click, BTN_YgridMajColor.Click, BTN_YgridMinColor.Click
        Dim mcolor As New ColorDialog
        mcolor.AllowFullOpen = False
        mcolor.ShowHelp = True
        ' Uses late binding on sender to read the clicked button's current color as the dialog's
        ' start color.
        mcolor.Color = sender.BackColor
        mcolor.ShowDialog()
        ' The dialog result is not checked, so after Cancel the dialog's Color still holds the
        ' start color and the button keeps its color.
        sender.BackColor = mcolor.Color
    End Sub

    Private MyG1 As MODgraphs.GraphSetting
    ''' <summary>
    ''' Set to True only by BTNok_Click once the numeric checks pass.
    ''' </summary>
    Private OkSelected As Boolean = False

    ''' <summary>
    ''' Passes this form to the localization module's routine of the same name.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

End Class

End Namespace
