' A modal dialog for choosing a relative density (DR) and cone resistance (qC) pair, either by
' typing values or by clicking a chart of nine correlation curves for DR from 20% to 100%. The
' three-argument constructor builds the curves, fills the text boxes and blocks in ShowDialog
' until a handler hides the form. Callers then read the public DR, Qc and Result fields. Result
' becomes True only when a chart double-click, or an Accept with both boxes parsing, sets the
' private flag. Editing qC recomputes DR from TXT_SVE, while editing DR only stores it.
Option Explicit On

Imports System.ComponentModel

Namespace DEEPEX2014
Public Class ESTForm_DR_qC_Baldi

    Public DR As Double
    Public Qc As Double
    Public Result As Boolean
    Dim GetValsB As Boolean

#Region "INITIALIZE"

    ''' <summary>
    ''' Hands the form to AddControlFormToXml with the given document and element. Unlike the other
    ''' constructor, it never shows the dialog or builds curves.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' Returns only after the dialog is hidden, because ShowDialog blocks. By then DR, Qc and
    ''' Result hold the outcome.
    ''' </summary>
    Public Sub New(MyQC As Double, MyDR As Double, MySVE As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitFormLocale()

        LAB_S2.Text = Project3D.GeneralInfo.UnitS
        LAB_S1.Text = Project3D.GeneralInfo.UnitS

        CorrelationValuePicker1.XAxisTitle += "(" & Project3D.GeneralInfo.UnitS & ")"
        CorrelationValuePicker1.YAxisTitle += "(" & Project3D.GeneralInfo.UnitS & ")"

        ' update available selector based upon units
        Try
            ' Any failure while building the curves is swallowed, so the dialog still opens,
            ' possibly with an empty chart.
            UpdateSelector(Project3D.GeneralInfo.UnitSystem, MySVE)
        Catch ex As Exception
        End Try

        ' TXT_SVE is the value the qC validation handler reads when it recomputes DR.
        TXT_SVE.Text = CStr(MySVE)

        Try
            DR = MyDR
            Qc = MyQC
        Catch ex As Exception
            DR = 0
            Qc = 0
        End Try

        ' update form with input values
        UpdateForm(Qc, DR)

        ' show dialog:
        ShowDialog()

        ' get result
        If GetValsB = True Then Result = True

    End Sub

    ''' <summary>
    ''' N is written to the qC box and E to the DR box, each rounded to 3 decimals. For example,
    ''' 12.34567 is shown as "12.346".
    ''' </summary>
    Private Sub UpdateForm(ByVal N As Double, ByVal E As Double)

        TXT_qC.Text = CStr(Math.Round(N, 3))
        TXT_DR.Text = CStr(Math.Round(E, 3))

    End Sub


    ''' <summary>
    ''' Computes one curve per Sve value from 0.2 to 1.0 and adds them in ascending order. Curve
    ''' index i therefore matches DR = 20 + 10·i, and both click handlers depend on this ordering.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer, ByVal MySVE As Double)

        Dim Sve As Double
        Dim cx02() As Double, cy02() As Double
        Dim cx03() As Double, cy03() As Double
        Dim cx04() As Double, cy04() As Double
        Dim cx05() As Double, cy05() As Double
        Dim cx06() As Double, cy06() As Double
        Dim cx07() As Double, cy07() As Double
        Dim cx08() As Double, cy08() As Double
        Dim cx09() As Double, cy09() As Double
        Dim cx10() As Double, cy10() As Double

        Try

            Sve = 0.2
            SetBaldiDRgraphs(Sve, cx02, cy02, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.3
            SetBaldiDRgraphs(Sve, cx03, cy03, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.4
            SetBaldiDRgraphs(Sve, cx04, cy04, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.5
            SetBaldiDRgraphs(Sve, cx05, cy05, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.6
            SetBaldiDRgraphs(Sve, cx06, cy06, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.7
            SetBaldiDRgraphs(Sve, cx07, cy07, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.8
            SetBaldiDRgraphs(Sve, cx08, cy08, Project3D.GeneralInfo.UnitSystem)
            Sve = 0.9
            SetBaldiDRgraphs(Sve, cx09, cy09, Project3D.GeneralInfo.UnitSystem)
            Sve = 1
            SetBaldiDRgraphs(Sve, cx10, cy10, Project3D.GeneralInfo.UnitSystem)

            Dim name = "DR 20" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx02, cy02))
            name = "DR 30" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx03, cy03))
            name = "DR 40" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx04, cy04))
            name = "DR 50" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx05, cy05))
            name = "DR 60" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx06, cy06))
            name = "DR 70" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx07, cy07))
            name = "DR 80" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx08, cy08))
            name = "DR 90" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx09, cy09))
            name = "DR 100" & "%"
            CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(name, Color.Black, cx10, cy10))
            CorrelationValuePicker1.SymbolSize = 5
            CorrelationValuePicker1.Invalidate()

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Takes qC from the picked X value and DR from the selected curve index. For example, index 3
    ''' gives 20 + 30 = 50. It sets the flag and hides the form, which ends ShowDialog with Result
    ''' True. If reading the index throws, idx stays 0 and DR becomes 20.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick

        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)

        Dim idx As Integer

        Try
            idx = CorrelationValuePicker1.cmbCurves.SelectedIndex
        Catch ex As Exception
        End Try

        DR = 20 + 10 * idx

        Try
            UpdateForm(Qc, DR)
        Catch ex As Exception
        End Try

        GetValsB = True
        Me.Hide()

    End Sub

    ''' <summary>
    ''' A single click only previews the picked values in the text boxes. It leaves the flag unset
    ''' and keeps the dialog open.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click

        Qc = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)

        Dim idx As Integer

        Try
            idx = CorrelationValuePicker1.cmbCurves.SelectedIndex
        Catch ex As Exception
        End Try

        DR = 20 + 10 * idx

        Try
            UpdateForm(Qc, DR)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' DR is assigned before Qc is parsed, so a bad qC entry can leave DR changed while the flag
    ''' stays False. The form hides either way.
    ''' </summary>
    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        Try
            DR = CDbl(TXT_DR.Text)
            Qc = CDbl(TXT_qC.Text)
            GetValsB = True
        Catch ex As Exception
        End Try
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides without setting the flag, so Result stays False.
    ''' </summary>
    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        Me.Hide()
    End Sub

