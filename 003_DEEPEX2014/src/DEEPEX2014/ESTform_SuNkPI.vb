' A modal dialog lets the user pick Nk against PIindex from a chart of three straight-line curves,
' or type the values in, and it recalculates Su through Soil_EST_Su_qCNK from SVT, Nk and Qc. The
' value constructor fills the chart and text boxes, then blocks in ShowDialog until Accept or Exit
' hides the form. It then turns GetValsB into Result, and callers read the public fields
' afterwards. Each text box is checked in its Validating handler and copied into its field in its
' Validated handler. The XML constructor only builds the form and registers its controls for
' localization.
Namespace DEEPEX2014
Public Class ESTform_SuNkPI

    Public Nk As Double
    Public Qc As Double
    Public PIindex As Double
    Public Su As Double
    Public SVT As Double
    ''' <summary>
    ''' Starts False and becomes True only when Accept converted both Nk and PIindex without an
    ''' exception.
    ''' </summary>
    Public Result As Boolean

    ''' <summary>
    ''' Set only by BTN_Accept_Click and read once after ShowDialog returns.
    ''' </summary>
    Dim GetValsB As Boolean
    ''' <summary>
    ''' Constructor with default locale
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The locale is applied before the controls are written to the XML node, and this
        ' constructor never shows the dialog.
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.


        Call MOD_Localization.AddControlFormToXml(Me, xDoc, node)


    End Sub

    ''' <summary>
    ''' The parameter order here (PI, Nk, Su, SVT, qC) differs from UpdateForm's order (PI, Nk, Su,
    ''' Qc, SVT), so callers must match this signature.
    ''' </summary>
    Sub New(ByVal MyPIindex As Double, ByVal MyNk As Double, ByVal MySU As Double, ByVal MySVT As Double, ByVal MyqC As Double)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Any exception while building the chart is swallowed, so the dialog still opens with
            ' an empty or partial chart.
            UpdateSelector(Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception

        End Try
        ' A negative Nk such as -3 becomes 0, which is still below the minimum of 6 that TXT_Nk
        ' validation accepts.
        MyNk = Math.Max(MyNk, 0)
        Try
            Me.Nk = MyNk
            Me.PIindex = MyPIindex
            Me.Su = MySU
            Me.SVT = MySVT
            Me.Qc = MyqC
        Catch ex As Exception
            Me.Nk = 0
            Me.PIindex = 0
        End Try

        ' The same stress unit label is placed next to each of the three stress-valued boxes.
        Me.LAB_S1.Text = Project3D.GeneralInfo.UnitS
        Me.LAB_S2.Text = Project3D.GeneralInfo.UnitS
        Me.LAB_S3.Text = Project3D.GeneralInfo.UnitS

        Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)
        ' ShowDialog returns when Accept or Exit calls Hide rather than Close, and execution then
        ' continues below.
        Me.ShowDialog()


        If GetValsB Then Result = True
    End Sub

    ''' <summary>
    ''' Each value is rounded to three decimals before the implicit conversion to text, so 12.34567
    ''' is shown as "12.346".
    ''' </summary>
    Private Sub UpdateForm(ByVal MyPIindex As Double, ByVal MyNk As Double, ByVal MySU As Double, ByVal MyQc As Double, ByVal MySVT As Double)

        Me.TXT_PI.Text = (Math.Round(MyPIindex, 3))
        Me.TXT_Nk.Text = (Math.Round(MyNk, 3))
        Me.TXT_Su.Text = (Math.Round(MySU, 3))


        Me.TXT_SVT.Text = (Math.Round(MySVT, 3))
        Me.TXT_qC.Text = (Math.Round(MyQc, 3))

    End Sub
    Private Sub UpdateSelector(ByVal MyU As Integer)
        Try


            Dim i As Integer
            Dim BUnit As Double = 1000
            Dim NumValues As Integer
            Dim MyPI(), MyNkA(), MyNkB(), MyNkC() As Double
            Dim myStr As String

            ' The ReDim upper bound is inclusive, so each array holds 63 points, indices 0 to 62.
            NumValues = 62
            ReDim MyPI(NumValues), MyNkA(NumValues), MyNkB(NumValues), MyNkC(NumValues)
            ' Create an array of values

            For i = 0 To NumValues
                ' PI runs from 4 to 66. At PI 4 the curves give Nk 20.5, 18 and 23. At PI 66 each
                ' curve has dropped by 11.3, to 9.2, 6.7 and 11.7.
                MyPI(i) = i + 4
                MyNkA(i) = 20.5 - (11.3 * (MyPI(i) - 4) / (NumValues))
                MyNkB(i) = 18 - (11.3 * (MyPI(i) - 4) / (NumValues))
                MyNkC(i) = 23 - (11.3 * (MyPI(i) - 4) / (NumValues))
            Next

            myStr = ("Average")
            ' The three curves share one PI array as their X values, and each has its own Nk
            ' array.
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(myStr, Drawing.Color.Red, MyPI, MyNkA))
            myStr = ("Low")
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(myStr, Drawing.Color.Orange, MyPI, MyNkB))
            myStr = ("High")
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(myStr, Drawing.Color.Blue, MyPI, MyNkC))

            Me.CorrelationValuePicker1.SymbolSize = 5
            Me.CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This has the same body as CorrelationValuePicker1_Click_1, but it carries no Handles clause.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        ' The chart selection is rounded to two decimals before use, for example 23.456 becomes
        ' 23.46.
        Me.PIindex = Math.Round(CorrelationValuePicker1.SelectedXValue, 2)
        Me.Nk = Math.Round(CorrelationValuePicker1.SelectedYValue, 2)
        Try

            ' The text is converted implicitly. Non-numeric text throws here, which leaves PIindex
            ' and Nk already changed while the boxes still show the old values.
            Me.SVT = (TXT_SVT.Text)
            Me.Qc = (TXT_qC.Text)
            Me.Su = Math.Round(Soil_EST_Su_qCNK(Me.SVT, Me.Nk, Me.Qc), 3)
            Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the raw, unrounded selected coordinates, and it changes no fields.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Dim X, Y As Double
        Try
            X = Me.CorrelationValuePicker1.SelectedXValue
            Y = Me.CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(X & " - " & Y, "Selected Point")

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A single click adopts the selected chart point as PIindex and Nk, then recomputes Su from
    ''' the SVT and Qc currently typed.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click

        Me.PIindex = Math.Round(CorrelationValuePicker1.SelectedXValue, 2)
        Me.Nk = Math.Round(CorrelationValuePicker1.SelectedYValue, 2)
        Try

            Me.SVT = (TXT_SVT.Text)
            Me.Qc = (TXT_qC.Text)
            Me.Su = Math.Round(Soil_EST_Su_qCNK(Me.SVT, Me.Nk, Me.Qc), 3)
            Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub BTN_Accept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Accept.Click

        Try
            ' Only Nk and PIindex are re-read from their boxes. Su, SVT and Qc keep whatever the
            ' Validated handlers or chart clicks last stored.
            Nk = (TXT_Nk.Text)
            PIindex = (TXT_PI.Text)

            GetValsB = True
        Catch ex As Exception

        End Try
        ' The form hides even when the conversion failed. In that case GetValsB stays False, so
        ' Result stays False.
        Me.Hide()
    End Sub

    Private Sub BTN_EXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click
        ' The form is hidden without setting GetValsB, so Result stays False even though the
        ' fields may hold edits.
        Me.Hide()
    End Sub

    Private Sub TXT_PIindex_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PI.Validated

        Dim myStr As String
        ErrorProvider1.SetError(sender, "")
        myStr = sender.text
        Try
            ' Changing PIindex does not recompute Su, because Su depends only on SVT, Nk and Qc.
            Me.PIindex = myStr
        Catch ex As Exception

        End Try

    End Sub
    Private Sub TXT_PI_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_PI.Validating
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim NewVal As Double = sender.text
            ' The accepted range of 4.1 to 66 sits inside the chart's PI span of 4 to 66.
            If NewVal < 4.1 Then
                Throw New Exception("Value must be 4.1 or greater.")
            End If
            If NewVal > 66 Then
                Throw New Exception("Value must be 66 or smaller.")
            End If

        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.

            e.Cancel = True
            ' The range checks throw so that they reach this same catch. Setting e.Cancel keeps
            ' focus in the box until the text is corrected.
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Nk_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Nk.Validated

        Dim myStr As String
        ErrorProvider1.SetError(sender, "")
        myStr = sender.text
        Try

            Me.Nk = myStr
            ' Su is recomputed with the current SVT and Qc, and all boxes are refreshed, so a Su
            ' typed by hand is overwritten.
            Me.Su = Soil_EST_Su_qCNK(Me.SVT, Me.Nk, Me.Qc)

            Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_Nk_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nk.Validating
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim NewVal As Double = sender.text
            ' The upper limit of 23 equals the High curve's value at PI 4. The lower limit of 6
            ' lies below the Low curve's minimum of 6.7.
            If NewVal < 6 Then
                Throw New Exception("Value must be 6 or greater.")
            End If
            If NewVal > 23 Then
                Throw New Exception("Value must be 23 or smaller.")
            End If

        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Qc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_qC.Validated
        Dim myStr As String
        ErrorProvider1.SetError(sender, "")
        myStr = sender.text
        Try

            Me.Qc = myStr
            ' A Qc change feeds straight into Su using the stored SVT and Nk.
            Me.Su = Soil_EST_Su_qCNK(Me.SVT, Me.Nk, Me.Qc)

            Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_QC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_qC.Validating
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim NewVal As Double = sender.text
            ' Qc is checked only against a lower bound of 0, with no upper limit.
            If NewVal < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SVT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SVT.Validated
        Dim myStr As String
        ErrorProvider1.SetError(sender, "")
        myStr = sender.text
        Try

            Me.SVT = myStr
            ' An SVT change recomputes Su in the same way as the Nk and Qc handlers.
            Me.Su = Soil_EST_Su_qCNK(Me.SVT, Me.Nk, Me.Qc)

            Call UpdateForm(Me.PIindex, Me.Nk, Me.Su, Me.Qc, Me.SVT)

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_SVT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_SVT.Validating
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim NewVal As Double = sender.text
            If NewVal < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_SU_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Su.Validated
        Dim myStr As String
        ErrorProvider1.SetError(sender, "")
        myStr = sender.text
        Try

            ' A Su typed here is kept only until the next change to Nk, Qc, SVT or a chart click.
            Me.Su = myStr

        Catch ex As Exception

        End Try
    End Sub
    Private Sub TXT_SU_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Su.Validating
        Try
            MOD_DesignSections.ValidateNumber(sender)
            Dim NewVal As Double = sender.text
            If NewVal < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If
        Catch ex As Exception
            ' Cancel the event and select the text to be corrected by the user.

            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#Region "Novos"
    Private Sub InitFormLocale()
        ' Both constructors call this right after InitializeComponent, before any control text is
        ' set.
        MOD_Localization.InitFormLocale(Me)
    End Sub
#End Region
End Class
End Namespace
