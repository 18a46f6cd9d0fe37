' A dialog for choosing a pair of cone resistance (Qc) and relative density (DR). The user can
' type qC, and DR is then computed by Soil_EST_DR_Sand_Qc_Jamiolkowski1988 using the effective
' stress in TXT_SVE, or click a point on the correlation chart. The estimation constructor sets
' the unit labels, draws the average and band curves, shows the converted atmospheric pressure,
' then blocks in ShowDialog. The handlers write into the public DR and Qc fields. Result turns
' True only after Accept converts both text boxes.
Option Explicit On
Namespace DEEPEX2014
Public Class ESTform_DR_qC

    Public DR As Double
    Public Qc As Double
    Public Result As Boolean

    Dim GetValsB As Boolean
    Dim P3 As Project3D_Deep

    ''' <summary>
    ''' Only builds the form and registers its controls into the given XML node; it neither loads P3
    ''' nor shows the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Private Sub InitFormLocale()

        Call MOD_Localization.InitFormLocale(Me)

    End Sub

    'START NEW METHOD

    Sub New(ByVal MyQC As Double, ByVal MyDR As Double, ByVal MySVE As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' P3 is kept because the chart, the Validated handler and the KeyDown handler all read its
        ' unit system later.
        P3 = Project3D

        ' Add any initialization after the InitializeComponent() call.
        LAB_S2.Text = P3.GeneralInfo.UnitS
        LAB_S1.Text = P3.GeneralInfo.UnitS
        LAB_S3.Text = P3.GeneralInfo.UnitS

        'graph display
        CorrelationValuePicker1.XAxisTitle += "(" & P3.GeneralInfo.UnitS & ")"

        ' A failure while building the curves is swallowed, so the dialog still opens, only
        ' without a chart.
        Try
            UpdateSelector(P3.GeneralInfo.UnitSystem, MySVE)

        Catch ex As Exception

        End Try


        ' Pa is 98.07 for unit system 2; any other system rescales it by the ratio of conversion
        ' entry 1 to entry UnitSystem-1 and rounds to 3 decimals.
        Dim Pa As Double = 98.07
        If P3.GeneralInfo.UnitSystem <> 2 Then
            Pa *= UnitConvert(1).S / UnitConvert(P3.GeneralInfo.UnitSystem - 1).S
            Pa = Math.Round(Pa, 3)
        End If

        'create atmospheric pressure
        TXT_SVE.Text = MySVE
        Me.RibbonTextBox1.Text = Pa

        ' The caller's values become the starting DR and Qc, which UpdateForm shows rounded to 3
        ' decimals.
        Try
            'ok
            DR = MyDR
            Qc = MyQC

        Catch ex As Exception
            DR = 0
            Qc = 0
        End Try


        'update values
        Call UpdateForm(Qc, DR)

        '****************
        'show dialog form
        Call Me.ShowDialog()
        ' ShowDialog returns once Accept or Exit hides the form; after Exit, or a failed
        ' conversion in Accept, Result stays False.
        If GetValsB = True Then Result = True
        '****************

    End Sub

    Private Sub UpdateForm(ByVal N As Double, ByVal E As Double)

        TXT_qC.Text = Math.Round(N, 3)
        TXT_DR.Text = Math.Round(E, 3)

    End Sub

    ''' <summary>
    ''' Samples MiD+1 points at X = (I+1)*MiQ. The default is step 100 with 401 points, so X runs
    ''' from 100 to 40100. Systems above 2 rescale the step by the conversion ratio. System 1 uses
    ''' step 0.5 with 601 points, giving 0.5 to 300.5.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer, ByVal MySVE As Double)

        Try

            Dim MiQ As Double = 100.0
            Dim MiD As Integer = 400

            ' qC from CPT

            If MyU > 2 Then
                MiQ *= UnitConvert(1).S / UnitConvert(MyU - 1).S
                MiD = 400

            End If

            If MyU = 1 Then
                MiQ = 0.5
                MiD = 4 * 150
            End If

            'grpc
            Dim X(0 To MiD) As Double, YAve(0 To MiD) As Double, YSigP(0 To MiD) As Double, YSigM(0 To MiD) As Double

            For I As Integer = 0 To MiD
                X(I) = (I + 1) * MiQ
                YAve(I) = CDbl(Soil_EST_DR_Sand_Qc_Jamiolkowski1988(X(I), MySVE, P3.GeneralInfo.UnitSystem))

                ' The band is the average minus and plus a fixed 15, each clamped to 0..100; an
                ' average of 92 gives 77 and 100.
                YSigM(I) = YAve(I) - 15
                YSigM(I) = Math.Min(YSigM(I), 100)
                YSigM(I) = Math.Max(YSigM(I), 0)

                YSigP(I) = YAve(I) + 15
                YSigP(I) = Math.Min(YSigP(I), 100)
                YSigP(I) = Math.Max(YSigP(I), 0)

            Next

            Dim Lab As String = "Average"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Lab, Color.Black, X, YAve))

            Lab = "- 2 sigma"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Lab, Color.OrangeRed, X, YSigM))

            Lab = "+ 2 sigma"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Lab, Color.Orange, X, YSigP))

            CorrelationValuePicker1.SymbolSize = 5
            Call CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rounds the picker's selected X and Y to 3 decimals into Qc and DR and refreshes the boxes,
    ''' the same as the single-click handler.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)

        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DR = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)

        Try
            Call UpdateForm(Qc, DR)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Double-click only reports the selected coordinates; Qc and DR are left unchanged.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick

        Try
            Dim X As Double = CorrelationValuePicker1.SelectedXValue
            Dim Y As Double = CorrelationValuePicker1.SelectedYValue

            MessageBox.Show(X & " - " & Y, "Selected Point")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click

        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DR = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)

        Try
            Call UpdateForm(Qc, DR)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' DR is assigned before Qc, so if the qC text fails to convert, DR has already changed while
    ''' GetValsB stays False. The form hides in either case.
    ''' </summary>
    Private Sub BTN_Accept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Accept.Click

        Try

            DR = TXT_DR.Text
            Qc = TXT_qC.Text
            GetValsB = True

        Catch ex As Exception

        End Try

        Call Me.Hide()

    End Sub

    Private Sub BTN_EXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click

        Call Me.Hide()

    End Sub

    ''' <summary>
    ''' Recomputes DR from the typed qC and TXT_SVE, rounded to 1 decimal. If either text fails to
    ''' convert, DR keeps its old value.
    ''' </summary>
    Private Sub TXT_Qc_Validated(sender As Object, e As EventArgs) Handles TXT_qC.Validated

        ErrorProvider1.SetError(sender, "")

        Dim MyNumS As String = sender.text

        Try

            ' Get SVE Value

            Dim SVE As Double = TXT_SVE.Text


            'qC and SVE are is in m to Kpa
            Qc = CType(MyNumS, Double)
            DR = Soil_EST_DR_Sand_Qc_Jamiolkowski1988(Qc, SVE, P3.GeneralInfo.UnitSystem)
            DR = Math.Round(DR, 1)
            TXT_DR.Text = DR


        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_Qc_KeyPress(sender As Object, e As KeyEventArgs) Handles TXT_qC.KeyDown

        ' KeyValue 13 is Enter, so pressing Enter recomputes DR the same way without leaving the
        ' box.
        If e.KeyValue = 13 Then

            Dim MyNumS As String = sender.text

            Try

                ' Get SVE Value

                Dim SVE As Double = TXT_SVE.Text


                'qC and SVE are is in m to Kpa
                Qc = CType(MyNumS, Double)
                DR = Soil_EST_DR_Sand_Qc_Jamiolkowski1988(Qc, SVE, P3.GeneralInfo.UnitSystem)
                DR = Math.Round(DR, 1)
                TXT_DR.Text = DR


            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Editing DR stores it only; qC is not back-computed.
    ''' </summary>
    Private Sub TXT_qS_Validated(sender As Object, e As EventArgs) Handles TXT_DR.Validated

        ErrorProvider1.SetError(sender, "")

        Dim MyNumS As String = sender.text

        Try
            DR = CType(MyNumS, Double)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs before Validated. Any exception, including a negative value (0 is allowed), cancels the
    ''' event, keeps focus in the box and shows the message beside it.
    ''' </summary>
    Private Sub TXT_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_DR.Validating, TXT_qC.Validating

        Try
            Call ValidateNumber(sender)
            ' Get a numeric value
            Dim MyNum As Double = CType(sender.text, Double)
            If MyNum < 0.0 Then Throw New System.Exception("Value must be 0 or greater.")

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub


End Class
End Namespace
