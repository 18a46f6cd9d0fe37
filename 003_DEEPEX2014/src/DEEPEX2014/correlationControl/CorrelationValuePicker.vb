Namespace DEEPEX2014.correlationControl
''' <summary>
''' The user control the soil forms use to pick a value from a correlation: it draws the
''' correlation's curves; a click on the graph reads x there and y on the curve chosen in
''' cmbCurves (or the clicked y where no curve is chosen or the curve doesn't reach x).
''' </summary>
Public Class CorrelationValuePicker
    Inherits System.Windows.Forms.UserControl

    ''' <summary>Details of the project and its owner, shared by every picker in the process.</summary>
    Public Shared author As String
    Public Shared company As String
    Public Shared owner As String
    Public Shared version As String
    Public Shared fileName As String
    Public Shared logo As System.Drawing.Image

    Public WithEvents GraphControl As ZedGraph.ZedGraphControl
    Public cmbCurves As Elegant.Ui.ComboBox
    Public WithEvents chkShowMarkers As System.Windows.Forms.CheckBox
    Public fillEnvelope As System.Windows.Forms.CheckBox
    Public showEnvelope As System.Windows.Forms.CheckBox
    ''' <summary>Shows the curves' minimum and maximum values.</summary>
    Public checkBox1 As System.Windows.Forms.CheckBox
    Private panelTop As System.Windows.Forms.FlowLayoutPanel

    Private ReadOnly curves As New List(Of GraphCurve)
    Private ReadOnly selectableCurves As New List(Of GraphCurve)
    Private m_SymbolSize As Single = 7

    Public Property SelectedXValue As Double
    Public Property SelectedYValue As Double
    ''' <summary>Set where the titles are fixed by the form, not for the user to change.</summary>
    Public Property titleReadOnly As Boolean

    ''' <summary>Raised when a point is picked on the graph; p is the picked point.</summary>
    Public Event OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)

    Public Sub New()
        GraphControl = New ZedGraph.ZedGraphControl With {.Dock = System.Windows.Forms.DockStyle.Fill}
        cmbCurves = New Elegant.Ui.ComboBox With {.Width = 180, .Editable = False}
        chkShowMarkers = New System.Windows.Forms.CheckBox With {.Text = "Markers", .AutoSize = True}
        fillEnvelope = New System.Windows.Forms.CheckBox With {.Text = "Fill envelope", .AutoSize = True, .Enabled = False}
        showEnvelope = New System.Windows.Forms.CheckBox With {.Text = "Envelope", .AutoSize = True, .Enabled = False}
        checkBox1 = New System.Windows.Forms.CheckBox With {.Text = "Min/Max", .AutoSize = True, .Visible = False}
        panelTop = New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Top, .Height = 28}
        panelTop.Controls.AddRange(New System.Windows.Forms.Control() {cmbCurves, chkShowMarkers, showEnvelope, fillEnvelope, checkBox1})
        Controls.Add(GraphControl)
        Controls.Add(panelTop)
        GraphControl.GraphPane.Title.Text = ""
        GraphControl.GraphPane.XAxis.Title.Text = ""
        GraphControl.GraphPane.YAxis.Title.Text = ""
    End Sub
    ''' <summary>A picker with its graph and axis titles set.</summary>
    Public Sub New(ByVal title As String, ByVal xTitle As String, ByVal yTitle As String)
        Me.New()
        GraphTitle = title : XAxisTitle = xTitle : YAxisTitle = yTitle
    End Sub

    Public Property GraphTitle As String
        Get
            Return GraphControl.GraphPane.Title.Text
        End Get
        Set(value As String)
            GraphControl.GraphPane.Title.Text = value
        End Set
    End Property

    Public Property XAxisTitle As String
        Get
            Return GraphControl.GraphPane.XAxis.Title.Text
        End Get
        Set(value As String)
            GraphControl.GraphPane.XAxis.Title.Text = value
        End Set
    End Property

    Public Property YAxisTitle As String
        Get
            Return GraphControl.GraphPane.YAxis.Title.Text
        End Get
        Set(value As String)
            GraphControl.GraphPane.YAxis.Title.Text = value
        End Set
    End Property

    ''' <summary>Marker size of every curve shown, and of those added later.</summary>
    Public Property SymbolSize As Single
        Get
            Return m_SymbolSize
        End Get
        Set(value As Single)
            m_SymbolSize = value
            For Each c As GraphCurve In curves
                c.myCurve.Symbol.Size = value
            Next
            GraphControl.Invalidate()
        End Set
    End Property

    Public Property CurveSelectorVisible As Boolean
        Get
            Return cmbCurves.Visible
        End Get
        Set(value As Boolean)
            cmbCurves.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Draws the curve; a selectable one is also listed in cmbCurves for picking values on it.
    ''' </summary>
    Public Sub addCurve(ByVal curve As GraphCurve, Optional ByVal selectable As Boolean = True)
        curve.myCurve.Symbol.Size = m_SymbolSize
        curves.Add(curve)
        GraphControl.GraphPane.CurveList.Add(curve.myCurve)
        If selectable Then
            selectableCurves.Add(curve)
            cmbCurves.Items.Add(curve.CurveName)
            If cmbCurves.SelectedIndex < 0 Then cmbCurves.SelectedIndex = 0
        End If
        GraphControl.AxisChange()
        GraphControl.Invalidate()
    End Sub

    Public Sub clearCurves()
        curves.Clear()
        selectableCurves.Clear()
        cmbCurves.Items.Clear()
        GraphControl.GraphPane.CurveList.Clear()
        GraphControl.Invalidate()
    End Sub

    Public Sub showPanel(ByVal visible As Boolean)
        panelTop.Visible = visible
    End Sub

    ''' <summary>Shows only the curve selector on the panel, or every check box with it.</summary>
    Public Sub showSelectorOnly(ByVal selectorOnly As Boolean)
        chkShowMarkers.Visible = Not selectorOnly
        showEnvelope.Visible = Not selectorOnly
        fillEnvelope.Visible = Not selectorOnly
        checkBox1.Visible = Not selectorOnly
    End Sub

    Public Sub showCheckMinMax(ByVal visible As Boolean)
        checkBox1.Visible = visible
    End Sub

    Public Sub showCheckShowMarkers(ByVal visible As Boolean)
        chkShowMarkers.Visible = visible
    End Sub

    Private Sub chkShowMarkers_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowMarkers.CheckedChanged
        For Each c As GraphCurve In curves
            c.ShowMarker = chkShowMarkers.Checked
        Next
        GraphControl.Invalidate()
    End Sub

    ''' <summary>
    ''' Picks the point clicked: x where the user clicked, y on the chosen curve there.
    ''' </summary>
    Private Sub GraphControl_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GraphControl.MouseClick
        Dim x As Double, y As Double
        GraphControl.GraphPane.ReverseTransform(New System.Drawing.PointF(e.X, e.Y), x, y)
        Dim i As Integer = cmbCurves.SelectedIndex
        If i >= 0 AndAlso i < selectableCurves.Count Then
            Dim onCurve As Double? = selectableCurves(i).ValueAt(x)
            If onCurve.HasValue Then y = onCurve.Value
        End If
        SelectedXValue = x
        SelectedYValue = y
        RaiseEvent OnSelectPoint(Me, EventArgs.Empty, New ZedGraph.PointD(x, y))
        OnClick(EventArgs.Empty)
    End Sub

    Private Sub GraphControl_DoubleClick(sender As Object, e As EventArgs) Handles GraphControl.DoubleClick
        OnDoubleClick(e)
    End Sub
End Class
End Namespace