#End Region

#Region "TEXT EVENTS"

    ' validate qC change
    Private Sub TXT_Qc_Validated(sender As Object, e As EventArgs) Handles TXT_qC.Validated, TXT_qC.Validated

        ' Recomputes DR from the typed qC and TXT_SVE with the Jamiolkowski 1988 function, then
        ' rounds it to 1 decimal. If either box fails to convert, DR and its text box are left as
        ' they were.
        ErrorProvider1.SetError(sender, "")
        Dim Txt As String = CStr(sender.text)
        Try
            Dim Sve As Double = CDbl(TXT_SVE.Text)
            Qc = CDbl(Txt)
            DR = Soil_EST_DR_Sand_Qc_Jamiolkowski1988(Qc, Sve, Project3D.GeneralInfo.UnitSystem)
            DR = Math.Round(DR, 1)
            TXT_DR.Text = CStr(DR)
        Catch ex As Exception

        End Try

    End Sub

    ' validate DR change
    Private Sub TXT_qS_Validated(sender As Object, e As EventArgs) Handles TXT_DR.Validated

        ' Stores the typed DR only. qC is not recomputed from it.
        ErrorProvider1.SetError(sender, "")
        Dim Txt As String = CStr(sender.text)
        Try
            DR = CDbl(Txt)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any exception from ValidateNumber or the conversion, or a negative value, cancels
    ''' validation. That keeps focus in the box and shows the message through ErrorProvider1.
    ''' </summary>
    Private Sub TXT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_DR.Validating, TXT_qC.Validating

        Try

            ValidateNumber(sender)

            Dim value As Double

            value = CDbl(sender.text)
            If value < 0 Then
                Throw New Exception("Value must be 0 or greater.")
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

#End Region

#Region "SELECTOR EVENTS"

    Private Sub CorrelCurveChanged(sender As Object, e As EventArgs, p As ZedGraph.PointD)
    End Sub


#End Region

#Region "LOCALIZATION"

    ''' <summary>
    ''' Delegates the form's text setup to MOD_Localization.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub

#End Region

End Class
End Namespace
