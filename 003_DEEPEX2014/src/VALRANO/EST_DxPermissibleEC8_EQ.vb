' A dialog for choosing a permissible displacement DX and a factor R, either by typing them or by
' clicking a chart of three straight lines for R = 1.0, 1.5 and 2.0. The value constructor stores
' the caller's numbers, fills the text boxes, draws the lines and then blocks in ShowDialog until
' Accept or Exit hides the form. A chart click takes DX from the point's Y value and R from the
' selected curve, and derives MyAbase by dividing X by MySS*MyST*MyIMP. Editing DX recomputes R
' through R_SeismicFromDallow, and the validating handlers reject bad entries before any Validated
' handler runs.
Namespace DEEPEX2014
Public Class EST_DxPermissibleEC8_EQ
    Public DX As Double
    Public MyR As Double
    Public MySS As Double
    Public MyST As Double
    Public MyAbase As Double
    Public MyIMP As Double
    Public Result As Boolean
    ''' <summary>
    ''' Set only by Accept once all three text boxes have converted; the value constructor reads it
    ''' after ShowDialog returns to decide Result.
    ''' </summary>
    Private GetValsB As Boolean
    ''' <summary>
    ''' Builds the form only so its controls are registered into the localization XML; it neither
    ''' shows the dialog nor sets any values.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Callers read DX, MyR, MyAbase and Result after New returns, because ShowDialog keeps the
    ''' constructor waiting until a button hides the form.
    ''' </summary>
    Public Sub New(ByVal DX1 As Double, ByVal MyR1 As Double, ByVal MySS1 As Double, ByVal MyST1 As Double, ByVal MyAbase1 As Double, ByVal MyIMP1 As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        LAB_.Text = Project3D.GeneralInfo.UnitD
        CorrelationValuePicker1.YAxisTitle &= "(" & Project3D.GeneralInfo.UnitD & ")"


        Try
            UpdateSelector(Project3D.GeneralInfo.UnitSystem)
        Catch ex As Exception
        End Try

        Try
            DX = DX1
            MyR = MyR1
            MySS = MySS1
            MyST = MyST1
            MyAbase = MyAbase1
            MyIMP = MyIMP1

        Catch ex As Exception
            DX = 0
            MyR = 1
            MySS = 1
            MyST = 1
            MyAbase = MyAbase1
            MyIMP = 1
        End Try

        TXT_Abase.Text = Math.Round(MyAbase, 3)

        TXT_S.Text = Math.Round(MySS, 3)
        TXT_St.Text = Math.Round(MyST, 3)
        TXT_I.Text = Math.Round(MyIMP, 3)

        UpdateForm(DX, MyR)
        Me.ShowDialog()
        If GetValsB Then
            Result = True
        End If


    End Sub
    Private Sub UpdateForm(ByVal DX As Double, ByVal R As Double)
        TXT_R.Text = Math.Round(R, 3)
        TXT_DX.Text = Math.Round(DX, 3)
    End Sub
    ''' <summary>
    ''' With unit system 2, MyDvalue stays 10 and x runs from 0 to 0.5 in steps of 0.01. At x = 0.5
    ''' the lines give 200*0.5/10 = 10, 250*0.5/10 = 12.5 and 300*0.5/10 = 15.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer)
        Try
            Dim agr As Double
            Dim xvals() As Double, yvals() As Double
            Dim Sname As String
            Dim MyDvalue As Double = 10
            Dim l As Integer
            Dim M As Integer

            Dim yvals10() As Double, yvals15() As Double, yvals20() As Double
            MyDvalue = 10

            If MyU <> 2 Then
                ' For other unit systems, the divisor is scaled by the ratio of the Dx factor of
                ' entry MyU-1 to that of entry 1, so the slopes follow the display unit.
                MyDvalue *= MOD_UnitConversions.UnitConvert(MyU - 1).Dx / MOD_UnitConversions.UnitConvert(1).Dx
                M = 50
            End If
            M = 50
            ' ReDim(M) makes M+1 = 51 slots, indices 0 to 50, matching the loop bounds.
            ReDim xvals(M)
            ReDim yvals10(M)
            ReDim yvals15(M)
            ReDim yvals20(M)

            For l = 0 To M
                agr = l * 0.01
                xvals(l) = agr
                yvals10(l) = 200.0 * xvals(l) / MyDvalue
                yvals15(l) = 250.0 * xvals(l) / MyDvalue
                yvals20(l) = 300.0 * xvals(l) / MyDvalue
            Next
            ' The curves are added in the order R 1.0, 1.5, 2.0, so curve index i maps to R = 1 +
            ' 0.5*i in the click handler.
            Sname = "R= 1.0"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Sname, System.Drawing.Color.Black, xvals, yvals10))
            Sname = "R= 1.5"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Sname, System.Drawing.Color.OrangeRed, xvals, yvals15))
            Sname = "R= 2.0"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(Sname, System.Drawing.Color.Orange, xvals, yvals20))

            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)

    End Sub
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try

            Dim X As Double = CorrelationValuePicker1.SelectedXValue
            Dim Y As Double = CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(X & " - " & Y, "Selected Point")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' For example, X = 0.3 with MySS, MyST and MyIMP all equal to 1 gives Abase = 0.3.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CorrelationValuePicker1.Click

        Dim X As Double = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DX = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)

        Dim i As Integer = CorrelationValuePicker1.cmbCurves.SelectedIndex
        MyR = 1.0 + i * 0.5

        Try
            TXT_R.Text = MyR
            MyAbase = X / (MySS * MyST * MyIMP)
            TXT_Abase.Text = Math.Round(MyAbase, 3)
            UpdateForm(DX, MyR)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Conversion is implicit VB string-to-Double. The form hides even if a conversion fails;
    ''' GetValsB then stays False, and any fields assigned before the failure keep their new values.
    ''' </summary>
    Private Sub BTN_Accept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Accept.Click
        Try
            MyR = TXT_R.Text
            DX = TXT_DX.Text
            MyAbase = TXT_Abase.Text
            GetValsB = True
        Catch ex As Exception

        End Try

        Me.Hide()
    End Sub
    ''' <summary>
    ''' Leaves GetValsB unset, so Result stays False for the caller.
    ''' </summary>
    Private Sub BTN_EXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click

        Me.Hide()
    End Sub


    ''' <summary>
    ''' Recomputes R from DX, the Abase box and the stored factors, overwriting whatever the R box
    ''' held.
    ''' </summary>
    Private Sub TXT_Dx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DX.Validated
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text
        Try
            DX = value
            MyAbase = TXT_Abase.Text
            MyR = R_SeismicFromDallow(DX, MySS, MyAbase, Project3D.GeneralInfo.UnitSystem, MyST, MyIMP)
            TXT_R.Text = Math.Round(MyR, 3)
        Catch ex As System.Exception
        End Try
    End Sub
    Private Sub TXT_R_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_R.Validated
        ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text
        Try
            MyR = value

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' This handler is shared by the DX and Abase boxes. Cancelling keeps focus in the box, so the
    ''' Validated handlers only see values of 0 or more.
    ''' </summary>
    Private Sub TXT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DX.Validating, TXT_Abase.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The lower bound of 1 matches the lowest charted curve, R = 1.0.
    ''' </summary>
    Private Sub TXT_R_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_R.Validating
        Try
            ValidateNumber(sender)
            Dim value As Double = sender.text
            If value < 1 Then Throw New Exception("Value must be 1 or greater.")
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same derivation as the click handler but leaves MyR unchanged, since it does not
    ''' read the selected curve.
    ''' </summary>
    Public Sub OnChangeCorrelationValue()
        Dim X As Double = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        DX = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            MyAbase = X / (MySS * MyST * MyIMP)
            TXT_Abase.Text = Math.Round(MyAbase, 3)
            UpdateForm(DX, MyR)
        Catch ex As Exception

        End Try


    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
End Class
End Namespace
