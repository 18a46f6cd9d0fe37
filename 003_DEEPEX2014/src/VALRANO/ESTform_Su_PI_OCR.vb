' Runs a modal dialog for choosing PI, OCR, SVE and Su, where curves from Soil_EST_Su_PI_OCR are
' plotted against OCR for the given PI and for reference PI values from 0 to 100. The value
' constructor builds the chart and fills the fields, then blocks in ShowDialog; afterwards the
' caller reads the public fields and Result. Clicking the chart takes OCR and the ratio from the
' picked point, then rebuilds Su from the SVE text box. Editing a text box is range-checked in its
' Validating handler, and its Validated handler then recomputes Su through the same estimator.
' Every display refresh goes through UpdateForm, which also recomputes RATIO from Su and SVE.
Imports System.ComponentModel
Imports ZedGraph


Namespace DEEPEX2014
Public Class ESTform_Su_PI_OCR

    Public OCR As Double
    Public PIindex As Double
    Public Su As Double
    Public SVE As Double
    ''' <summary>
    ''' Holds Su divided by SVE, rounded to 2 decimals; a chart click takes it as the picked Y
    ''' value.
    ''' </summary>
    Public RATIO As Double
    ''' <summary>
    ''' Becomes True only after ShowDialog returns, and only if Accept parsed both the OCR and PI
    ''' boxes; Exit leaves it False.
    ''' </summary>
    Public Result As Boolean

    ''' <summary>
    ''' Set only by Accept after a successful parse, and copied into Result once the dialog closes.
    ''' </summary>
    Private GetValsB As Boolean


    ''' <summary>
    ''' Builds the form without values or a chart and hands the form, document and node to
    ''' AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Does all its work before returning: it draws the chart, fills the fields, then shows the
    ''' form modally, so the caller reads the results right after New.
    ''' </summary>
    Public Sub New(ByVal MyPIindex As Double,
                   ByVal MyOCR As Double, ByVal MySU As Double, ByVal MySVE As Double)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()

        Try
            ' Errors while building the chart are swallowed, so the dialog still opens with an
            ' empty or partial graph.
            UpdateSelector(Project3D.GeneralInfo.UnitSystem, MyPIindex)
        Catch ex As Exception
        End Try
        ' Add any initialization after the InitializeComponent() call.
        MyOCR = Math.Max(MyOCR, 0)

        Try
            Me.OCR = MyOCR
            Me.PIindex = MyPIindex
            Me.Su = MySU
            Me.SVE = MySVE
        Catch ex As Exception
            Me.OCR = 0
            Me.PIindex = 0
        End Try

        Try
            ' This value is replaced when UpdateForm runs below, which also sets a ratio of NaN or
            ' Infinity to 0.
            Me.RATIO = Math.Round(Me.Su / Me.SVE, 2)
        Catch ex As Exception
            Me.RATIO = 0

        End Try

        Me.LAB_S1.Text = Project3D.GeneralInfo.UnitS
        Me.LAB_S3.Text = Project3D.GeneralInfo.UnitS

        Me.UpdateForm(PIindex, OCR, Su, SVE)
        ' Blocks until Accept or Exit hides the form, which ends the modal loop.
        Me.ShowDialog()
        If Me.GetValsB Then
            Me.Result = True
        End If

    End Sub

    ''' <summary>
    ''' Double division does not throw, so an SVE of 0 gives Infinity or NaN here rather than
    ''' reaching the Catch; such a ratio is set to 0 instead.
    ''' </summary>
    Private Sub UpdateForm(MyPIindex As Double, MyOCR As Double, MySU As Double, MySVE As Double)

        ' Only the display is rounded to 3 decimals; the fields keep full precision.
        Me.TXT_PI.Text = Math.Round(MyPIindex, 3)
        Me.TXT_OCR.Text = Math.Round(MyOCR, 3)
        Me.TXT_Su.Text = Math.Round(MySU, 3)
        Me.TXT_SVE.Text = Math.Round(MySVE, 3)

        Try
            Me.RATIO = Math.Round(MySU / MySVE, 2)
            If Double.IsNaN(Me.RATIO) OrElse Double.IsInfinity(Me.RATIO) Then Me.RATIO = 0
        Catch ex As Exception
            Me.RATIO = 0

        End Try

        Me.TXT_R.Text = Me.RATIO
    End Sub


    ''' <summary>
    ''' Fills the chart with 12 curves over the same 91 OCR points. The black curve is for the
    ''' project PI; the light gray curves are for PI 0, 10, 20 and so on up to 100.
    ''' </summary>
    Private Sub UpdateSelector(MyU As Integer, MyPI As Double)

        Try


            Dim deltaval As Double = 1000

            Dim n As Integer
            Dim dimvect As Integer = 90

            ' This local array hides the OCR field inside this method; with an upper bound of 90
            ' it holds 91 elements.
            Dim OCR(dimvect) As Double

            Dim R As Double

            Dim R0(dimvect) As Double
            Dim R0step(dimvect) As Double

            Dim R10step(dimvect) As Double
            Dim R20step(dimvect) As Double
            Dim R30step(dimvect) As Double
            Dim R40step(dimvect) As Double
            Dim R50step(dimvect) As Double
            Dim R60step(dimvect) As Double
            Dim R70step(dimvect) As Double
            Dim R80step(dimvect) As Double
            Dim R90step(dimvect) As Double
            Dim R100step(dimvect) As Double

            Dim legendtitle As String

            For n = 0 To dimvect
                ' Gives OCR values from 1 to 10 in steps of 0.1; for example, n = 45 gives 5.5.
                ' This matches the 1 to 10 range that TXT_OCR_Validating enforces.
                OCR(n) = 10 / 100 * n + 1

                ' The second argument is 1 here, where the Validated handlers pass SVE.
                R0(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, MyPI, R), 2)
                R0step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 0, R), 2)

                R10step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 10, R), 2)
                R20step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 20, R), 2)
                R30step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 30, R), 2)
                R40step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 40, R), 2)
                R50step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 50, R), 2)
                R60step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 60, R), 2)
                R70step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 70, R), 2)
                R80step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 80, R), 2)
                R90step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 90, R), 2)
                R100step(n) = Math.Round(Soil_EST_Su_PI_OCR(OCR(n), 1, 100, R), 2)

            Next


            legendtitle = "PI= " & MyPI
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.Black, OCR, R0))

            legendtitle = "PI= 0"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R0step))

            legendtitle = "PI= 10"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R10step))

            legendtitle = "PI= 20"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R20step))

            legendtitle = "PI= 30"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R30step))

            legendtitle = "PI= 40"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R40step))

            legendtitle = "PI= 50"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R50step))


            legendtitle = "PI= 60"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R60step))

            legendtitle = "PI= 70"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R70step))

            legendtitle = "PI= 80"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R80step))

            legendtitle = "PI= 90"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R90step))

            legendtitle = "PI= 100"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(legendtitle, Color.LightGray, OCR, R100step))


            Me.CorrelationValuePicker1.SymbolSize = 5
            Me.CorrelationValuePicker1.Invalidate()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Same logic as the Click handler: OCR and the ratio come from the picked point, and PIindex
    ''' is left as it was, even if the point lies on a gray reference curve.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As PointD)

        Me.RATIO = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 2)
        Me.OCR = Math.Round(Me.CorrelationValuePicker1.SelectedXValue, 2)

        Try
            Me.SVE = CDbl(Me.TXT_SVE.Text)
            ' For example, an SVE of 100 and a picked ratio of 0.35 give an Su of 35; a nonnumeric
            ' SVE box makes CDbl throw and the click changes only RATIO and OCR.
            Me.Su = Me.SVE * Me.RATIO
            Me.UpdateForm(Me.PIindex, Me.OCR, Me.Su, Me.SVE)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only reports the picked coordinates in a message box; no field changes.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim myx As Double = Me.CorrelationValuePicker1.SelectedXValue
            Dim myy As Double = Me.CorrelationValuePicker1.SelectedYValue

            MessageBox.Show(myx & " - " & myy, "Selected Point")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' OCR and RATIO are set before the Try, so they change even if the SVE text fails to parse and
    ''' the form is not refreshed.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click
        Me.RATIO = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 2)
        Me.OCR = Math.Round(Me.CorrelationValuePicker1.SelectedXValue, 2)

        Try
            Me.SVE = CDbl(Me.TXT_SVE.Text)
            Me.Su = Me.SVE * Me.RATIO
            Me.UpdateForm(Me.PIindex, Me.OCR, Me.Su, Me.SVE)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click

        ' Su and SVE are not reread here; they hold whatever the last Validated handler or chart
        ' click stored. If the OCR text fails to parse, PIindex is not read and GetValsB stays
        ' False.
        Try
            Me.OCR = CDbl(Me.TXT_OCR.Text)
            Me.PIindex = CDbl(Me.TXT_PI.Text)
            Me.GetValsB = True

        Catch ex As Exception

        End Try

        ' Hides the form whether or not parsing succeeded, which closes the dialog either way.
        Me.Hide()


    End Sub

    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        ' Closes the dialog without setting GetValsB, so Result stays False.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs only when Validating did not cancel, so the text is already a number from 0 to 100; the
    ''' error mark is cleared before the new value is used.
    ''' </summary>
    Private Sub TXT_PIindex_Validated(sender As Object, e As EventArgs) Handles TXT_PI.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim newval As String = sender.text

        Try
            Me.PIindex = CDbl(newval)

            ' Recomputes Su from the current OCR, SVE and new PI; UpdateForm then derives a new
            ' RATIO from this Su.
            Me.Su = Math.Round(Soil_EST_Su_PI_OCR(Me.OCR, Me.SVE, Me.PIindex, Me.RATIO), 3)

            Me.UpdateForm(Me.PIindex, Me.OCR, Me.Su, Me.SVE)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps focus in the box until the value is valid, and the exception message
    ''' is shown beside the control.
    ''' </summary>
    Private Sub TXT_PI_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PI.Validating
        Try
            ValidateNumber(sender)

            ' A text that does not convert to Double throws here and is reported like an
            ' out-of-range value.
            Dim i As Double = sender.text
            If i < 0 Then Throw New Exception("Value must be 0 or greater.")
            If i > 100 Then Throw New Exception("Value must be 100 or smaller.")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the PI box: store OCR, re-estimate Su, then refresh the display and ratio.
    ''' </summary>
    Private Sub TXT_OCR_Validated(sender As Object, e As EventArgs) Handles TXT_OCR.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim newval As String = sender.text


        Try
            Me.OCR = CDbl(newval)

            Me.Su = Math.Round(Soil_EST_Su_PI_OCR(Me.OCR, Me.SVE, Me.PIindex, Me.RATIO), 3)

            Me.UpdateForm(Me.PIindex, Me.OCR, Me.Su, Me.SVE)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_OCR_Validating(sender As Object, e As CancelEventArgs) Handles TXT_OCR.Validating
        Try
            ValidateNumber(sender)

            Dim i As Double = sender.text
            ' Limits OCR to 1 to 10, the same span as the chart's X range.
            If i < 1 Then Throw New Exception("Value must be 1 or greater.")
            If i > 10 Then Throw New Exception("Value must be 10 or smaller.")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub


    Private Sub TXT_SVE_Validated(sender As Object, e As EventArgs) Handles TXT_SVE.Validated

        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim newval As String = sender.text

        Try
            ' An SVE of 0 is accepted; UpdateForm then shows a ratio of 0.
            Me.SVE = CDbl(newval)

            Me.Su = Math.Round(Soil_EST_Su_PI_OCR(Me.OCR, Me.SVE, Me.PIindex, Me.RATIO), 3)

            Me.UpdateForm(Me.PIindex, Me.OCR, Me.Su, Me.SVE)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_SVE_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SVE.Validating
        Try
            ValidateNumber(sender)

            Dim i As Double = sender.text
            If i < 0 Then Throw New Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the typed Su without calling UpdateForm, so RATIO and its box keep their old values
    ''' until another edit or a chart click refreshes them.
    ''' </summary>
    Private Sub TXT_SU_Validated(sender As Object, e As EventArgs) Handles TXT_Su.Validated

        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim newval As String = sender.text

        Try
            Me.Su = CDbl(newval)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_SU_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Su.Validating
        Try
            ValidateNumber(sender)

            Dim i As Double = sender.text
            If i < 0 Then Throw New Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Called right after InitializeComponent in both constructors, so the controls exist before
    ''' the module applies the locale to them.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
