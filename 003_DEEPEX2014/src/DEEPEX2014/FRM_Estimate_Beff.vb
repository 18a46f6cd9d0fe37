' Lets the user estimate the effective flange width of a beam section on a working copy and commit
' it only on request. The main constructor copies the selected entry of Sections_Beams into Wtemp
' and shows the form modally. Once the form closes, it writes the result back only if OK was
' pressed and an estimate was run. The radio buttons pick one of four layouts, stored in
' Problem_Type_Beff, and the two text boxes feed the spans L1 and L2. The Estimate button passes
' these values with Wtemp to MyRCsolver.Calc_Beff.
Imports System.ComponentModel
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_Estimate_Beff
    ''' <summary>
    ''' Set only by OK. Cancel leaves it False, so the constructor discards the working copy.
    ''' </summary>
    Public GetVals As Boolean = False
    Private El_Type As Integer

    Public ValuesChanged As Boolean
    ''' <summary>
    ''' Working copy changed by the estimate. The Sections_Beams entry stays untouched until OK is
    ''' pressed after a calculation.
    ''' </summary>
    Dim Wtemp As New ConcreteSection(0)

    Dim TempBeff As Double
    ''' <summary>
    ''' 0 is middle beam, 1 edge beam, 2 cantilever and 3 edge span, set by the radio buttons. It
    ''' starts at 0, which matches the middle-beam picture shown by Update_Form.
    ''' </summary>
    Private Problem_Type_Beff As Integer
    Dim L1 As Double
    Dim L2 As Double
    ''' <summary>
    ''' Guards the write-back, so pressing OK without estimating keeps both the stored section and
    ''' the caller's value.
    ''' </summary>
    Dim Calc_performed As Boolean = False

    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()

        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' updates all the labels according to the current language
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    ''' <summary>
    ''' TXT_Beff_Val is ByRef, so after the dialog closes the caller's variable receives Wtemp.Bf as
    ''' set by the last estimate.
    ''' </summary>
    Public Sub New(ByRef nW As Integer, ByRef selected_Section_index As Integer, ByRef TXT_Beff_Val As Double)

        ' This call is required by the designer.

        InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.

        Update_Form()

        ' Must run before ShowDialog, because the Estimate button works on Wtemp.
        CopySections(Sections_Beams(selected_Section_index), Wtemp)

        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()

        If Me.GetVals Then
            If Calc_performed Then
                TXT_Beff_Val = Wtemp.Bf
                CopySections(Wtemp, Sections_Beams(selected_Section_index))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Resets to the middle-beam layout with both spans at 3. This keeps L1 and L2 consistent with
    ''' the text boxes even if the user never edits them.
    ''' </summary>
    Private Sub Update_Form()

        PB_Beam_Between.Visible = True
        PB_Cantilever.Visible = False
        PB_Edge.Visible = False
        PB_Edge_Span.Visible = False
        Panel_Calculations.Visible = True

        If Not Calc_performed Then TXT_Calc.Text = "Not Calculated"
        TXT_L1.Left = 224
        TXT_L1.Top = 395

        TXT_L2.Left = 400
        TXT_L2.Top = 395

        TXT_L1.Text = 3
        TXT_L2.Text = 3

        L1 = 3
        L2 = 3
    End Sub

    Private Sub RBTN_Middle_Beam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Middle_Beam.CheckedChanged
        If RBTN_Middle_Beam.Checked Then
            PB_Beam_Between.Visible = True

            TXT_L1.Visible = True
            TXT_L2.Visible = True

            TXT_L2.Left = 400
            TXT_L2.Top = 395
            TXT_L1.Left = 224
            TXT_L1.Top = 395

            PB_Cantilever.Visible = False
            PB_Edge.Visible = False
            PB_Edge_Span.Visible = False

            Problem_Type_Beff = 0
        End If
    End Sub

    ''' <summary>
    ''' Only L1 is shown for this layout. L2 keeps its last value and is still passed to Calc_Beff.
    ''' </summary>
    Private Sub RBTN_Edge_Beam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Edge_Beam.CheckedChanged
        If RBTN_Edge_Beam.Checked Then
            PB_Edge.Visible = True

            TXT_L1.Visible = True
            TXT_L1.Left = 238
            TXT_L1.Top = 395
            TXT_L2.Visible = False

            PB_Beam_Between.Visible = False
            PB_Cantilever.Visible = False
            PB_Edge_Span.Visible = False

            Problem_Type_Beff = 1
        End If
    End Sub

    Private Sub RBTN_Cantilever_Beam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Cantilever_Beam.CheckedChanged
        If RBTN_Cantilever_Beam.Checked Then
            PB_Cantilever.Visible = True

            TXT_L1.Visible = True
            TXT_L2.Visible = True

            TXT_L1.Left = 247
            TXT_L1.Top = 395

            TXT_L2.Left = 425
            TXT_L2.Top = 395

            PB_Edge.Visible = False
            PB_Beam_Between.Visible = False
            PB_Edge_Span.Visible = False
            Problem_Type_Beff = 2
        End If
    End Sub

    Private Sub RBTN_Edge_Span_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBTN_Edge_Span.CheckedChanged
        If RBTN_Edge_Span.Checked Then
            TXT_L1.Visible = True
            TXT_L2.Visible = True
            PB_Edge_Span.Visible = True

            PB_Edge.Visible = False
            TXT_L1.Left = 167
            TXT_L1.Top = 395

            TXT_L2.Left = 340
            TXT_L2.Top = 395

            PB_Cantilever.Visible = False
            PB_Beam_Between.Visible = False
            Problem_Type_Beff = 3
        End If
    End Sub

    Private Sub ValidatePositiveNumber(ByVal sender As System.Object)
        If sender.Text.Length = 0 Then Throw New Exception("This is a required field")

        Dim txt As String = sender.Text
        Dim IsNum As Boolean = IsNumeric(txt)
        If Not IsNum Then Throw New Exception("Enter a numeric value")

        If IsNum Then
            If CDbl(sender.Text) < 0 Then
                Throw New Exception("Enter a positive value")
            Else
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty input becomes 0 instead of raising an error. Negative numbers pass, because only
    ''' IsNumeric is checked.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As System.Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim txt As String = sender.Text
            Dim IsNum As Boolean = IsNumeric(txt)
            If Not IsNum Then Throw New Exception("Enter a numeric value")

        End If
    End Sub

    Private Sub TXT_L1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_L1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' On failure, e.Cancel keeps focus in the box and L1 keeps its previous value. The Validated
    ''' handler clears the message once the input passes.
    ''' </summary>
    Private Sub TXT_L1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_L1.Validating
        Try
            ValidateNumber(sender)
            Dim value = CDbl(sender.Text)

            Dim TXT_Lx = CDbl(TXT_L1.Text)
            L1 = TXT_Lx

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_L2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_L2.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    ''' <summary>
    ''' Despite its name, this handles TXT_L2 and updates L2 the same way the L1 handler updates L1.
    ''' </summary>
    Private Sub TXT_Bw_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_L2.Validating
        Try
            ValidateNumber(sender)
            Dim value = CDbl(sender.Text)

            Dim TXT_Lx = CDbl(TXT_L2.Text)
            L2 = TXT_Lx

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hiding the modal form ends ShowDialog in the constructor, which then reads GetVals.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_Estimate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Estimate.Click
        Panel_Calculations.Visible = True

        Dim MomA, MomB As Double
        Dim SlnBeff_txt As String
        Dim Vmax, Vmin, CoA, CoB As Double
        Dim Bmax, Bmin As Double

        ' Wtemp, both spans and the layout go in. TempBeff and SlnBeff_txt are read afterwards as
        ' the width and the explanation text. The moments, coefficients and width bounds are not
        ' used on this form.
        MyRCsolver.Calc_Beff(Wtemp, L1, L2, MomA, MomB, CoA, TempBeff, CoB, Bmax, Bmin, Vmax, Vmin, Problem_Type_Beff, SlnBeff_txt)

        Wtemp.Bf = TempBeff

        TXT_Calc.Text = SlnBeff_txt

        ' Repeated estimates overwrite Wtemp.Bf, so only the last one is committed.
        Calc_performed = True

    End Sub
End Class
End Namespace
