Namespace DEEPEX2014
''' <summary>
''' Dialog that picks a loading modulus from qc. Qc holds the qc value and EVC the modulus; callers
''' read them, and Result, after New returns.
''' </summary>
Public Class ESTform_EsoilfromQc

    '*******************************************
    '  FORM:  ESTform_EsoilfromQc
    '*******************************************
    'By mistsake I have named variables  EVC/E_l and EVC/E_u as Qc and EVC, respectively

    Public EVC As Double
    Public Qc As Double
    Public Result As Boolean

    Private GetValsB As Boolean

    ''' <summary>
    ''' Used only to register the form's controls in the XML document. It neither builds the graph
    ''' nor shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Shows the dialog modally, so this constructor blocks until Accept or Exit hides the form.
    ''' </summary>
    Public Sub New(ByVal MyQC As Double, ByVal Eload As Double)

        'function to estimate the value of the elastic soil modulus for loading
        'MyQC - the cone penetrometer strength (resistance), in Bars
        'Eload - optionally this could contain an estimate of the value to reject

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        LAB_S1.Text = Project3D.GeneralInfo.UnitS
        LAB_S2.Text = Project3D.GeneralInfo.UnitS

        CorrelationValuePicker1.YAxisTitle = CorrelationValuePicker1.YAxisTitle & "(" & Project3D.GeneralInfo.UnitS & ")"
        CorrelationValuePicker1.XAxisTitle = CorrelationValuePicker1.XAxisTitle & "(" & Project3D.GeneralInfo.UnitS & ")"
        ' If this fails the dialog still opens, but with no curves.
        Try
            UpdateSelector(Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception
        End Try

        Try
            EVC = Eload
            Qc = MyQC
        Catch
            EVC = 0
            Qc = 0
        End Try

        UpdateForm(Qc, EVC)
        Me.ShowDialog()
        ' Only Accept sets GetValsB. Qc and EVC may already hold clicked or typed values even when
        ' Result stays False, so callers should check Result first.
        If GetValsB = True Then
            Result = True
        End If

    End Sub

    Private Sub UpdateForm(ByVal N As Double, ByVal E As Double)
        'puts the E and Qc values onto the form for easy recording
        TXT_qC.text = Math.Round(N, 3)
        TXT_EVC.text = Math.Round(E, 3)
    End Sub

    Private Sub UpdateSelector(ByVal MyU As Integer)
        Try
            'puts a graph on the left hand side of plot E vs Qc
            'Myu  - the unit number for DEEPEX

            Dim myX() As Double, myY1() As Double, myY2() As Double, myY3() As Double, myY4() As Double
            Dim i As Integer
            Dim NumPoints As Integer
            Dim SeriesName As String
            Dim MyMaxVal As Double = 1000.0#

            NumPoints = 90

            ' MyMaxVal is the x step between points, not the axis maximum. The last x is NumPoints
            ' * MyMaxVal, so 90 * 1000 = 90000 by default and 180 * 0.5 = 90 when MyU = 1.
            If MyU > 2 Then
                'not Ustrus/Ustrus/metric
                MyMaxVal = MyMaxVal * (UnitConvert(1).S / UnitConvert(MyU - 1).S)
                NumPoints = 90
            End If

            If MyU = 1 Then
                MyMaxVal = 0.5
                NumPoints = 180
            End If

            'curve 1 E=8Qc  clay stiff
            'curve 2 E=3qc  clay soft
            'curve 3 E=4qc  sand dense
            'curve 4 E=2qc  sand loose
            '13 September 2016

            ReDim myX(NumPoints), myY1(NumPoints), myY2(NumPoints), myY3(NumPoints), myY4(NumPoints)
            Dim Qc As Double
            'fill in x axis
            For i = 0 To NumPoints
                ' The loop includes NumPoints, so each array holds NumPoints + 1 points starting
                ' at qc = 0.
                Qc = i * MyMaxVal
                myX(i) = Qc
                ' Each slope must match the number in its series name below.
                myY1(i) = Qc * 8.0#
                myY2(i) = Qc * 3.0#
                myY3(i) = Qc * 4.0#
                myY4(i) = Qc * 2.0#
            Next

            SeriesName = "Clay Stiff: E= 8 qC"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SeriesName, Color.Red, myX, myY1))
            SeriesName = "Clay Soft: E= 3 qC"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SeriesName, Color.OrangeRed, myX, myY2))
            SeriesName = "Sand Dense: E= 4 qC"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SeriesName, Color.Orange, myX, myY3))
            SeriesName = "Sand Loose: E= 2 qC"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(SeriesName, Color.DarkBlue, myX, myY4))

            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As EventArgs, p As ZedGraph.PointD)
        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        EVC = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(Qc, EVC)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the raw, unrounded selection without changing Qc or EVC.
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
        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        EVC = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(Qc, EVC)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' If a box fails to parse, GetValsB stays False and the dialog still closes with Result False.
    ''' </summary>
    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        'get the values of E and qc
        Try
            EVC = CDbl(TXT_EVC.text)
            Qc = CDbl(TXT_qC.text)
            GetValsB = True
        Catch ex As Exception
        End Try
        Me.Hide()
    End Sub

    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        Me.Hide() 'don't change anything
    End Sub

    Private Sub TXT_Qc_Validated(sender As Object, e As EventArgs) Handles TXT_qC.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")

        Dim newAngle As String

        newAngle = sender.text
        Try
            Qc = CDbl(newAngle)
            Call InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, Qc, EVC, TXT_EVC, 3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Editing the modulus only stores it; qc is not recomputed.
    ''' </summary>
    Private Sub TXT_qS_Validated(sender As Object, e As EventArgs) Handles TXT_EVC.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")

        Dim newAngle As String

        newAngle = sender.text
        Try
            EVC = CDbl(newAngle)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rejects non-numeric and negative input but allows zero. Cancelling keeps focus in the box,
    ''' and Validated then runs only on accepted text.
    ''' </summary>
    Private Sub TXT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_EVC.Validating, TXT_qC.Validating
        Try
            'not zero but neg value wrong
            ValidateNumber(sender)
            Dim M As Double = CDbl(sender.text)
            If M < 0.0# Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Qc_KeyDown(sender As Object, e As KeyEventArgs) Handles TXT_qC.KeyDown
        ErrorProvider1.SetError(CType(sender, Control), "")
        ' Enter does what leaving the box does, so the modulus updates without moving focus.
        If e.KeyValue = 13 Then
            'qC
            Dim newAngle As String
            newAngle = sender.text
            Try
                Qc = CDbl(newAngle)

                Call InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, Qc, EVC, TXT_EVC, 3)
            Catch ex As Exception
            End Try
        End If
    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
