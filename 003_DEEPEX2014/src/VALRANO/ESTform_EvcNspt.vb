' Lets the user pick an elastic soil modulus for a SPT blow count, either by typing both values or
' by clicking a point on a chart of five correlation curves. The value-taking constructor fills
' the chart, shows the form modally and, once the form hides, sets Result only if Accept parsed
' both text boxes. Chart clicks and validated edits both write into Nspt and EVC. Callers read
' EVC, Nspt and Result after construction. The XML constructor only builds the form and registers
' it with the document.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ZedGraph
Imports correlationControl

Namespace DEEPEX2014
Public Class ESTform_EvcNspt

    ' Userfriendly form for evaluating
    ' elastic Soil Modulus from SPT number NSPT

    Public EVC As Double
    Public Nspt As Double
    Public nPoisson As Double
    Public Result As Boolean
    ''' <summary>
    ''' Set only by Accept after both text boxes convert; the constructor turns it into Result.
    ''' </summary>
    Dim GetValsB As Boolean

    ''' <summary>
    ''' Builds the form without showing it or setting any values, and hands it to
    ''' AddControlFormToXml with the given document and node.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        InitializeComponent()

        Call InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByVal MyN As Double, ByVal Eload As Double, ByVal v As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        ' The unit is appended to the existing axis title, so the label reads e.g. "E(" + unit +
        ' ")".
        Me.CorrelationValuePicker1.YAxisTitle = Me.CorrelationValuePicker1.YAxisTitle & "(" & Project3D.GeneralInfo.UnitS & ")"
        ' Must be set before UpdateSelector, because the Randolph curve uses the Poisson ratio.
        Me.nPoisson = v
        Try
            Call UpdateSelector(Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception

        End Try


        Try 'inizialization
            Me.EVC = Eload
            Me.Nspt = MyN
        Catch ex As Exception
            EVC = 0
            Nspt = 0
        End Try


        ' Values are shown rounded to three decimals, e.g. 12.34567 becomes "12.346".
        Call UpdateForm(Nspt, EVC)

        ' ** PAUSED **
        Me.ShowDialog()

        ' ShowDialog blocks until Accept or Exit hides the form, so this check runs only after the
        ' user is done.
        If Me.GetValsB = True Then


            ' Result stays False after Exit or after a failed conversion in Accept.
            Result = True

        End If

    End Sub
    Private Sub UpdateForm(ByVal N As Double, ByVal E As Double)

        Me.TXT_SPTave.Text = CStr(Math.Round(N, 3))
        Me.TXT_EVC.Text = CStr(Math.Round(E, 3))

    End Sub
    ''' <summary>
    ''' MyU is passed unchanged to each correlation function, which picks the unit system.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer)


        'N as variable
        ' MyU =0: KNm- KN
        ' MyU=1 or 2 Imperial - US

        Try
            ' Arrays declared with NumPunti hold 101 entries (0 to 100), which matches the loop's
            ' fixed bound of 100.
            Dim NumPunti As Integer = 100 'Number of Pts

            'some correlations-color

            Dim N(NumPunti) As Double
            Dim E1(NumPunti) As Double
            Dim E2(NumPunti) As Double
            Dim E3(NumPunti) As Double
            Dim E4(NumPunti) As Double
            Dim E5(NumPunti) As Double

            Dim xLeg As String
            Dim DelFact As Double = 1
            Dim k As Integer

            ' The X values are the integers 0 to 100.
            For k = 0 To 100
                N(k) = k
                Dim MyN As Double = k
                E1(k) = Soil_EST_E_RandolphNSPT(MyN, nPoisson, MyU)
                E2(k) = Soil_EST_E_DApollonia1970(MyN, MyU)
                E3(k) = Soil_EST_E_BowlesSandGravel1(MyN, MyU)
                E4(k) = Soil_EST_E_BowlesSandGravel2(MyN, MyU)
                E5(k) = Soil_EST_E_BowlesSiltySand(MyN, MyU)

            Next k

            ' Legend strings are text only; the plotted values come from the functions above.
            xLeg = "Sand Randolph: E(MPa)= N (2 * (1 + v)"
            Me.CorrelationValuePicker1.addCurve(New GraphCurve(xLeg, Color.Black, N, E1))

            xLeg = "Sand D'Apollonia: E(MPa)= 18 + 0.75 N"
            Me.CorrelationValuePicker1.addCurve(New GraphCurve(xLeg, Color.Red, N, E2))

            xLeg = "Gravelly Sand & Gravel, Bowles: E(MPa)= 1.2 (N+6)"
            Me.CorrelationValuePicker1.addCurve(New GraphCurve(xLeg, Color.OrangeRed, N, E3))

            xLeg = "Gravelly Sand & Gravel, Bowles: E(MPa)= 0.6(N+6) N<15), E= 0.6(N+6)+2  N>15"
            Me.CorrelationValuePicker1.addCurve(New GraphCurve(xLeg, Color.Orange, N, E4))

            xLeg = "Silty Sand, Bowles: E(MPa)= 0.3(N+6)"
            Me.CorrelationValuePicker1.addCurve(New GraphCurve(xLeg, Color.DarkBlue, N, E5))


            Me.CorrelationValuePicker1.SymbolSize = 5
            ' Forces a redraw so the added curves and symbol size appear.
            Me.CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rounds the picked coordinates to three decimals, like the Click handler, and shows them in
    ''' the text boxes.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As EventArgs, p As PointD)

        Nspt = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        EVC = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 3)
        Try

            Call UpdateForm(Nspt, EVC)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Only displays the unrounded picked coordinates and leaves the fields unchanged.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick

        Try

            Dim x As Double = CorrelationValuePicker1.SelectedXValue
            Dim y As Double = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(x & " - " & y, "Selected Point")

        Catch ex As Exception

        End Try

    End Sub
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click

        Nspt = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        EVC = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 3)


        Try
            Call UpdateForm(Nspt, EVC)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the text boxes rather than the fields, so the latest typed text wins. If EVC converts
    ''' but Nspt fails, EVC is already updated while GetValsB stays False. The form hides either
    ''' way.
    ''' </summary>
    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        Try
            Me.EVC = CDbl(Me.TXT_EVC.Text)
            Me.Nspt = CDbl(Me.TXT_SPTave.Text)
            Me.GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves GetValsB False, though EVC and Nspt keep any value stored by clicks or validated
    ''' edits.
    ''' </summary>
    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs only when Validating was not cancelled. It clears the error and stores the typed value.
    ''' </summary>
    Private Sub TXT_Nspt_Validated(ByVal sender As System.Object, ByVal e As EventArgs) Handles TXT_SPTave.Validated
        Me.ErrorProvider1.SetError(CType(sender, Control), "")
        Dim mm As String = sender.text
        Try
            Nspt = CDbl(mm)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_qS_Validated(ByVal sender As System.Object, ByVal e As EventArgs) Handles TXT_EVC.Validated
        Me.ErrorProvider1.SetError(CType(sender, Control), "")
        Dim mm As String = sender.text
        Try
            EVC = CDbl(mm)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by both boxes. Text that fails conversion or is below zero cancels validation, which
    ''' keeps focus in the box and shows the message.
    ''' </summary>
    Private Sub TXT_Validating(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles TXT_SPTave.Validating, TXT_EVC.Validating
        Try
            ' Check to see if the argument is a valid number.
            ValidateNumber(sender)
            ' Make sure that the value is greater than 0.
            If CDbl(sender.text) < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(CType(sender, Control), ex.Message)

        End Try

    End Sub

    Private Sub InitFormLocale()
        ' Localization is delegated to the shared module, which receives this form.
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
