' A dialog for choosing a DR and DFR pair, either by typing into two text boxes or by clicking a
' point on one of two piecewise-linear curves, "Plane-strain" and "Triaxial", drawn in a picker
' control. The value constructor draws the curves, shows the passed values rounded to three
' places, and blocks in ShowDialog. Result becomes True only when Accept parsed both boxes. Graph
' clicks overwrite DR and DFR from the selected point. Validating handlers reject out-of-range
' text, and Validated handlers copy accepted text back into the fields.
Imports System.ComponentModel

Namespace DEEPEX2014
Public Class ESTform_FpeakFromDR_Bolton
    '  input parameters
    Public DFR As Double
    Public DR As Double
    ''' <summary>
    ''' Stays False unless the dialog was closed through Accept with both text boxes parsing as
    ''' numbers.
    ''' </summary>
    Public Result As Boolean

    ''' <summary>
    ''' Set only by BTN_Accept_Click after both conversions succeed; checked once ShowDialog
    ''' returns.
    ''' </summary>
    Dim GetValsB As Boolean

    ''' <summary>
    ''' Builds the form and hands it to AddControlFormToXml with the given document and element; it
    ''' draws no curves and shows no dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByVal MyDR As Double, ByVal MyDFR As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        Try
            UpdateSelector(Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception

        End Try
        ' A negative DFR is clamped, so -0.5 becomes 0, in line with the DFR validator that
        ' rejects negatives; DR is not clamped here.
        MyDFR = Math.Max(MyDFR, 0.0)
        Try
            DFR = MyDFR
            DR = MyDR
        Catch ex As Exception
            '  default values:
            DFR = 0.0
            DR = 0.0
        End Try
        '   Update form view
        UpdateForm(DR, DFR)


        ' Blocks until Accept or Exit calls Hide; only then is GetValsB read.
        MyBase.ShowDialog()
        If GetValsB Then
            Result = True
        End If

    End Sub

    Private Sub UpdateForm(ByVal MyDR As Double, ByVal MyDFR As Double)
        ' The Double is converted implicitly to text, so 12.34567 shows as 12.346.
        TXT_DR.Text = Math.Round(MyDR, 3)
        TXT_DFR.Text = Math.Round(MyDFR, 3)
    End Sub


    Private Sub UpdateSelector(ByVal MyU As Integer)

        Try

            ' populate Selector
            Dim m_Correlation As String

            Dim gam, MyDefault As Double
            Dim p, F, kppt As Double
            Dim x, y, z As Double
            Dim i, CorrelationIndex, NumberOfCurves, NumberOfPoints As Integer
            NumberOfPoints = 100
            Dim xArray(NumberOfPoints) As Double
            Dim yArray(NumberOfPoints) As Double
            Dim zArray(NumberOfPoints) As Double
            MyDefault = 1000.0


            ' Arrays declared with bound 100 hold indices 0 to 100, giving 101 samples at x = 0,
            ' 1, ..., 100.
            For i = 0 To NumberOfPoints

                xArray(i) = i

                ' The sample at 6 is moved to 6.2 so the first curve has a point exactly where it
                ' starts rising; the x values run 5, 6.2, 7.
                If xArray(i) = 6.0 Then xArray(i) = 6.2



                ' Zero up to 6.2, then linear to 4 at x=40 (x=23.1 gives 4*16.9/33.8 = 2), then
                ' linear to 16 at x=100 (x=70 gives 4+12*30/60 = 10).
                If xArray(i) <= 6.2 Then
                    yArray(i) = 0
                ElseIf xArray(i) > 6.2 And xArray(i) <= 40 Then
                    yArray(i) = (4 * (xArray(i) - 6.2)) / 33.8
                Else
                    yArray(i) = 4 + (12 * (xArray(i) - 40)) / 60
                End If

                ' Zero for the first 21 samples, then 10*(x-20)/80, so x=60 gives 5 and x=100
                ' gives 10.
                If i <= 20 Then
                    '    flat segment:
                    zArray(i) = 0
                Else
                    zArray(i) = (10 * (xArray(i) - 20)) / 80
                End If

            Next i

            ' add data to graph:

            m_Correlation = "Plane-strain"

            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(m_Correlation, Color.Red, xArray, yArray))

            '   ============================================================
            '   Add second curve

            m_Correlation = "Triaxial"

            ' Both curves share xArray and differ only in their y values.
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(m_Correlation, Color.OrangeRed, xArray, zArray))
            CorrelationValuePicker1.SymbolSize = 5

            CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        ' Picked coordinates are rounded to three places before they are stored and shown.
        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DFR = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(DR, DFR)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Only reports the selected point in a message box; DR and DFR are left unchanged.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim count = CorrelationValuePicker1.SelectedXValue
            Dim value = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(count & " - " & value, "Selected Point")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click

        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DFR = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(DR, DFR)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Accept.Click
        Try
            '   Input parameters
            DFR = TXT_DFR.Text
            DR = TXT_DR.Text
            GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub

    Private Sub BTN_EXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click
        Me.Hide()
    End Sub

    Private Sub TXT_DR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DR.Validated
        ' Validated fires only after Validating passed, so any earlier error mark is cleared
        ' first.
        ErrorProvider1.SetError(sender, "")
        Dim a As String
        a = sender.text
        Try


            ' A conversion failure is ignored and DR keeps its previous value.
            DR = CType(a, Double)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_qS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DFR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim a As String
        a = sender.text
        Try


            DFR = CType(a, Double)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DFR.Validating

        Try
            ' Whatever ValidateNumber throws is shown the same way, and cancelling keeps focus in
            ' the box.
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The relative density in TXT_DR is limited to 0 to 100.
    ''' </summary>
    Private Sub TXT_PAR_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DR.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            ElseIf value > 100 Then
                Throw New Exception("Value must be 100 or smaller.")
            End If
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
