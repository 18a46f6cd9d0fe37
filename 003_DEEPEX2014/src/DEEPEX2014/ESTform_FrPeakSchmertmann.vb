' A modal dialog for picking an FRpeak value paired with a DR value, either by clicking on four
' linear correlation curves or by typing both numbers. The value constructor seeds the fields,
' draws the curves, shows the form modally and, once it is hidden, sets Result only if Accept
' stored the values. Picker clicks and the text boxes' Validated handlers write into the public DR
' and FRpeak fields. The Validating handlers keep typed values in range.
Imports System.ComponentModel
Imports System.Xml

Namespace DEEPEX2014
Public Class ESTform_FrPeakSchmertmann

    ''' <summary>
    ''' Builds the form and registers its controls with the given XML node, but neither shows the
    ''' dialog nor sets any value.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public FRpeak As Double
    Public DR As Double
    ''' <summary>
    ''' Stays False unless the Accept button managed to convert both text boxes, so a caller should
    ''' check it before using DR and FRpeak.
    ''' </summary>
    Public Result As Boolean
    Private GetValsB As Boolean

    Sub New(MyDR As Double, MyFRpeak As Double)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Try
            UpdateSelector(Project3D.GeneralInfo.UnitSystem)

        Catch ex As Exception

        End Try


        ' Clamps only FRpeak: a negative input such as -5 becomes 0, while a negative DR passes
        ' through unchanged.
        MyFRpeak = Math.Max(MyFRpeak, 0)

        Try
            FRpeak = MyFRpeak
            DR = MyDR
        Catch ex As Exception
            FRpeak = 0
            DR = 0


        End Try

        UpdateForm(DR, FRpeak)
        ' Blocks until Accept or Exit hides the form, so the Result check below runs only after
        ' the user has finished.
        Me.ShowDialog()

        If GetValsB Then Result = True
    End Sub

    Private Sub UpdateForm(MyDR As Double, MyFRpeak As Double)
        TXT_DR.Text = Math.Round(MyDR, 3)
        TXT_FRpeak.Text = Math.Round(MyFRpeak, 3)

    End Sub

    ''' <summary>
    ''' Draws four straight lines over DR 0 to 100, each rising with DR; at DR 50 they give 35,
    ''' 37.25, 39.5 and 42, and at DR 100 the top line reaches 46, the same upper limit enforced on
    ''' typed FRpeak.
    ''' </summary>
    Private Sub UpdateSelector(MyU As Integer)

        Try
            Dim i As Double = 1000
            Dim nPoints = 100

            ' create  data
            Dim x(nPoints) As Double
            Dim y1(nPoints) As Double
            Dim y2(nPoints) As Double
            Dim y3(nPoints) As Double
            Dim y4(nPoints) As Double

            ' The arrays were declared with upper bound nPoints, so this inclusive loop fills 101
            ' points, from 0 to 100.
            For k As Integer = 0 To nPoints
                x(k) = k
                y1(k) = 28 + 14 * x(k) / 100
                y2(k) = 31.5 + 11.5 * x(k) / 100
                y3(k) = 34.5 + 10 * x(k) / 100
                y4(k) = 38 + 8 * x(k) / 100
            Next

            Dim nomeCurva = "Uniform fine sand"

            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(nomeCurva, Color.Red, x, y1))
            nomeCurva = "Uniform fine sand, well graded fine sand"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(nomeCurva, Color.Orange, x, y2))
            nomeCurva = "Uniform coarse sand, well graded medium sand"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(nomeCurva, Color.Blue, x, y3))
            nomeCurva = "Uniform gravel, well graded gravel-sand-silt"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(nomeCurva, Color.Black, x, y4))

            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()


        Catch ex As Exception

        End Try

    End Sub


    Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As EventArgs, p As ZedGraph.PointD)
        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        FRpeak = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(DR, FRpeak)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim MyDR = CorrelationValuePicker1.SelectedXValue
            Dim MyFRpeak = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(MyDR & " - " & MyFRpeak, "Selected Point")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rounds the picked point to three decimals and stores it straight into the fields, so DR and
    ''' FRpeak change even if the user later exits without accepting.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click
        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        FRpeak = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(DR, FRpeak)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        Try
            ' Implicit text-to-Double conversion; non-numeric text throws here, GetValsB stays
            ' False and the form still hides, leaving Result False.
            FRpeak = TXT_FRpeak.Text
            DR = TXT_DR.Text
            GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub

    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Validated runs only when the Validating handler did not cancel, so the previous error text
    ''' is cleared and the conversion below normally succeeds.
    ''' </summary>
    Private Sub TXT_DR_Validated(sender As Object, e As EventArgs) Handles TXT_DR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Newval As String = sender.text

        Try
            DR = CDbl(Newval)
        Catch ex As Exception

        End Try

    End Sub


    Private Sub TXT_qS_Validated(sender As Object, e As EventArgs) Handles TXT_FRpeak.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Newval As String = sender.text

        Try
            FRpeak = CDbl(Newval)
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Cancelling keeps focus in the box and shows the message until the value is numeric and
    ''' between 0 and 46.
    ''' </summary>
    Private Sub TXT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_FRpeak.Validating

        Try
            ValidateNumber(sender)
            Dim PValue As Double = CDbl(sender.text)
            If PValue < 0 Then Throw New Exception("Value must be 0 or greater.")
            If PValue > 46 Then Throw New Exception("Value must be 46 deg or smaller.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' The 0 to 100 range matches the DR span covered by the plotted curves.
    ''' </summary>
    Private Sub TXT_PAR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_DR.Validating
        Try
            ValidateNumber(sender)
            Dim PValue As Double = CDbl(sender.text)
            If PValue < 0 Then Throw New Exception("Value must be 0 or greater.")
            If PValue > 100 Then Throw New Exception("Value must be 100 or smaller.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
