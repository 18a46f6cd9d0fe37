' Runs a modal dialog in which the user picks a passive earth pressure coefficient Kp by comparing
' several methods for one set of friction angle, wall friction angle, slope angle and two
' accelerations. The six-argument constructor loads these inputs into the MyFR, MyD, MyB, MyAx and
' MyAy fields, plots Kp against friction angle for five methods, fills the result labels, then
' blocks in ShowDialog. Each input handler changes one field, recomputes the labels with
' UpdateKpForm, then clears and rebuilds the curves with UpdateSelector, keeping the selected
' curve index. An accept button parses one horizontal-Kp label into MyKP, sets GetValsB and hides
' the form, which ends ShowDialog and lets the constructor write MyKP back through its ByRef KP
' argument.
Option Explicit On
Imports ZedGraph
Imports System.ComponentModel
Imports System.Drawing
Imports System

Namespace DEEPEX2014
Public Class FRM_SelectKp
    ''' <summary>
    ''' Current inputs in degrees (friction, wall friction, slope), shared by every handler and
    ''' passed to both UpdateKpForm and UpdateSelector.
    ''' </summary>
    Private MyFR As Double
    Private MyD As Double
    Private MyB As Double
    ''' <summary>
    ''' Starts at -1. The caller receives it only when GetValsB is True, so the -1 is never
    ''' returned.
    ''' </summary>
    Private MyKP As Double = -1
    ''' <summary>
    ''' The two accelerations reach only the Coulomb and Lancellotta calls. The other methods ignore
    ''' them.
    ''' </summary>
    Private MyAx As Double = 0
    Private MyAy As Double = 0
    ''' <summary>
    ''' Set only by an accept button, and only after its label text has converted to a number. It
    ''' gates the write-back to KP.
    ''' </summary>
    Private GetValsB As Boolean = False

    ''' <summary>
    ''' Builds and localizes the form without showing it, then hands it with the XML document and
    ''' element to AddControlFormToXml. The input fields keep their declared defaults.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Blocks until the dialog closes. Only KP is written back. The other ByRef Object arguments
    ''' are read, and their conversion to Double happens here.
    ''' </summary>
    Public Sub New(ByRef FR As Object, ByRef d As Object, ByRef B As Object, ByRef KP As Object, ByRef Ax As Object, ByRef Ay As Object)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        Try
            ' Conversions run in order inside one Try. If, for example, CDbl(d) throws, MyD, MyB,
            ' MyAx and MyAy all keep their default of 0, while MyFR keeps the converted value.
            MyFR = CDbl(FR)
            MyD = CDbl(d)
            MyB = CDbl(B)
            MyAx = CDbl(Ax) : MyAy = CDbl(Ay)
        Catch ex As Exception
        End Try

        Try
            ' The raw d and B objects are converted implicitly to the Double parameters. A failed
            ' conversion is swallowed and leaves the graph empty.
            Call UpdateSelector(d, B, MyAx, MyAy) 'Add Coulomb. Caquot and Lancellotta Curve
        Catch ex As Exception
        End Try

        Try
            Call UpdateKpForm(FR, d, B, MyAx, MyAy)
        Catch ex As Exception
        End Try

        ' ShowDialog returns when an accept or exit button calls Hide or the user closes the
        ' window. Only after that are MyKP and GetValsB final.
        Me.ShowDialog() 'wait for response, and when done OK kp will be populated from the values on this form (dev).
        Try
            If (GetValsB = True) Then
                ' Assigning to the ByRef Object parameter replaces the caller's variable. When
                ' GetValsB is False the caller's value stays untouched.
                KP = MyKP
            End If
        Catch ex As Exception
        End Try
        ' The form is disposed right after the result is read, so each instance serves one
        ' selection.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Echoes the inputs into the editors, then computes each method in its own Try. A method that
    ''' throws shows "Error" only in its own two labels, and the other methods still display.
    ''' </summary>
    Private Sub UpdateKpForm(ByVal FR As Double, ByVal d As Double, ByVal B As Double, ByVal Ax As Double, ByVal Ay As Double)
        TXT_b.Text = B
        TXT_Fr.Text = FR
        TXT_d.Text = d
        TXT_aX.Text = Ax
        TXT_Az.Text = Ay
        LAB_FR.Text = Math.Round(FR, 3)
        ' Double division by FR = 0 does not throw. It yields Infinity or NaN in the ratio labels.
        ' Example: FR = 30, d = 20 gives d/FR = 0.667.
        LAB_BbyFr.Text = Math.Round((B / FR), 3)
        LAB_DbyF.Text = Math.Round((d / FR), 3)

        Dim KH_d As Double
        Dim Kp_d As Double
        Dim Kp_p, KpH_p As Double
        Dim KpPH_table, KpPheta_table As Double

        Try
            ' The two calls differ only in the sixth argument. The result of the call with True
            ' fills the horizontal Coulomb label.
            Kp_d = MODsoils.Coulomb_Kp(FR, B, 90.0, d, False, False, Ax, Ay)
            KH_d = MODsoils.Coulomb_Kp(FR, B, 90.0, d, False, True, Ax, Ay)
            LAB_KpCoul.Text = Math.Round(Kp_d, 3)
            LAB_KpHcoul.Text = Math.Round(KH_d, 3)
        Catch ex As Exception
            LAB_KpCoul.Text = "Error"
            LAB_KpHcoul.Text = "Error"
        End Try

        Try
            'This takes d in degrees. 
            Kp_p = MODsoils.Caquot_Kp(FR, d, B, False, False)
            ' Horizontal component: Kp times cos(d), with d converted from degrees to radians.
            ' Example: Kp 5.0, d 20 gives 5.0 × 0.9397 = 4.698.
            KpH_p = Kp_p * Math.Cos(d * Math.PI / 180)

            LAB_Kp_Caquot.Text = Math.Round(Kp_p, 3)
            LAB_KpH_Caquot.Text = Math.Round(KpH_p, 3)
        Catch ex As Exception
            LAB_Kp_Caquot.Text = "Error"
            LAB_KpH_Caquot.Text = "Error"
        End Try

        Try

            ' The argument order here is FR, B, d, unlike Caquot_Kp's FR, d, B. Keep each order
            ' when editing these calls.
            Kp_p = MODsoils.Lancellota_Kp(FR, B, d, False, False, Ax, Ay)
            KpH_p = Kp_p * Math.Cos(d * Math.PI / 180)
            LAB_Kp_Lancellotta.Text = Math.Round(Kp_p, 3)
            LAB_KpH_Lancellotta.Text = Math.Round(KpH_p, 3)
        Catch ex As Exception
            LAB_Kp_Lancellotta.Text = "Error"
            LAB_KpH_Lancellotta.Text = "Error"
        End Try
        Try
            'Caquot-Table
            KpPheta_table = MODsoils.Kp_ButteeTable(B, d, FR, False, False)

            KpPH_table = KpPheta_table * Math.Cos(d * Math.PI / 180)
            LAB_CaquotKpTab.Text = Math.Round(KpPheta_table, 3)
            LAB_CaquotKpHTab.Text = Math.Round(KpPH_table, 3)
        Catch ex As Exception
            LAB_CaquotKpTab.Text = "Error"
            LAB_CaquotKpHTab.Text = "Error"
        End Try
        Try
            Dim _Kp As Double
            Dim _Kph As Double
            ' EC7 gets its horizontal value from the sixth-argument flag rather than from a cos(d)
            ' factor.
            _Kp = MODsoils.EC7_Kp(FR, B, 90.0, d, False, False)
            _Kph = MODsoils.EC7_Kp(FR, B, 90.0, d, False, True)

            LAB_KpEC7.Text = Math.Round(_Kp, 3)
            LAB_Kph_EC7.Text = Math.Round(_Kph, 3)
        Catch ex As Exception

            LAB_KpEC7.Text = "Error"
            LAB_Kph_EC7.Text = "Error"
        End Try
        Try
            Dim _Kp As Double
            Dim _Kph As Double
            ' Same argument pattern as EC7_Kp. The flagged call fills the horizontal Orr label.
            _Kp = MODsoils.EC7_Kp_Orr(FR, B, 90.0, d, False, False)
            _Kph = MODsoils.EC7_Kp_Orr(FR, B, 90.0, d, False, True)

            LAB_kP_Orr.Text = Math.Round(_Kp, 3)
            LAB_KpH_Orr.Text = Math.Round(_Kph, 3)
        Catch ex As Exception
            LAB_kP_Orr.Text = "Error"
            LAB_KpH_Orr.Text = "Error"
        End Try

    End Sub
    ''' <summary>
    ''' Samples friction angle at whole degrees and adds five curves in a fixed order: Caquot,
    ''' Coulomb, Lancellotta, EC7, EC7-Orr. The handlers restore the selected combo index by
    ''' position, so they rely on this order. The Caquot table method is not plotted.
    ''' </summary>
    Private Sub UpdateSelector(ByVal d As Double, ByVal B As Double, ByVal Ax As Double, ByVal Ay As Double)
        Dim P As String

        Try

            Dim KpMaxValue As Integer = 45

            ' VB array bounds are inclusive, so each array holds 46 points for angles 0 through
            ' 45.
            Dim FR(KpMaxValue) As Double
            Dim Kp_Caquot(KpMaxValue), Kp_Coulomb(KpMaxValue), Kp_Lancellotta(KpMaxValue), Kp_EC7(KpMaxValue), KP_EC7_Orr(KpMaxValue) As Double
            Dim i As Integer

            ' All values are computed before any curve is added. An exception at any angle
            ' therefore leaves the picker with no curves rather than a partial set.
            For i = 0 To KpMaxValue
                FR(i) = i
                Kp_Caquot(i) = MODsoils.Caquot_Kp(FR(i), d, B, False, False)
                Kp_Coulomb(i) = MODsoils.Coulomb_Kp(FR(i), B, 90.0, d, False, False, Ax, Ay)
                Kp_Lancellotta(i) = MODsoils.Lancellota_Kp(FR(i), B, d, False, False, Ax, Ay)
                Kp_EC7(i) = MODsoils.EC7_Kp(FR(i), B, 90.0, d, False, False)
                KP_EC7_Orr(i) = MODsoils.EC7_Kp_Orr(FR(i), B, 90.0, d, False, False)

            Next i
            P = "Kp Caquot, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(P, System.Drawing.Color.Blue, FR, Kp_Caquot))
            ' With d = 0 the same Coulomb values are plotted under the Rankine label.
            If d <> 0 Then
                P = "Kp Coulomb, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            Else
                P = "Kp Rankine, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            End If
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(P, System.Drawing.Color.Black, FR, Kp_Coulomb))
            P = "Kp Lancellotta, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(P, System.Drawing.Color.Red, FR, Kp_Lancellotta))
            P = "Kp EC7, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(P, System.Drawing.Color.Orange, FR, Kp_EC7))
            P = "Kp EC7-Orr, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(P, System.Drawing.Color.Green, FR, KP_EC7_Orr))

            ' Symbol size and redraw are applied after all curves exist.
            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Takes the rounded selected x as the friction angle and the y as MyKP, then refreshes the
    ''' labels at that angle. The curves are not rebuilt, because they span all angles.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        MyFR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyKP = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the raw, unrounded selected point and changes no state.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim fr As Double = CorrelationValuePicker1.SelectedXValue
            Dim kp As Double = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(fr & " - " & kp, "Selected Point")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' On a single click, takes the rounded selected x as the friction angle and the y as MyKP,
    ''' then refreshes the labels at that angle.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click
        MyFR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyKP = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The label text converts implicitly to Double. If it reads "Error", the conversion throws
    ''' before GetValsB is set, the form still hides, and the caller's KP stays unchanged.
    ''' </summary>
    Private Sub BTN_AcceptCaquot_Click(sender As Object, e As EventArgs) Handles BTN_AcceptCaquot.Click

        Try

            MyKP = LAB_KpH_Caquot.Text
            GetValsB = True

        Catch ex As Exception
        End Try
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Accepts the horizontal Coulomb label, with the same "Error" behaviour as the other accept
    ''' buttons.
    ''' </summary>
    Private Sub BTN_AcceptCoulomb_Click(sender As Object, e As EventArgs) Handles BTN_AcceptCoulomb.Click
        Try

            MyKP = LAB_KpHcoul.Text
            GetValsB = True

        Catch ex As Exception
        End Try
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Accepts the horizontal Lancellotta value.
    ''' </summary>
    Private Sub BTN_Lancellotta_Click(sender As Object, e As EventArgs) Handles BTN_Lancellotta.Click
        Try

            MyKP = LAB_KpH_Lancellotta.Text
            GetValsB = True

        Catch ex As Exception
        End Try
        Me.Hide()


    End Sub

    ''' <summary>
    ''' Hides without setting GetValsB, so the caller's KP is left as it was.
    ''' </summary>
    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Negative values are clamped to 0. The labels are then refreshed and the curves rebuilt.
    ''' </summary>
    Private Sub TXT_Fr_ValueChanged(sender As Object, e As EventArgs) Handles TXT_Fr.ValueChanged

        Try
            Dim X_h As Double = Convert.ToDouble(TXT_Fr.Value)
            X_h = Math.Max(X_h, 0.0)
            MyFR = X_h
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                ' clearCurves resets the combo, so the index is saved first and restored only if
                ' it is still in range. A -1 (no selection) passes the check and stays unselected.
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Enter is detected by comparing the key value as text with "13". It then runs the same path
    ''' as leaving the field.
    ''' </summary>
    Private Sub TXT_Fr_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            Dim key As String = e.KeyValue.ToString
            '13 equals Return key
            If key = "13" Then
                Dim EV As New EventArgs
                Call TXT_Fr_Validated(sender, EV)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Clamps the slope to the range -40 to 75 before use. For example, 80 becomes 75. The same
    ''' range is enforced by TXTB_Validating.
    ''' </summary>
    Private Sub TXT_b_ValueChanged(sender As Object, e As EventArgs) Handles TXT_b.ValueChanged
        Try
            Dim X_h As Double = Convert.ToDouble(TXT_b.Value)
            If (X_h < -40) Then X_h = -40
            If (X_h > 75) Then X_h = 75

            MyB = X_h
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, runs the Validated handler for the slope field.
    ''' </summary>
    Private Sub TXT_b_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            Dim key As String = e.KeyValue.ToString
            '13 equals Return key
            If key = "13" Then
                Dim EV As New EventArgs
                Call TXT_B_Validated(sender, EV)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Clamps to the range 0 to 40. TXTd_Validating accepts up to 50.5, but any value reaching this
    ''' handler is capped at 40.
    ''' </summary>
    Private Sub TXT_d_ValueChanged(sender As Object, e As EventArgs) Handles TXT_d.ValueChanged
        Try
            Dim X_h As Double = Convert.ToDouble(TXT_d.Value)
            If (X_h < 0) Then X_h = 0
            If (X_h > 40) Then X_h = 40


            MyD = X_h
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' On Enter, runs the Validated handler for the wall friction field.
    ''' </summary>
    Private Sub TXT_d_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            Dim key As String = e.KeyValue.ToString
            '13 equals Return key
            If key = "13" Then
                Dim EV As New EventArgs
                Call TXT_d_Validated(sender, EV)
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs only when the Validating handler did not cancel. It clears the error marker, then
    ''' stores the late-bound text without clamping.
    ''' </summary>
    Private Sub TXT_Fr_Validated(sender As Object, e As EventArgs) Handles TXT_Fr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim kp As String
        kp = sender.text

        Try
            MyFR = CDbl(kp)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Any exception, whether from ValidateNumber, the text-to-Double conversion or the range
    ''' check, cancels validation and shows its message. Only values below 0 are rejected, so 0
    ''' passes.
    ''' </summary>
    Private Sub TXTFr_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Fr.Validating
        Try
            ValidateNumber(sender)
            Dim fr As Double
            fr = sender.text
            If (fr < 0) Then
                Throw New Exception("Friction angle must be greater than 0.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Return
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the friction handler, but stores the slope in MyB.
    ''' </summary>
    Private Sub TXT_B_Validated(sender As Object, e As EventArgs) Handles TXT_b.Validated
        ErrorProvider1.SetError(sender, "")
        Dim kp As String
        kp = sender.text
        Try
            MyB = CDbl(kp)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Accepts slopes from -40 to 75 inclusive. Out-of-range or non-numeric text cancels validation
    ''' with a message.
    ''' </summary>
    Private Sub TXTB_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_b.Validating
        Try
            ValidateNumber(sender)
            Dim B As Double
            B = sender.text
            If (B < -40) Then
                Throw New Exception("Slope angle must be greater than -40 deg.")
            End If
            If (B > 75) Then
                Throw New Exception("Slope angle must be smaller than 75 deg.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Return
        End Try
    End Sub

    ''' <summary>
    ''' Stores the wall friction text in MyD without clamping, then refreshes the labels and curves.
    ''' </summary>
    Private Sub TXT_d_Validated(sender As Object, e As EventArgs) Handles TXT_d.Validated
        ErrorProvider1.SetError(sender, "")
        Dim kp As String
        kp = sender.text

        Try
            MyD = CDbl(kp)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rejects negative values and values above 50.5. Any exception cancels validation and is shown
    ''' through ErrorProvider1.
    ''' </summary>
    Private Sub TXTd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_d.Validating
        Try
            ValidateNumber(sender)
            Dim d As Double
            d = sender.text
            If (d < 0) Then
                Throw New Exception("Wall friction angle must be greater than 0 deg.")
            End If
            If (d > 50.5) Then ' Was 50 - Eurocode 7 though deem Kpeta = 0 at 50 deg. Orr uses 50.5.
                Throw New Exception("Wall friction angle must be smaller than 50 deg.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Return
        End Try

    End Sub
    ''' <summary>
    ''' The new Ax changes only the Coulomb and Lancellotta results, both in the labels and on the
    ''' curves.
    ''' </summary>
    Private Sub TXT_Ax_Validated(sender As Object, e As EventArgs) Handles TXT_aX.Validated
        ErrorProvider1.SetError(sender, "")
        Dim ax As String
        ax = sender.text

        Try
            MyAx = CDbl(ax)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Rejects only negative Ax. Conversion failures also cancel validation.
    ''' </summary>
    Private Sub TXTAx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_aX.Validating
        Try
            ValidateNumber(sender)
            Dim ax As Double
            ax = sender.text
            If (ax < 0) Then
                Throw New Exception("Horizontal acceleration Ax be greater than 0.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Return
        End Try
    End Sub
    ''' <summary>
    ''' The Az editor feeds MyAy, which is the last acceleration argument to the Coulomb and
    ''' Lancellotta calls.
    ''' </summary>
    Private Sub TXT_Az_Validated(sender As Object, e As EventArgs) Handles TXT_Az.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Az As String
        Az = sender.text

        Try
            MyAy = CDbl(Az)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy)
            Try
                Dim save_index As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)

                If save_index < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = save_index
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Applies the same rule and message as the Ax check: only negative values are rejected.
    ''' </summary>
    Private Sub TXTAz_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Az.Validating
        Try
            ValidateNumber(sender)
            Dim az As Double
            az = sender.text
            If (az < 0) Then
                Throw New Exception("Horizontal acceleration Ax be greater than 0.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

            Return
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the horizontal value from the Caquot table method.
    ''' </summary>
    Private Sub BTN_AcceptCaquotTables_Click(sender As Object, e As EventArgs) Handles BTN_AcceptCaquotTables.Click
        Try

            MyKP = LAB_CaquotKpHTab.Text
            GetValsB = True

        Catch ex As Exception
        End Try
        Me.Hide()

    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

    ''' <summary>
    ''' The flag is set when the form loads and cleared in VisibleChanged once the form is hidden,
    ''' which happens before ShowDialog returns.
    ''' </summary>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

    ''' <summary>
    ''' Accepts the horizontal EC7 value.
    ''' </summary>
    Private Sub BTN_AcceptEC7_Click(sender As Object, e As EventArgs) Handles BTN_AcceptEC7.Click
        Try
            MyKP = LAB_Kph_EC7.Text
            GetValsB = True
        Catch ex As Exception
        End Try
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Accepts the horizontal EC7-Orr value.
    ''' </summary>
    Private Sub BTN_Accept_Orr_Click(sender As Object, e As EventArgs) Handles BTN_Accept_Orr.Click
        Try
            MyKP = LAB_KpH_Orr.Text
            GetValsB = True
        Catch ex As Exception
        End Try
        Me.Hide()

    End Sub
End Class
End Namespace
