' Shows a modal dialog where the user picks two values, either by typing them into two text boxes
' or by clicking a chart of three quadratic curves. The dialog hands the values back through its
' public fields. The value constructor draws the curves, fills the boxes, then blocks in
' ShowDialog until Accept or Exit hides the form. Chart clicks and text validation keep the fields
' and the boxes in step while the dialog is open. The XmlDocument constructor only builds the
' localized form and adds its controls to the given XML node.
Imports System.Xml

Namespace DEEPEX2014
Public Class ESTform_FRcv_from_PI

  ''' <summary>
  ''' Builds the form for localization only: it neither sets values nor shows the dialog.
  ''' </summary>
  Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    InitFormLocale()
    MOD_Localization.AddControlFormToXml(Me, xDoc, node)

  End Sub

  Public FRcv As Double
  Public PIindex As Double
  Public Result As Boolean
  Private GetValsB As Boolean

  Public Sub New(MyPIindex As Double, MyFRcv As Double)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    InitFormLocale()

    Try
      UpdateSelector(Project3D.GeneralInfo.UnitSystem)
    Catch ex As Exception
    End Try

    ' Clamps a negative input to zero so that the box passes the non-negative rule; for example,
    ' -2 becomes 0.
    MyFRcv = Math.Max(MyFRcv, 0)

    Try
      Me.FRcv = MyFRcv
      Me.PIindex = MyPIindex
    Catch ex As Exception
      Me.FRcv = 0
      Me.PIindex = 0
    End Try

    UpdateForm(Me.PIindex, Me.FRcv)

    ' Blocks until a handler calls Hide; the caller then reads FRcv, PIindex and Result.
    Me.ShowDialog()

    ' Result becomes True only when Accept parsed both boxes; Exit or a parse failure leaves it
    ' False.
    If GetValsB Then Me.Result = True

  End Sub

  Private Sub UpdateForm(MyPIindex As Double, MyFRcv As Double)

    ' The boxes show three decimals, while chart picks are stored rounded to two.
    Me.TXT_PI.text = Math.Round(MyPIindex, 3)
    Me.TXT_FRcv.text = Math.Round(MyFRcv, 3)


  End Sub

  Private Sub UpdateSelector(MyU As Integer)

    Try
      Dim Counter As Integer
      Dim InputValues() As Double
      Dim OutputMin() As Double
      Dim OutputMax() As Double
      Dim OutputAv() As Double
      Dim MaxSteps As Integer = 100

      Dim r As Double = 1000

      '----------Range of values
      Dim CurveName As String

      ' An upper bound of 100 gives 101 elements, indices 0 to 100.
      ReDim InputValues(MaxSteps)
      ReDim OutputMin(MaxSteps)
      ReDim OutputMax(MaxSteps)
      ReDim OutputAv(MaxSteps)

      ' Samples X at each whole number from 0 to 100.
      For counter = 0 To MaxSteps
        InputValues(counter) = counter

        ' At X = 0 this gives 33.572028, and at X = 100 it gives 18.483328.
        OutputMin(counter) = 0.001224 * (InputValues(counter) ^ 2) - (0.273287 * InputValues(counter)) + 33.572028 ' deg

        OutputMax(counter) = 0.001265 * (InputValues(counter) ^ 2) - (0.276911 * InputValues(counter)) + 38.565035 ' deg

        ' At X = 0 the average is (33.572028 + 38.565035) / 2 = 36.0685315.
        OutputAv(counter) = (OutputMin(counter) + OutputMax(counter)) / 2 ' deg

      Next

      CurveName = "Min Percentile"
      CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(CurveName, Color.Red, InputValues, OutputMin))
      CurveName = "Max Percentile"
      CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(CurveName, Color.Orange, InputValues, OutputMax))
      CurveName = "Average"
      CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(CurveName, Color.Blue, InputValues, OutputAv))

      ' Invalidate forces the chart to redraw with the new curves and symbol size.
      CorrelationValuePicker1.SymbolSize = 5
      CorrelationValuePicker1.Invalidate()
      '-------------------------------------------------------------------------'

    Catch ex As Exception

    End Try



  End Sub

  Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As System.EventArgs, p As ZedGraph.PointD)


    Me.PIindex = Math.Round(CorrelationValuePicker1.SelectedXValue, 2)
    Me.FRcv = Math.Round(CorrelationValuePicker1.SelectedYValue, 2)


    Try
      UpdateForm(Me.PIindex, Me.FRcv)
    Catch ex As Exception
    End Try


  End Sub

  Private Sub CorrelationValuePicker1_Click(sender As Object, e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick

    Try
      Dim x As Double = CorrelationValuePicker1.SelectedXValue
      Dim y As Double = CorrelationValuePicker1.SelectedYValue

      MessageBox.Show(x & " - " & y, "Selected Point")
    Catch ex As Exception
    End Try


  End Sub

  Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click

    ' Copies the chart's selected point into the fields, with X as PIindex and Y as FRcv.
    Me.PIindex = Math.Round(CorrelationValuePicker1.SelectedXValue, 2)
    Me.FRcv = Math.Round(CorrelationValuePicker1.SelectedYValue, 2)


    Try
      UpdateForm(Me.PIindex, Me.FRcv)
    Catch ex As Exception
    End Try

  End Sub

  Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click

    Try

      ' If either conversion throws, GetValsB stays False, but the form still hides below.
      FRcv = CDbl(Me.TXT_FRcv.text)
      PIindex = CDbl(Me.TXT_PI.text)

      GetValsB = True
    Catch ex As Exception
    End Try
    Me.Hide()

  End Sub

  Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click

    Me.Hide()

  End Sub


  Private Sub TXT_PIindex_Validated(sender As Object, e As EventArgs) Handles TXT_PI.Validated
    ' Clears any earlier error, since Validated runs only after Validating passes.
    ErrorProvider1.SetError(sender, "")
    Dim TXT As String
    TXT = sender.text
    Try
      ' The field changes only when the text parses, so a failed parse keeps the previous value.
      PIindex = CDbl(TXT)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_qS_Validated(sender As Object, e As System.EventArgs) Handles TXT_FRcv.Validated
    ErrorProvider1.SetError(sender, "")
    Dim TXT As String
    TXT = sender.text
    Try
      FRcv = CDbl(TXT)
    Catch ex As Exception
    End Try
  End Sub

  Private Sub TXT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FRcv.Validating

    Try
      ValidateNumber(sender)
      Dim val As Double = CDbl(sender.text)
      If val < 0 Then Throw New Exception("Value must be 0 or greater.")
    Catch ex As Exception
      ' Cancelling keeps focus in the box until a valid number is entered.
      e.Cancel = True
      ErrorProvider1.SetError(sender, ex.Message)
    End Try

  End Sub

  Private Sub TXT_PAR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_PI.Validating
    Try
      ValidateNumber(sender)
      Dim val As Double = CDbl(sender.text)
      If val < 0 Then Throw New Exception("Value must be 0 or greater.")
      ' PI is accepted only in the range 0 to 100 inclusive.
      If val > 100 Then Throw New Exception("Value must be 100 or smaller.")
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
