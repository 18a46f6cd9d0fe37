' Lets the user pick an N60 value and a relative density either from correlation curves or by
' typing them, inside a modal dialog. The value-taking constructor draws five curves in the picker
' and fills both text boxes. It then blocks in ShowDialog until Accept or Exit hides the form,
' after which the caller reads N60, DR and Result. Graph clicks, validated text boxes and Accept
' all write the shared N60 and DR fields, but only Accept sets the flag that turns Result True.
' Option Strict is not on, so text-to-Double conversions and late-bound sender.text calls compile
' and can fail only at run time.
Option Explicit On

Namespace DEEPEX2014
Public Class EST_DR_n60
    ''' <summary>
    ''' Holds the latest value from the graph or the text box; the DR box accepts only 0 to 100
    ''' percent.
    ''' </summary>
    Public DR As Double
    Public N60 As Double
    ''' <summary>
    ''' Stays False unless Accept converted both text boxes; Exit or closing the window leaves it
    ''' False.
    ''' </summary>
    Public Result As Boolean
    ''' <summary>
    ''' Builds the form without showing it and hands the form, document and node to
    ''' AddControlFormToXml; no curves are drawn and no values are filled.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' Set only by BTN_Accept_Click after both conversions succeed, and read once ShowDialog
    ''' returns.
    ''' </summary>
    Private GetValsB As Boolean

    Sub New(ByVal MyN60 As Double, ByVal MyDR As Double)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.

        Try
            ' Any exception while building curves is swallowed, so the dialog still opens with
            ' whatever curves were added before the failure.
            Call UpdateSelector(Project3D.GeneralInfo.UnitSystem, MyN60)

        Catch ex As Exception
        End Try
        TXT_n60.Text = MyN60
        Try
            DR = MyDR
            N60 = MyN60
        Catch ex As Exception
            DR = 0
            N60 = 0
        End Try

        ' Overwrites the text just set with a value rounded to three decimals, e.g. 12.34567 shows
        ' as 12.346.
        Call UpdateForm(MyN60, DR)

        ' Blocks until Accept or Exit calls Hide or the window is closed; only then is GetValsB
        ' inspected.
        Me.ShowDialog()
        If GetValsB = True Then
            Result = True
        End If
    End Sub

    Private Sub UpdateForm(ByVal MyN As Double, ByVal DR As Double)
        TXT_n60.Text = Math.Round(MyN, 3)
        TXT_DR.Text = Math.Round(DR, 3)
    End Sub

    Private Sub UpdateSelector(ByVal MyU As Integer, ByVal MyNSPT As Double)

        ' Exit Sub skips the empty Catch on success; on failure, curves added so far stay in the
        ' picker.
        Try
            'Values from (Kulhawy 1990)
            Dim DensitySand_Kulhawy() As Double =      {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5, 85, 87.5, 90}
            ' Each Y table pairs by index with the X table above it, so the two arrays of a curve
            ' must keep equal lengths.
            Dim Kulhawy1() As Double =                 {0, 0.16221752, 0.229410217, 0.280968986, 0.32443504, 0.362729401, 0.397350151, 0.429187216, 0.458820433, 0.486652559, 0.512976839, 0.538014648, 0.561937972, 0.584883585, 0.606962381, 0.628265753, 0.648870079, 0.668839968, 0.68823065, 0.707089776, 0.725458803, 0.743374063, 0.760867611, 0.777967895, 0.794700302, 0.811087599, 0.827150299, 0.842906958, 0.858374431, 0.873568079, 0.888501948, 0.903188926, 0.917640866, 0.931868705, 0.945882554, 0.959691789, 0.973305119}
            Dim DensitySiltySand_Kulhawy() As Double = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5}
            Dim Kulhawy2() As Double =                 {0, 0.189409526, 0.26786552, 0.328066922, 0.378819051, 0.423532575, 0.46395669, 0.5011305, 0.53573104, 0.568228577, 0.598965511, 0.628200328, 0.656133843, 0.682925756, 0.70870555, 0.733579938, 0.757638102, 0.78095548, 0.803596559, 0.825616981, 0.847065149, 0.867983488, 0.888409424, 0.908376173, 0.92791338, 0.947047628, 0.965802867, 0.984200765, 1, 1, 1, 1, 1, 1}

            Dim DensityCleanSand_Kulhawy() As Double = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60, 62.5, 65, 67.5, 70, 72.5, 75, 77.5, 80, 82.5, 85, 87.5, 90}
            Dim Kulhawy3() As Double =                  {0, 0.231560675, 0.327476247, 0.401074854, 0.46312135, 0.51778541, 0.567205498, 0.612651959, 0.654952494, 0.694682025, 0.732259149, 0.767999875, 0.802149708, 0.834903887, 0.86642071, 0.896830638, 0.9262427, 0.954749121, 0.982428741, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}

            Dim SilteySand_Kulhawy() As Double = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 40, 50, 60, 70, 80}
            Dim Kulhawy4() As Double =         {0, 0.292397229, 0.413512128, 0.506446857, 0.584794459, 0.653820082, 0.716224014, 0.773610353, 0.827024255, 0.877191688, 0.924641227, 0.9697719, 1, 1, 1, 1, 1, 1, 1, 1}

            Dim LinearSands_Kulhawy() As Double = {0, 2.5, 5, 7.5, 10, 12.5, 15, 17.5, 20, 22.5, 25, 27.5, 30, 32.5, 35, 37.5, 40, 42.5, 45, 47.5, 50, 52.5, 55, 57.5, 60}
            ' Unlike the other curves, this one starts at 0.2, i.e. 20 percent at X 0 after
            ' scaling. It rises 0.05 per 2.5 up to 0.6 at 20, then 0.025 per 2.5 up to 1 at 60.
            Dim Kulhawy5() As Double =              {0.2, 0.25, 0.3, 0.35, 0.4, 0.45, 0.5, 0.55, 0.6, 0.625, 0.65, 0.675, 0.7, 0.725, 0.75, 0.775, 0.8, 0.825, 0.85, 0.875, 0.9, 0.925, 0.95, 0.975, 1}

            'Transforming to %
            For i = 0 To Kulhawy1.GetUpperBound(0)
                ' The tables hold fractions, and multiplying by 100 puts the Y axis in percent:
                ' 0.16221752 becomes 16.221752, and the capped entries of 1 become 100.
                Kulhawy1(i) *= 100
            Next
            For i = 0 To Kulhawy2.GetUpperBound(0)
                Kulhawy2(i) *= 100
            Next
            For i = 0 To Kulhawy3.GetUpperBound(0)
                Kulhawy3(i) *= 100
            Next
            For i = 0 To Kulhawy4.GetUpperBound(0)
                Kulhawy4(i) *= 100
            Next
            For i = 0 To Kulhawy5.GetUpperBound(0)
                Kulhawy5(i) *= 100
            Next


            Dim MyCurveTitle As String
            'Kulhawy 1990
            MyCurveTitle = "Gravel\n(emax-emin=0.25)"
            ' VB strings have no escape sequences, so "\n" is a literal backslash and n; how it
            ' displays depends on GraphCurve.
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyCurveTitle, System.Drawing.Color.DarkGray, DensitySand_Kulhawy, Kulhawy1))


            MyCurveTitle = "Gravelly sand\n(emax-emin=0.3)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyCurveTitle, System.Drawing.Color.OrangeRed, DensitySiltySand_Kulhawy, Kulhawy2))

            MyCurveTitle = "Clean sand\n(emax-emin=0.38)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyCurveTitle, System.Drawing.Color.Orange, DensityCleanSand_Kulhawy, Kulhawy3))

            MyCurveTitle = "Silty sand\n(emax-emin=0.5)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyCurveTitle, System.Drawing.Color.Blue, SilteySand_Kulhawy, Kulhawy4))

            MyCurveTitle = "Linear approx.\n(sands)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyCurveTitle, System.Drawing.Color.Black, LinearSands_Kulhawy, Kulhawy5))

            Me.CorrelationValuePicker1.SymbolSize = 5
            ' Forces a repaint so the added curves and the new symbol size appear.
            Me.CorrelationValuePicker1.Invalidate()

            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CorrelationValuePicker1_OnSelectPoint(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p As ZedGraph.PointD)
        ' Selected X is taken as N60 and Y as DR, matching the X/Y order the curves were built
        ' with; both are rounded to three decimals.
        N60 = Math.Round(Me.CorrelationValuePicker1.SelectedXValue, 3)
        DR = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 3)

        Try
            Call UpdateForm(N60, DR)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only reports the raw, unrounded selection; no field changes.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim vX As Double = Me.CorrelationValuePicker1.SelectedXValue
            Dim vY As Double = Me.CorrelationValuePicker1.SelectedYValue
            MessageBox.Show(vX & " - " & vY, "Selected Point")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CorrelationValuePicker1_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles CorrelationValuePicker1.Click
        ' A single click copies the current selection into the fields and boxes directly, so these
        ' values skip the text-box range checks.
        N60 = Math.Round(Me.CorrelationValuePicker1.SelectedXValue, 3)
        DR = Math.Round(Me.CorrelationValuePicker1.SelectedYValue, 3)

        Try
            Call UpdateForm(N60, DR)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BTN_Accept_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Accept.Click
        Try
            ' DR converts first. If DR parses but the N60 text does not, DR keeps the new value
            ' while GetValsB stays False.
            DR = Me.TXT_DR.Text
            N60 = Me.TXT_n60.Text
            GetValsB = True
        Catch ex As Exception
        End Try

        ' Hiding ends ShowDialog and returns control to the constructor, which then sets Result.
        Me.Hide()

    End Sub

    Private Sub BTN_EXIT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_EXIT.Click
        ' Leaves GetValsB False, but N60 and DR may still hold values from earlier clicks or
        ' edits.
        Me.Hide()
    End Sub
    Private Sub TXT_N60_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_n60.Validated
        ' Validated runs only when Validating did not cancel, so the error can be cleared and the
        ' text is known to convert.
        ErrorProvider1.SetError(sender, "") 'update th GUI
        Dim valueasstr As String = sender.text
        Try
            Dim value As Double
            value = TXT_n60.Text
            N60 = value
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_DR_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_DR.Validated
        ErrorProvider1.SetError(sender, "") 'update th GUI
        Dim valueasstr As String = sender.text
        Try
            Dim value As Double
            value = valueasstr
            DR = value
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_n60Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_n60.Validating
        Try
            ' Text that fails to convert throws inside the Try and is rejected the same way as a
            ' negative number: Cancel keeps focus and the ErrorProvider shows the message.
            Call ValidateNumber(sender)
            Dim valueasstr As Double = sender.text
            If valueasstr < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This handles TXT_DR.Validating, so the relative density must lie between 0
    ''' and 100. Cancelling keeps focus in the box.
    ''' </summary>
    Private Sub TXT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DR.Validating
        Try
            Call ValidateNumber(sender)
            ' For example, 100 passes, while 100.5 and -1 are rejected.
            Dim valueasstr As Double = sender.text
            If valueasstr < 0 Then Throw New Exception("Value must be 0 or greater.")
            If valueasstr > 100 Then Throw New Exception("Value must be 100 or smaller.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

#Region "Localization functions"

    Private Sub InitFormLocale()
        ' Passes the whole form to the shared localization routine; both constructors call it
        ' right after InitializeComponent.
        MOD_Localization.InitFormLocale(Me)
    End Sub

#End Region

End Class
End Namespace
