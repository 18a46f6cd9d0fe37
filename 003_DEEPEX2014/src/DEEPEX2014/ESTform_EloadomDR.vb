' Lets the user choose an Eload value and a DR value, either by typing them or by picking a point
' on a chart that carries two correlation curves. The curves are scaled to the project's unit
' system. The value constructor builds the chart, fills the boxes and blocks in ShowDialog. Chart
' clicks and text validation update the public DR and Eload fields while the dialog is open.
' Accept or Exit only hides the form, which ends ShowDialog, and Result tells the caller whether
' Accept stored both typed values.
Imports DEEPEX2014.MOD_UnitConversions


Namespace DEEPEX2014
Public Class ESTform_EloadomDR
    Public Eload As Double
    Public DR As Double
    ''' <summary>
    ''' Starts False and becomes True only after ShowDialog returns, and only if GetValsB was set.
    ''' </summary>
    Public Result As Boolean
    ''' <summary>
    ''' Set only in BTN_Accept_Click, and only after both text boxes converted to Double.
    ''' </summary>
    Private GetValsB As Boolean
    ''' <summary>
    ''' Runs only the designer and localization setup and registers the controls in xDoc under node;
    ''' it never shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Any negative MyEload becomes 0 before display. The constructor does not return until the
    ''' dialog is hidden.
    ''' </summary>
    Public Sub New(ByVal MyDR As Double, ByVal MyEload As Double)
        InitializeComponent()
        InitFormLocale()
        LAB_S1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
        Try
            Call UpdateSelector(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception
        End Try
        MyEload = Math.Max(MyEload, 0)
        Try
            Eload = MyEload
            DR = MyDR
        Catch ex As Exception
            Eload = 0
            DR = 0
        End Try
        Call UpdateForm(DR, Eload)
        ' Blocks here until Accept or Exit calls Hide, so the lines after it read the user's
        ' outcome.
        ShowDialog()
        If GetValsB Then Result = True
    End Sub

    Private Sub UpdateForm(ByVal MyDR As Double, ByVal MyEload As Double)
        ' Assigning the rounded Double to Text uses implicit string conversion, for example
        ' 12.34567 is shown as "12.346".
        TXT_DR.Text = Math.Round(MyDR, 3)
        TXT_Eload.Text = Math.Round(MyEload, 3)
    End Sub
    ''' <summary>
    ''' The curves are built in the units of UnitConvert(1). For any other MyU, every y is
    ''' multiplied by UnitConvert(1).s / UnitConvert(MyU - 1).s, so unit system 2 keeps a factor of
    ''' 1.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer)
        Try
            Dim i As Integer
            Dim MyL As Integer
            MyL = 85
            Dim SerName As String
            Dim Mult As Double = 1
            If MyU <> 2 Then
                Mult = Mult * UnitConvert(1).s / UnitConvert(MyU - 1).s
                MyL = 85
            End If
            ' The arrays run from 0 to MyL, which gives 86 points with x from 15 to 100.
            Dim x(MyL) As Double
            Dim y(MyL) As Double
            Dim y1(MyL) As Double
            For i = 0 To MyL
                x(i) = i + 15
                ' The Sand curve is piecewise linear: 30000 at x=15, 80000 at x=65 and 180000 at
                ' x=100. At x=50 it gives 65000.
                If x(i) <= 65 Then
                    y(i) = (30 + (50 * (x(i) - 15) / 50)) * 1000
                Else
                    y(i) = (80 + (100 * (x(i) - 65) / 35)) * 1000
                End If

                ' The Sand and Gravel curve has three segments through 60000, 90000, 150000 and
                ' 200000 at x = 15, 36, 65 and 100. At x=50 it gives (90 + 60·14/29)·1000 =
                ' 118965.52.
                If x(i) <= 36 Then
                    y1(i) = (60 + (30 * (x(i) - 15) / 21)) * 1000
                ElseIf x(i) > 36 And x(i) <= 65 Then
                    y1(i) = (90 + (60 * (x(i) - 36) / 29)) * 1000
                Else
                    y1(i) = (150 + (50 * (x(i) - 65) / 35)) * 1000
                End If

                y(i) *= Mult
                y1(i) *= Mult

                y(i) = Math.Round(y(i), 2)
                y1(i) = Math.Round(y1(i), 2)
            Next

            SerName = "Sand"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SerName, Color.Red, x, y))
            SerName = "Sand and Gravel"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SerName, Color.OrangeRed, x, y1))

            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        ' Chart x is DR and chart y is Eload, each rounded to 3 decimals before they are stored
        ' and shown.
        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        Eload = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateForm(DR, Eload)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            ' These locals shadow the fields, so a double-click only reports the raw, unrounded
            ' point and changes nothing.
            Dim DR As Double = CorrelationValuePicker1.SelectedXValue
            Dim Eload As Double = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(DR & " - " & Eload, "Selected Point")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click
        DR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        Eload = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateForm(DR, Eload)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_Accept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Accept.Click
        Try
            ' If either conversion throws, GetValsB stays False, but Eload may already hold its
            ' new value. The form is hidden in both cases.
            Eload = TXT_Eload.Text
            DR = TXT_DR.Text
            GetValsB = True
        Catch ex As Exception
        End Try
        Hide()
    End Sub
    Private Sub BTN_EXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click
        ' Leaves GetValsB False, so Result stays False. DR and Eload may still hold values set
        ' earlier by chart clicks or validation.
        Hide()
    End Sub
    Private Sub TXT_DR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DR.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Dim Mystr As String = sender.text()
        Try
            ' Validated fires only when Validating was not cancelled, so this text has already
            ' been checked to lie between 0 and 100.
            DR = Mystr
            InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, DR, Eload, TXT_Eload, 3)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_DR_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_DR.KeyDown
        ErrorProvider1.SetError(CType(sender, Control), "")
        ' Enter runs the same update as leaving the box, but it skips the Validating range check.
        If (e.KeyValue = Keys.Enter) Then
            Dim Mystr As String = sender.text
            Try
                DR = Mystr
                InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, DR, Eload, TXT_Eload, 3)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub TXT_qS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Eload.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")

        Dim Mystr As String = sender.text
        Try
            ' If the conversion fails, Eload keeps its previous value.
            Eload = Mystr
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Eload.Validating
        Try
            ValidateNumber(sender)
            Dim VAL As Double = sender.text()
            If VAL < 0 Then Throw New System.Exception("Value must be 0 or greater.")
        Catch ex As Exception
            ' Cancelling keeps focus in the box until the error is corrected.
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub
    Private Sub TXT_PAR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DR.Validating
        Try
            ValidateNumber(sender)
            Dim VAL As Double = sender.text()
            If VAL < 0 Then Throw New System.Exception("Value must be 0 or greater.")
            ' DR is accepted in the range 0 to 100 inclusive, while the chart's x axis starts at
            ' 15.
            If VAL > 100 Then Throw New System.Exception("Value must be 100 or smaller.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
