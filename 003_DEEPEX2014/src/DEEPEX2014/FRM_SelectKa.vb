' Shows a modal dialog where the user compares earth pressure coefficients and picks one, which is
' returned to the caller through a ByRef argument. The calculating constructor stores the soil and
' seismic inputs in fields. It then draws three coefficient-versus-friction-angle curves with
' UpdateSelector, fills the result labels with UpdateKpForm, and blocks on ShowDialog until a
' button hides the form. Every edit of an input box writes its field, recomputes the labels and
' rebuilds the curves while keeping the chosen curve. The accept buttons copy a rounded label
' value into MyKP and set GetValsB, which decides whether the caller's variable is overwritten;
' the other constructor only localizes the form and registers its controls in an XML document.
Namespace DEEPEX2014
Public Class FRM_SelectKa
    ''' <summary>
    ''' MyFR, MyD and MyB hold the friction angle, wall friction and slope angle in degrees as last
    ''' accepted; every recompute reads them.
    ''' </summary>
    Private MyFR As Double
    Private MyD As Double
    Private MyB As Double
    ''' <summary>
    ''' Coefficient handed back to the caller; starts at -1 and is replaced by an accept button or a
    ''' picked graph point.
    ''' </summary>
    Private MyKP As Double = -1
    Private MyAx As Double = 0
    Private MyAy As Double = 0
    ''' <summary>
    ''' Cohesion as entered; it is scaled by ConvC only for the seismic calculation.
    ''' </summary>
    Private MyC As Double = 0
    ''' <summary>
    ''' Effective vertical stress; starts at 1, inside the range its validator accepts (strictly
    ''' greater than zero).
    ''' </summary>
    Private MySVE As Double = 1
    ''' <summary>
    ''' Set only by an accept button whose label converted to a number; the constructor writes MyKP
    ''' back to the caller only when this is True, so Exit leaves the caller's value alone.
    ''' </summary>
    Private GetValsB As Boolean = False

    ''' <summary>
    ''' Builds and localizes the form and registers its controls under the given XML node, but never
    ''' shows it or computes anything.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization code after InitializeComponent().
        InitFormLocale()
        Call MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Arguments are Objects passed ByRef; only KA is written back, and only after the dialog
    ''' closes with GetValsB set.
    ''' </summary>
    Public Sub New(ByRef FR As Object, ByRef d As Object, ByRef B As Object, ByRef KA As Object, ByRef Ax As Object, ByRef Ay As Object, ByRef C As Object, ByRef MySVE1 As Object)

        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization code after InitializeComponent().
        InitFormLocale()
        ' Implicit conversions from Object to Double; if one fails, the fields after it keep their
        ' defaults, e.g. MySVE stays 1 and MyC stays 0 when Ax cannot convert.
        Try
            MyFR = FR
            MyD = d
            MyB = B
            MyAx = Ax
            MyAy = Ay
            MySVE = MySVE1
            MyC = C
        Catch ex As Exception

        End Try
        ' Two tab pages are taken out before the dialog is shown, leaving the rest of TabControl1.
        TabControl1.TabPages.Remove(TabPage1)
        TabControl1.TabPages.Remove(TabPage3)
        Try
            ' The graph uses the raw arguments d and B, while the seismic curve inside reads MyC
            ' and MySVE, which must already be set above.
            Call UpdateSelector(d, B, MyAx, MyAy)
        Catch ex As Exception

        End Try

        Try
            Call UpdateKpForm(FR, d, B, MyAx, MyAy, MyC, MySVE)
        Catch ex As Exception

        End Try
        ' Blocks until a button calls Hide, which ends the modal loop; the lines after it run only
        ' then.
        Me.ShowDialog()

        Try
            If GetValsB Then
                ' Writes through the ByRef Object, so the caller's variable receives a Double.
                KA = MyKP
            End If
        Catch ex As Exception

        End Try
        ' The form is disposed here, so an instance built with this constructor cannot be shown
        ' again.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Recomputes every label from the given values without touching the fields; each of the three
    ''' methods sits in its own Try so one failing shows Error only in its own pair of labels.
    ''' </summary>
    Private Sub UpdateKpForm(ByVal FR As Double, ByVal d As Double, ByVal B As Double, ByVal Ax As Double, ByVal Ay As Double, ByVal C As Double, ByVal MySV As Double)
        ' Echoes the inputs back into the boxes, so a friction angle picked on the graph appears
        ' in TXT_Fr.
        TXT_b.Text = B
        TXT_Fr.Text = FR
        TXT_d.Text = d
        TXT_aX.Text = Ax
        TXT_Az.Text = Ay

        TXT_c.Text = C
        TXT_sV.Text = MySV


        LAB_S2.Text = Project3D.GeneralInfo.UnitS
        LAB_S1.Text = Project3D.GeneralInfo.UnitC
        LAB_FR.Text = Math.Round(FR, 3)
        ' Ratios to the friction angle, e.g. FR = 30, B = 10, d = 20 gives 0.333 and 0.667; FR = 0
        ' yields an infinite or NaN double rather than an exception.
        LAB_BbyFr.Text = Math.Round(B / FR, 3)
        LAB_DbyF.Text = Math.Round(d / FR, 3)

        ' Never assigned, so the seismic call always receives False.
        Dim VertUP As Boolean

        Dim Fr1 = FR
        Dim C1 As Double = C

        ' Only the seismic formula gets radians and ConvC-scaled cohesion, e.g. 30 deg becomes
        ' 0.5236; Rankine and Coulomb get FR in degrees.
        Fr1 = (Fr1 * Math.PI / 180)
        C1 = C1 * Project3D.GeneralInfo.ConvC

        'Coulomb
        Dim KaCoulomb, KaH_Coulomb As Double
        Try
            ' Both calls pass 90 and the same angles and differ only in the last flag, which
            ' yields the value shown as KaH.
            KaCoulomb = MODsoils.Coulomb_Ka(FR, 90, B, d, False, False)
            KaH_Coulomb = MODsoils.Coulomb_Ka(FR, 90, B, d, False, True)

            LAB_KaCoul.Text = Math.Round(KaCoulomb, 3)
            LAB_KaHCoul.Text = Math.Round(KaH_Coulomb, 3)
        Catch ex As Exception
            LAB_KaCoul.Text = "Error"
            LAB_KaHCoul.Text = "Error"
        End Try


        Dim Kar, KaH_Rankine As Double
        Try
            Dim useSeismicKa = False
            Kar = MODsoils.Rankine_Ka(FR, useSeismicKa)
            ' The horizontal Rankine value is shown equal to Ka.
            KaH_Rankine = Kar

            LAB_Ka_RANKINE.Text = Math.Round(Kar, 3)
            LAB_KaH_RANKINE.Text = Math.Round(KaH_Rankine, 3)
        Catch ex As Exception
            LAB_Ka_RANKINE.Text = "Error"
            LAB_KaH_RANKINE.Text = "Error"
        End Try


        Dim Kp, KpH As Double
        Try
            ' These labels show the seismic result from KAE_R_SHI using Ax and Ay; the horizontal
            ' label repeats the same number.
            Kp = MOD_Seismic.KAE_R_SHI(Fr1, C1, Ax, Ay, MySV, VertUP)
            KpH = Kp

            LAB_Kp_Lancellotta.Text = Math.Round(Kp, 3)
            LAB_KPH_Lancellotta.Text = Math.Round(KpH, 3)
        Catch ex As Exception
            LAB_Kp_Lancellotta.Text = "Error"
            LAB_KPH_Lancellotta.Text = "Error"
        End Try

    End Sub

    ''' <summary>
    ''' Builds the three curves against friction angle; curves are added only after the loop, so an
    ''' exception at any sample leaves the graph without new curves.
    ''' </summary>
    Private Sub UpdateSelector(ByVal d As Double, ByVal B As Double, ByVal Ax As Double, ByVal Ay As Double)
        Dim VertUp As Boolean
        Try
            ' n = 45 gives 46 samples, friction angles 0, 1, ... 45 degrees, since VB array bounds
            ' are inclusive.
            Dim n = 45
            Dim xVals(n) As Double
            Dim yValsRankine(n) As Double
            Dim yValsCoulomb(n) As Double
            Dim yValsEQ(n) As Double

            Dim i As Integer

            For i = 0 To n
                xVals(i) = i
                yValsRankine(i) = MODsoils.Rankine_Ka(xVals(i), False)

                yValsCoulomb(i) = MODsoils.Coulomb_Ka(xVals(i), 90, B, d, False, False)

                ' Each sample is converted to radians here, e.g. 45 becomes 0.7854, matching
                ' UpdateKpForm; cohesion and stress come from the fields, not from parameters.
                yValsEQ(i) = MOD_Seismic.KAE_R_SHI(xVals(i) * Math.PI / 180, MyC * Project3D.GeneralInfo.ConvC, Ax, Ay, MySVE, VertUp)
            Next

            Dim tmpName As String
            tmpName = "Ka Rankine"
            ' Curve order is Rankine, Coulomb, seismic; the combo box index saved by the edit
            ' handlers relies on this order staying fixed.
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(tmpName, System.Drawing.Color.Red, xVals, yValsRankine))

            If d = 0.0 Then
                tmpName = "Ka Coulomb, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            Else
                tmpName = "Ka Coulomb, d= " & Math.Round(d, 3) & " deg, B= " & Math.Round(B, 3) & " deg."
            End If
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(tmpName, System.Drawing.Color.Black, xVals, yValsCoulomb))

            tmpName = "KaEQ Richards-Shi 1994, d=0, B=0"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(tmpName, System.Drawing.Color.Blue, xVals, yValsEQ))
            ' Invalidate forces a repaint so the new curves show at once.
            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes the selected point, uses its x as friction angle and its y as MyKP, both rounded to 3
    ''' decimals, and refreshes the labels; the graph is not rebuilt.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        MyFR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyKP = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Handles DoubleClick despite its name; only shows the selected coordinates and changes no
    ''' state.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick

        Try
            Dim XX, YY As Double
            XX = CorrelationValuePicker1.SelectedXValue
            YY = CorrelationValuePicker1.SelectedYValue

            MessageBox.Show(XX & " - " & YY, "Selected Point")
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' A single click adopts the selected point: e.g. x = 32.4567 becomes MyFR 32.457, and the
    ''' labels are recomputed for that angle.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click
        MyFR = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyKP = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Handles the Rankine button: the label text converts implicitly to Double, so if it reads
    ''' Error the conversion throws, GetValsB stays as it was and the dialog still hides.
    ''' </summary>
    Private Sub BTN_AcceptCaquot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_AcceptRankine.Click
        Try
            MyKP = LAB_KaH_RANKINE.Text
            GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Returns the horizontal Coulomb value, rounded to 3 decimals as displayed.
    ''' </summary>
    Private Sub BTN_AcceptCoulomb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_AcceptCoulomb.Click
        Try
            MyKP = LAB_KaHCoul.Text
            GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Returns the seismic KAE_R_SHI value shown in the Lancellotta labels.
    ''' </summary>
    Private Sub BTN_Lancellotta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Lancellotta.Click
        Try
            MyKP = LAB_KpH_Lancellotta.Text
            GetValsB = True
        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting GetValsB, so the caller's KA is left unchanged.
    ''' </summary>
    Private Sub BTN_EXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Negative angles become 0, then labels and curves refresh; the curves do not depend on the
    ''' friction angle but are rebuilt as for every other input.
    ''' </summary>
    Private Sub TXT_Fr_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Fr.ValueChanged
        Try
            Dim val As Double
            val = Convert.ToDouble(TXT_Fr.Value)
            MyFR = Math.Max(val, 0.0)
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                ' Keeps the user's curve choice across clearCurves: the index is saved, the curves
                ' are re-added, and the index is restored if still in range; -1 (no selection)
                ' passes the test and stays no selection.
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_Fr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_Fr.KeyDown
        Try
            ' KeyValue 13 is the Enter key; the Validated handler is called directly so Enter
            ' applies the text without leaving the box, and the Validating range check is not run.
            Dim key As String = e.KeyValue.ToString()
            If key = "13" Then
                Dim empty As New EventArgs
                Call TXT_Fr_Validated(sender, empty)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_b_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_b.ValueChanged
        Try
            Dim val As Double
            val = Convert.ToDouble(TXT_b.Value)
            ' Clamps to the same -40 to 75 degree range TXTB_Validating enforces, e.g. 80 is
            ' stored as 75.
            If val < -40.0 Then val = -40.0
            If val > 75.0 Then val = 75.0

            MyB = val
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_b_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_b.KeyDown
        Try
            Dim key As String = e.KeyValue.ToString()
            If key = "13" Then
                Dim empty As New EventArgs
                Call TXT_B_Validated(sender, empty)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_d_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_d.ValueChanged
        Try
            Dim val As Double
            val = Convert.ToDouble(TXT_d.Value)
            ' Clamps to 0 to 40 degrees, e.g. 45 is stored as 40.
            If val < 0.0 Then val = 0.0
            If val > 40.0 Then val = 40.0

            MyD = val
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_d_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_d.KeyDown
        Try
            Dim key As String = e.KeyValue.ToString()
            If key = "13" Then
                Dim empty As New EventArgs
                Call TXT_d_Validated(sender, empty)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Clears the error mark, stores the text into MyFR by implicit conversion and refreshes labels
    ''' and curves; non-numeric text throws into the outer Catch and leaves MyFR unchanged.
    ''' </summary>
    Private Sub TXT_Fr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Fr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TESTS As String

        TESTS = sender.text

        Try
            MyFR = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    'Friction Angle
    Private Sub TXTFr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Fr.Validating
        ' Any exception, from ValidateNumber, the string conversion or the range check, sets
        ' e.Cancel, which keeps focus in the box, and shows its message beside it; zero is
        ' accepted.
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text

            If val < 0 Then
                Throw New Exception("Friction angle must be greater than 0.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    'Wall Slope Angle B
    Private Sub TXT_B_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_b.Validated
        ' Same pattern as TXT_Fr_Validated, writing MyB, which feeds the Coulomb label and curve.
        ErrorProvider1.SetError(sender, "")
        Dim TESTS As String

        TESTS = sender.text

        Try
            MyB = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Accepts -40 to 75 inclusive, e.g. -40 passes and -40.5 is rejected.
    ''' </summary>
    Private Sub TXTB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_b.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text

            If val < -40 Then
                Throw New Exception("Slope angle must be greater than -40 deg.")
            ElseIf val > 75 Then
                Throw New Exception("Slope angle must be smaller than 75 deg.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    'Wall Friction
    Private Sub TXT_d_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_d.Validated
        ' Writes MyD; the Coulomb label and curve are the ones that use it.
        ErrorProvider1.SetError(sender, "")
        Dim TESTS As String

        TESTS = sender.text

        Try
            MyD = TESTS
            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)
            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Accepts 0 to 50 inclusive.
    ''' </summary>
    Private Sub TXTd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_d.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text
            Dim msgTooSmall As String = "Wall friction angle must be greater than 0 deg."
            Dim msgTooLarge As String = "Wall friction angle must be smaller than 50 deg."
            If val < 0 Then
                Throw New Exception(msgTooSmall)
            ElseIf val > 50 Then
                Throw New Exception(msgTooLarge)
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    'Horizontal acceleration
    Private Sub TXT_Ax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_aX.Validated
        ' Writes MyAx; only the seismic label and curve read it.
        ErrorProvider1.SetError(sender, "")
        Dim TESTS As String

        TESTS = sender.text

        Try
            MyAx = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rejects negative horizontal acceleration; zero passes.
    ''' </summary>
    Private Sub TXTAx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_aX.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text


            If val < 0 Then
                Throw New Exception("Horizontal acceleration Ax be greater than 0.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    'Vertical acceleration
    Private Sub TXT_Az_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Az.Validated
        ' Writes MyAy, passed as Ay to the seismic method only.
        ErrorProvider1.SetError(sender, "")

        Dim TESTS As String
        TESTS = sender.text

        Try
            MyAy = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rejects negative values; zero passes.
    ''' </summary>
    Private Sub TXTAz_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Az.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text


            If val < 0 Then
                Throw New Exception("Horizontal acceleration Ax be greater than 0.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    'cohesion 
    Private Sub TXT_c_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_c.Validated
        ' Writes MyC; it affects only the seismic results, after scaling by ConvC.
        ErrorProvider1.SetError(sender, "")
        Dim TESTS As String
        TESTS = sender.text
        Try
            MyC = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Zero cohesion is accepted.
    ''' </summary>
    Private Sub TXTc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_c.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text

            If val < 0 Then
                Throw New Exception("Effective cohesion must >= 0.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    'effective vertical stress under retaining structure

    Private Sub TXT_SV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_sV.Validated
        ' Writes MySVE, used only by the seismic calculation.
        ErrorProvider1.SetError(sender, "")

        Dim TESTS As String
        TESTS = sender.text
        Try
            MySVE = TESTS

            Call UpdateKpForm(MyFR, MyD, MyB, MyAx, MyAy, MyC, MySVE)

            Try
                Dim tmp As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
                CorrelationValuePicker1.clearCurves()
                Call UpdateSelector(MyD, MyB, MyAx, MyAy)
                If tmp < CorrelationValuePicker1.cmbCurves.Items.Count Then
                    CorrelationValuePicker1.cmbCurves.SelectedIndex = tmp
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other boxes, zero is rejected: only strictly positive stress passes.
    ''' </summary>
    Private Sub TXTSVE_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_sV.Validating
        Try
            Call ValidateNumber(sender)

            Dim val As Double
            val = sender.text

            If val <= 0 Then
                Throw New Exception("Effective vertical stress > 0.")
            End If
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both constructors call this right after InitializeComponent, before any values are written.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

#Region "MOD_DeepSpeech"
    ''' <summary>
    ''' Sets the shared VoiceOffForForm flag while the dialog is open.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Clears the flag when the form is hidden, which happens whenever any of the buttons calls
        ' Hide.
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub
#End Region
End Class
End Namespace
