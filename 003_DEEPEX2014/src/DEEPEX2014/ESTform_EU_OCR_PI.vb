' Shows a modal dialog where the user picks a point on a chart of ratio curves plotted against
' OCR, and turns that pick into Eu by multiplying the ratio by Su. The second constructor fills
' the chart through UpdateSelector and writes the starting values through UpdateForm. It then
' blocks on ShowDialog and, once the form closes, reports through Result whether Accept parsed
' both text boxes. Chart clicks, text-box validation and Accept all read and write the public
' fields Eu, Su, RATIO and OCR, and callers read those fields after the constructor returns. The
' first constructor only builds the form and passes it to AddControlFormToXml without showing it.
Imports System.Linq


Namespace DEEPEX2014
Public Class ESTform_EU_OCR_PI
    Public Eu As Double
    Public Su As Double
    Public RATIO As Double
    Public OCR As Double
    Public Result As Boolean
    ''' <summary>
    ''' Set only by BTN_Accept_Click, and only after both text boxes parse; copied into Result once
    ''' the modal dialog ends.
    ''' </summary>
    Private GetValsB As Boolean

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()

        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Sub New(ByVal MyOCR As Double, ByVal MyEu As Double, ByVal MyPIindex As Double, ByVal MySU As Double)

        InitializeComponent()

        InitFormLocale()

        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        LAB_S3.Text = Project3D.GeneralInfo.UnitS

        CorrelationValuePicker1.YAxisTitle += "(" & Project3D.GeneralInfo.UnitS & ")"

        Try
            ' Any exception while building curves is swallowed, so the dialog still opens with an
            ' empty chart.
            UpdateSelector(Project3D.GeneralInfo.UnitSystem, MyPIindex)

        Catch ex As Exception
        End Try

        ' Negative Eu is clamped before display, so -5 becomes 0.
        MyEu = Math.Max(MyEu, 0)

        Try
            Su = MySU
            Eu = MyEu
            OCR = MyOCR
        Catch ex As Exception
            Eu = 0
            OCR = 0
        End Try

        UpdateForm(OCR, Eu, Su)



        ' Blocks until Accept or Exit calls Hide, which ends the modal loop and lets the code
        ' below run.
        Me.ShowDialog()

        If GetValsB = True Then
            Result = True
        End If

    End Sub

    ''' <summary>
    ''' Fills the text boxes rounded to 3 decimals and recomputes RATIO from Eu and Su rounded to 2;
    ''' for example, Eu 50 and Su 20 give RATIO 2.5.
    ''' </summary>
    Private Sub UpdateForm(MyOCR As Double, MyEu As Double, MySU As Double)

        TXT_OCR.Text = Math.Round(MyOCR, 3)
        TXT_Eu.Text = Math.Round(MyEu, 3)
        TXT_Su.Text = Math.Round(MySU, 3)
        Try
            RATIO = Math.Round(MyEu / MySU, 2)
        Catch ex As Exception
            RATIO = 0
        End Try


        LAB_RATIO.Text = RATIO

    End Sub

    Private Sub UpdateSelector(ByVal MyU As Integer, ByVal MyPIindex As Double)

        Try

            Dim X() As Double
            Dim Y() As Double
            Dim Y1() As Double
            Dim Y2() As Double
            Dim Y3() As Double
            Dim Y4() As Double
            Dim nColumns As Integer
            Dim nPoints As Integer
            ' ReDim takes an upper bound, so each array holds 86 points, indices 0 to 85.
            nPoints = 85
            ReDim X(nPoints)
            ReDim Y(nPoints)
            ReDim Y1(nPoints)
            ReDim Y2(nPoints)
            ReDim Y3(nPoints)
            ReDim Y4(nPoints)
            For nColumns = 0 To nPoints

                ' X steps by 0.1 from 1.0 at index 0 to 9.5 at index 85; for example, index 10
                ' gives 2.0.
                X(nColumns) = 1 + nColumns * 0.1
                Y1(nColumns) = 0.012443 * X(nColumns) ^ 6 - 0.361335 * X(nColumns) ^ 5 + 3.157015 * X(nColumns) ^ 4 - 0.871079 * X(nColumns) ^ 3 - 96.634763 * X(nColumns) ^ 2 + 162.213709 * X(nColumns) + 1432.707354
                Y2(nColumns) = 0.002163 * X(nColumns) ^ 6 - 0.045787 * X(nColumns) ^ 5 - 0.099926 * X(nColumns) ^ 4 + 8.770613 * X(nColumns) ^ 3 - 69.399619 * X(nColumns) ^ 2 + 119.348408 * X(nColumns) + 541.381304
                Y3(nColumns) = -0.001563 * X(nColumns) ^ 6 + 0.062803 * X(nColumns) ^ 5 - 1.104794 * X(nColumns) ^ 4 + 10.449347 * X(nColumns) ^ 3 - 49.991872 * X(nColumns) ^ 2 + 67.810427 * X(nColumns) + 272.813991
                Y4(nColumns) = -0.003354 * X(nColumns) ^ 6 + 0.133005 * X(nColumns) ^ 5 - 2.120274 * X(nColumns) ^ 4 + 16.99948 * X(nColumns) ^ 3 - 68.3603 * X(nColumns) ^ 2 + 103.26618 * X(nColumns) + 90.482014


                Dim Logslope As Boolean
                Logslope = False
                Dim Indexneg As Boolean
                Indexneg = True
                ' Blends Y1 and Y2 with weight w = (exp(-0.03·PI) - 1) / (exp(-0.9) - 1). PI 0
                ' gives w = 0, so Y equals Y1, and PI 30 gives w = 1, so Y equals Y2. PI 80 gives
                ' w ≈ (0.0907 - 1) / (0.4066 - 1) ≈ 1.53, which extrapolates past Y2. Y3 and Y4
                ' are plotted only and never feed the estimate.
                Y(nColumns) = Y1(nColumns) - (Y1(nColumns) - Y2(nColumns)) * (Math.Exp(-0.03 * MyPIindex) - Math.Exp(0.0)) / (Math.Exp(-0.03 * 30) - Math.Exp(0.0))
                ' Rounding happens after Y is computed, so the estimate uses the unrounded Y1 and
                ' Y2.
                Y(nColumns) = Math.Round(Y(nColumns), 2)
                Y1(nColumns) = Math.Round(Y1(nColumns), 2)
                Y2(nColumns) = Math.Round(Y2(nColumns), 2)
                Y3(nColumns) = Math.Round(Y3(nColumns), 2)
                Y4(nColumns) = Math.Round(Y4(nColumns), 2)
            Next

            Dim name As String = "Estimate PI= " & MyPIindex
            ' The estimated curve is added first and drawn in black; the four fixed curves follow.
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, System.Drawing.Color.Black, X, Y))


            name = "PI= 0"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, System.Drawing.Color.DarkGray, X, Y1))
            name = "PI= 30"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, System.Drawing.Color.Gray, X, Y2))
            name = "PI= 50"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, System.Drawing.Color.Blue, X, Y3))
            name = "PI= 80"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, System.Drawing.Color.DarkGreen, X, Y4))


            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As EventArgs, p As ZedGraph.PointD)

        ' The picked X becomes OCR and the picked Y becomes the ratio. With Su 0.2 and ratio 250,
        ' Eu is 50, and UpdateForm then recomputes RATIO as 50 / 0.2 = 250.
        OCR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        RATIO = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            ' Su is read from the text box rather than the field. If the text fails to parse, OCR
            ' and RATIO keep the picked values, but Eu and the text boxes are left unchanged.
            Su = CDbl(TXT_Su.Text)
            Eu = Su * RATIO
            Eu = Math.Round(Eu, 3)

            UpdateForm(OCR, Eu, Su)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' On a double-click, only shows the selected coordinates; no field changes.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try

            Dim a As Double = CorrelationValuePicker1.SelectedXValue
            Dim b As Double = CorrelationValuePicker1.SelectedYValue

            MessageBox.Show(a & " - " & b, "Selected Point")

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same pick-to-Eu steps as CorrelationValuePicker1_OnSelectPoint, here on a single
    ''' click.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click
        OCR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        RATIO = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Su = CDbl(TXT_Su.Text)
            Eu = Su * RATIO
            Eu = Math.Round(Eu, 3)


            UpdateForm(OCR, Eu, Su)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Su is not reread here. If either parse fails, GetValsB stays False but the form still hides,
    ''' so the caller sees Result as False.
    ''' </summary>
    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        Try
            Eu = CDbl(Me.TXT_Eu.Text)
            OCR = CDbl(Me.TXT_OCR.Text)
            GetValsB = True
        Catch ex As Exception

        End Try

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting GetValsB, so Result keeps its default of False.
    ''' </summary>
    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs only when Validating did not cancel. It clears the error mark and stores the text
    ''' through implicit conversion to Double.
    ''' </summary>
    Private Sub TXT_OCR_Validated(sender As Object, e As EventArgs) Handles TXT_OCR.Validated

        ErrorProvider1.SetError(sender, "")
        Dim theTXT As String = sender.text
        Try
            OCR = theTXT
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Keeps OCR between 1 and 10 inclusive, which covers the chart's X range of 1.0 to 9.5.
    ''' Setting Cancel keeps focus in the box and shows the message beside it.
    ''' </summary>
    Private Sub TXT_OCR_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_OCR.Validating
        Try
            ' An exception from ValidateNumber or from the conversion lands in the same catch as
            ' the range errors.
            ValidateNumber(sender)
            Dim myNum As Double = sender.text

            If myNum < 1 Then
                Throw New Exception("Value must be 1 or greater.")
            ElseIf myNum > 10 Then
                Throw New Exception("Value must be 10 or smaller.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_EU_Validated(sender As Object, e As EventArgs) Handles TXT_Eu.Validated

        ErrorProvider1.SetError(sender, "")
        Dim theTXT As String = sender.text
        Try
            Eu = theTXT
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Zero is allowed for Eu, matching the clamp in the constructor.
    ''' </summary>
    Private Sub TXT_EU_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Eu.Validating
        Try
            ValidateNumber(sender)
            Dim myNum As Double = sender.text

            If myNum < 0 Then
                Throw New Exception("Value must be 0 or greater.")

            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SU_Validated(sender As Object, e As EventArgs) Handles TXT_Su.Validated

        ErrorProvider1.SetError(sender, "")
        Dim theTXT As String = sender.text
        Try
            Su = theTXT
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Zero is accepted for Su even though UpdateForm divides by it.
    ''' </summary>
    Private Sub TXT_SU_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Su.Validating
        Try
            ValidateNumber(sender)
            Dim myNum As Double = sender.text

            If myNum < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub InitFormLocale()
        ' Delegates to the shared module routine, passing this form.
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

End Class
End Namespace
