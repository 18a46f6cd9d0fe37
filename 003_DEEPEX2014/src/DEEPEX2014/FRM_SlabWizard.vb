Namespace DEEPEX2014
Public Class FRM_SlabWizard

    ''' <summary>
    ''' -1 means cancelled or closed; 0 is continuous, 1 is panels.
    ''' </summary>
    Public TYPE As Integer = -1
    Public val As Double
    Public valQ As Double = 0

    Public Sub New(ByRef L As Double, ByRef q As Double)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().
        TXT_L.Text = L
        TXT_q.Text = q
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        ' Blocks until OK or Cancel hides the form; callers read the results after New returns.
        Me.ShowDialog()
    End Sub

    Private Sub RB_PANELS_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PANELS.CheckedChanged

        PAN.Visible = RB_PANELS.Checked

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        If RB_CONT.Checked Then
            TYPE = 0
        Else
            TYPE = 1
        End If

        ' Text that is not a number keeps the dialog open.
        If Not Double.TryParse(TXT_L.Text, val) OrElse Not Double.TryParse(TXT_q.Text, valQ) Then
            TYPE = -1
            MessageBox.Show("Enter a valid number.")
            Return
        End If

        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        TYPE = -1
        Me.Hide()

    End Sub
End Class
End Namespace
