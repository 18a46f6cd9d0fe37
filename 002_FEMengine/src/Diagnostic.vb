''' <summary>
''' Shows a FemSolver model in a form, drawn by a diagnosticCad helper that holds the solver
''' reference. A timer invalidates DrawWindow at a fixed rate, and each repaint passes the chosen
''' stage and type index to cadEngine.draw. The button runs the solver's diagnostic, and the mouse
''' wheel zooms around the window centre. The timer stops when the form closes, starts again when
''' the form becomes visible, and is disposed with the form.
''' </summary>
Public Class Diagnostic
    Dim cadEngine As New diagnosticCad
    Friend WithEvents FPStimer As New Timer
    Dim FPS As Integer = 40

    Sub New(ByVal femmodelref As FemSolver)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cadEngine.femSolver = femmodelref

        ' One entry per stage, so an item's value equals its index and is passed to draw as the
        ' stage.
        For i As Integer = 0 To femmodelref.getNstages - 1
            TXT_stage.Items.Add(i)
        Next
        TXT_stage.SelectedIndex = 0
        CBX_type.SelectedIndex = 0

        ' At 40 frames per second this gives a 25 ms interval.
        FPStimer.Interval = 1000 / FPS
        FPStimer.Start()

        ' With a 500-pixel window the scale is 50 pixels per metre.
        cadEngine.scale = DrawWindow.Width / 10 '10 m wide in the screen
        cadEngine.centerView()
    End Sub

    Sub Plot()
    End Sub

    Private Sub glcontrol1_MouseWheel(sender As Object, e As MouseEventArgs) Handles DrawWindow.MouseWheel
        cadEngine.ZoomInOut(DrawWindow.Width / 2, DrawWindow.Height / 2, e.X, e.Y, e.Delta)
    End Sub
    'heart of the plotting: Timer
    Private Sub Timer_Tick() Handles FPStimer.Tick
        DrawWindow.Invalidate()
    End Sub
    Private Sub DrawWindow_Paint(sender As Object, e As PaintEventArgs) Handles DrawWindow.Paint
        ' With no stage selected, SelectedIndex is -1 and nothing is drawn.
        If TXT_stage.SelectedIndex > -1 Then
            cadEngine.draw(DrawWindow, e.Graphics, TXT_stage.SelectedItem, CBX_type.SelectedIndex)
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        cadEngine.femSolver.rundiagnostic()
    End Sub

    Private Sub Diagnostic_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        FPStimer.Stop()
    End Sub

    Private Sub Diagnostic_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Visible Then FPStimer.Start()
    End Sub

    Private Sub Diagnostic_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        FPStimer.Dispose()
    End Sub

    Private Sub Diagnostic_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
