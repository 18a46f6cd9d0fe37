' A pile section selection form that starts on the helical option with Concrete Circular as the
' section text, and whose two radio-button handlers enable GroupBox1 only while the non-helical
' option is checked.
Namespace DEEPEX2014
Public Class FRM_selectsectiontype
    Const Const_ConcreteCircular = "Concrete Circular"
    Const Const_ConcreteRectangular = "Concrete Rectangular"
    Const Const_ConcreteOctagon = "Concrete Octagon"

    Const Const_SteelIbeam = "Steel I beam"
    Const Const_SteelCircularPipe = "Steel Circular Pipe"
    Const Const_SteelSolidCircular = "Steel Solid Circular Beam"
    Const Const_SteelRectangularTubular = "Steel Rectangular Tubular"
    Const Const_SteelSolidRectangular = "Steel Solid Rectangular"

    Private Sub selectsectiontype_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        helicalpileRB.Checked = True
        NonHelicalPileRB.Checked = False

        ' The constants above list the concrete and steel section names, and Concrete Circular is
        ' the default.
        SectionType.Text = Const_ConcreteCircular

    End Sub

    ''' <summary>
    ''' Both handlers test NonHelicalPileRB rather than their own sender, so either event gives
    ''' GroupBox1 the same enabled state.
    ''' </summary>
    Private Sub helicalpileRB_CheckedChanged(sender As Object, e As EventArgs) Handles helicalpileRB.CheckedChanged
        If NonHelicalPileRB.Checked = True Then
            GroupBox1.Enabled = True

        Else

            GroupBox1.Enabled = False

        End If
    End Sub

    Private Sub NonHelicalPileRB_CheckedChanged(sender As Object, e As EventArgs) Handles NonHelicalPileRB.CheckedChanged
        If NonHelicalPileRB.Checked = True Then
            GroupBox1.Enabled = True

        Else

            GroupBox1.Enabled = False

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub
End Class
End Namespace
