' Collects horizontal directional drilling profile inputs (entry and exit angles, radii, lengths
' and a center elevation) through a modal dialog. The constructor fills default values and unit
' labels, then shows the dialog and waits. Only after OK has set GetValues does it copy the text
' boxes into the public fields. Cancel just hides the form, so GetValues stays False and the
' fields keep their default zeros.
Namespace DEEPEX2014
Public Class FRM_HDD_ProfileWizard
    Inherits System.Windows.Forms.Form

    Public GetValues As Boolean

    Public EntryAngle As Double
    Public ExitAngle As Double
    Public Rentry As Double
    Public Rexit As Double
    Public Lentry As Double
    Public Lexit As Double
    Public ELcenter As Double

    Public Sub New(ByRef Dpipe As Double, ByRef ELC As Double)
        InitializeComponent()
        updateUnits(Project3D.GeneralInfo)
        Me.TXT_EntryAngle.Text = 10
        Me.TXT_ExitAngle.Text = 14
        Me.TXT_Rentry.Text = 600
        Me.TXT_Rexit.Text = 600
        Me.TXT_Lentry.Text = 75
        Me.TXT_Lexit.Text = 75
        Me.TXT_ELhor.Text = ELC

        ' When UnitSystem is above 1, both length defaults drop from 75 to 25.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            Me.TXT_Lentry.Text = 25
            Me.TXT_Lexit.Text = Me.TXT_Lentry.Text
        End If

        ' ShowDialog blocks until OK or Cancel hides the form, so the reads below see the user's
        ' final entries.
        Me.ShowDialog()
        If (Me.GetValues = True) Then

            ' Each Text converts implicitly to Double; OK only closes the dialog when every Text is numeric.
            ELcenter = Me.TXT_ELhor.Text
            Rentry = Me.TXT_Rentry.Text
            Rexit = Me.TXT_Rexit.Text
            Lexit = Me.TXT_Lexit.Text
            Lentry = Me.TXT_Lentry.Text
            EntryAngle = Me.TXT_EntryAngle.Text
            ExitAngle = Me.TXT_ExitAngle.Text

        End If


    End Sub

    Private Sub updateUnits(ByRef MyI As ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        If Not (IsNumeric(Me.TXT_ELhor.Text) AndAlso IsNumeric(Me.TXT_Rentry.Text) AndAlso IsNumeric(Me.TXT_Rexit.Text) _
            AndAlso IsNumeric(Me.TXT_Lexit.Text) AndAlso IsNumeric(Me.TXT_Lentry.Text) _
            AndAlso IsNumeric(Me.TXT_EntryAngle.Text) AndAlso IsNumeric(Me.TXT_ExitAngle.Text)) Then
            ' Returning without hiding keeps the dialog open for correction, and no message is
            ' shown.
            Return
        End If
        Me.GetValues = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


End Class
End Namespace
