' Shows a modal picker for an ultimate tieback bond stress qs and a pressuremeter limit PL. The
' value constructor draws published qs-versus-PL correlation curves on CorrelationValuePicker1,
' shows the dialog, and hands back the chosen pair through MyQS, MyPL and Result. Three flags
' choose which curve families appear. Each family is built by its own UpdateSelector routine,
' which samples a grid of PL values scaled to the project unit system through a Soil_EST_BondPL
' function. Clicking a curve or typing into TXT_PL or TXT_qs updates the shared fields, UpdateForm
' writes them back to the boxes, and only Accept leads to Result being set.
Imports System.Xml
Imports ZedGraph
Imports correlationControl


Namespace DEEPEX2014
Public Class ESTform_TiebackBond

    'Estimate ultimate tieback bond stress from pressuremeter test
    Public MyQS As Double
    ''' <summary>
    ''' Pressuremeter limit read on the X axis; MyQS above it is the bond stress on the Y axis. Both
    ''' start from the constructor arguments and are overwritten by clicks and edits, so they can
    ''' change even when the dialog is left with Exit.
    ''' </summary>
    Public MyPL As Double
    ''' <summary>
    ''' Becomes True only after ShowDialog returns with GetValsB set, so callers should read MyQS
    ''' and MyPL only when this is True.
    ''' </summary>
    Public Result As Boolean = False
    ''' <summary>
    ''' Set only in BTN_Accept_Click, and only after both text boxes converted to Double without an
    ''' exception.
    ''' </summary>
    Private GetValsB As Boolean

    'Initialize form
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' This overload never calls ShowDialog and never builds curves, so MyQS, MyPL and Result
        ' keep their defaults; it only hands the form and the XML arguments to
        ' AddControlFormToXml.
        AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Builds the curves and description from the flags, fills the boxes from qs and PL, then
    ''' blocks in ShowDialog until Accept or Exit hides the form.
    ''' </summary>
    Public Sub New(ByVal qs As Double, ByVal PL As Double, ByVal IncludeBustamanteB As Boolean, ByVal UseOnlyBustamanteB As Boolean, ByVal UseOnlyXP94 As Boolean)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.

        LAB_FC1.Text = Project3D.GeneralInfo.UnitFy
        ' Unit labels and axis titles are appended here, before any curve is added, so the axes
        ' show the project's force and stress units.
        LAB_S1.Text = Project3D.GeneralInfo.UnitQ
        CorrelationValuePicker1.XAxisTitle &= "(" & Project3D.GeneralInfo.UnitFy & ")"
        CorrelationValuePicker1.YAxisTitle &= "(" & Project3D.GeneralInfo.UnitQ & ")"

        ' The general FHWA and Fascicule 62 set is drawn only when neither "only" flag is set;
        ' exceptions from it are discarded, leaving the picker possibly without those curves.
        If UseOnlyBustamanteB = False And UseOnlyXP94 = False Then
            'Select graphtype
            Try
                UpdateSelector(Project3D.GeneralInfo.UnitSystem)
            Catch ex As Exception

            End Try
        End If
        ' UseOnlyXP94 takes precedence: with it True the Bustamante curves are skipped even if
        ' IncludeBustamanteB is True, and with both "only" flags True just the XP 94 description
        ' is shown.
        If IncludeBustamanteB = True And UseOnlyXP94 = False Then
            'Update with Bustamante
            UpdateSelectorBustamante(Project3D.GeneralInfo.UnitSystem)

            ' The Bustamante legend is written only in Bustamante-only mode; when these curves are
            ' mixed with the general set, TextBox1 keeps whatever the designer gave it.
            If UseOnlyBustamanteB = True Then
                Dim Description As String = "Bustamante TA95 recommendations from pressuremeter test." & vbNewLine
                Description &= "SG1, AL1, etc graphs for IRS technique (multiple injection, pressure grouted anchors with pressure >= PL, tube a manchettes technique)." & vbNewLine
                Description &= "SG2, AL2, etc graphs for IGU technique (single injection, gravity grouted anchors with single pressure between PL/2 and PL)." & vbNewLine
                Description &= "SG1, SG2= Sands and gravels." & vbNewLine
                Description &= "AL1, AL2= Silts and clays." & vbNewLine
                Description &= "MC1, MC2= Chalk-Marl, Calcareous Marl rock altered (Craie Marne, + Marno-Calcaire)" & vbNewLine
                Description &= "R1, R2= Altered or decomposed rock" & vbNewLine
                Description &= "PL = Pressuremeter limit." & vbNewLine & vbNewLine
                Description &= "Please note that for IRS technique French standards allow the assumption of a greater grouted body diameter. This effect can only be accounted by increasing the Dfix diameter in each ground anchor." & vbNewLine
                TextBox1.Text = Description
            End If
        End If

        If UseOnlyXP94 = True Then
            ' True adds the FHWA 2003 curve alongside the XP 94 curves.
            UpdateSelectorXP_94(Project3D.GeneralInfo.UnitSystem, True)
            Dim Description As String = "French X9 94-240 recommendations from pressuremeter test." & vbNewLine
            Description &= "       Construction Technique" & vbNewLine
            Description &= "Technique      IG   IBP  BATTAGE" & vbNewLine
            Description &= "Sand               S1   -         S3" & vbNewLine
            Description &= "Gravel             G1   G2     G3" & vbNewLine
            Description &= "Clay-silt           A1   -      -" & vbNewLine
            Description &= "Marls-Chalks   M1   & altered chalks" & vbNewLine
            Description &= "Alt. rock          R1   -      -" & vbNewLine & vbNewLine
            Description &= "PL = Pressuremeter limit." & vbNewLine & vbNewLine
            Description &= "IG = Injection gravitaire (gravity grouting)." & vbNewLine
            Description &= "IPB = Injection a basse pression (pressure grouting)." & vbNewLine
            Description &= "Battage = Driving of inclusion" & vbNewLine
            TextBox1.Text = Description
        End If

        Try
            MyQS = qs
            MyPL = PL
        Catch ex As Exception
            MyQS = 0
            MyPL = 0
        End Try

        ' Rounds the starting values to three decimals for display; MyQS and MyPL themselves keep
        ' full precision until a click or edit replaces them.
        UpdateForm(MyQS, MyPL)
        ' ShowDialog returns once Accept or Exit calls Hide, and the next line runs only then.
        Me.ShowDialog()
        If GetValsB = True Then Result = True


    End Sub

    ''' <summary>
    ''' Text is produced by implicit Double-to-String conversion, so the decimal separator follows
    ''' the current culture.
    ''' </summary>
    Private Sub UpdateForm(q As Double, p As Double)
        TXT_PL.Text = Math.Round(p, 3)
        TXT_qs.Text = Math.Round(q, 3)
    End Sub

    ''' <summary>
    ''' Any exception inside is discarded, so a failure part-way leaves only the curves added before
    ''' it.
    ''' </summary>
    Private Sub UpdateSelector(ByVal MyU As Integer)
        Try

            Dim dpl, qs_FHWA, qs_Q1, qs_Q2, qs_Q3, qs_Q4, qs_Q5, Q6, Q7 As Double()

            Dim SymbolNum As Integer = 5

            Dim imax As Integer = 50

            ReDim dpl(imax), qs_FHWA(imax), qs_Q1(imax), qs_Q2(imax), qs_Q3(imax), qs_Q4(imax), qs_Q5(imax), Q6(imax), Q7(imax)
            Dim MyTxt As String


            Dim coef As Double = 1.0


            ' UnitConvert is indexed by MyU - 1, so for MyU = 2 the ratio would be entry 1 over
            ' itself, which is 1; the test only skips that case. For other systems the grid is
            ' stretched by this ratio so that it spans the same physical range.
            If MyU <> 2 Then coef = UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            'Construct FHWA, Q1 and Q5 Curve
            For i = 0 To imax
                ' Gives 51 points from 0 to 5.0 times coef in steps of 0.1, rounded to 2 decimals;
                ' for example i = 10 gives 1.0 when coef is 1.
                dpl(i) = Math.Round(i * 0.1 * coef, 2)
                qs_FHWA(i) = Soil_EST_BondPL_FHWA2003(dpl(i), MyU)
                qs_Q1(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 1)
                qs_Q2(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 2)
                qs_Q3(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 3)
                qs_Q4(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 4)
                qs_Q5(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 5)

            Next
            MyTxt = "FHWA 2003"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Black, dpl, qs_FHWA))
            MyTxt = "Q1 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Red, dpl, qs_Q1))
            MyTxt = "Q2 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.OrangeRed, dpl, qs_Q2))
            MyTxt = "Q3 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Orange, dpl, qs_Q3))
            MyTxt = "Q4 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkBlue, dpl, qs_Q4))
            MyTxt = "Q5 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Blue, dpl, qs_Q5))


            ' ReDim without Preserve allocates new arrays, so the dpl array already passed to the
            ' five earlier curves is not overwritten by the loops below.
            ReDim Q6(40), dpl(40)
            'Construct Q6 Curve
            For i = 0 To 40
                ' Q6 starts at 1.0 rather than 0: 41 points from 1.0 to 5.0 times coef, rounded to
                ' the unit's rfc digits instead of 2.
                dpl(i) = Math.Round((1.0 + i * 0.1) * coef, UnitConvert(MyU - 1).rfc)
                Q6(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 6)
            Next

            MyTxt = "Q6 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Gray, dpl, Q6))

            ReDim dpl(20), Q7(20)
            'Construct Q7 Curve
            For i = 0 To 20
                ' Q7 covers only 21 points, from 1.0 to 3.0 times coef.
                dpl(i) = Math.Round((1.0 + i * 0.1) * coef, UnitConvert(MyU - 1).rfc)
                Q7(i) = Soil_EST_BondPL_FranceProject62(dpl(i), MyU, 7)
            Next

            MyTxt = "Q7 - FASCICULE 62, 1992 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkGray, dpl, Q7))

            ' Symbol size and the redraw come after all curves are added, so a single Invalidate
            ' repaints the whole set.
            Me.CorrelationValuePicker1.SymbolSize = SymbolNum
            Me.CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds eight Bustamante curves over four PL grids of different lengths; exceptions are
    ''' discarded as in UpdateSelector.
    ''' </summary>
    Private Sub UpdateSelectorBustamante(ByVal MyU As Integer)
        Try

            Dim dpl, dplMC, dplR, qs_SG1, qs_SG2, qs_AL1, qs_AL2, qs_MC1, qs_MC2, qs_R1, qs_R2 As Double()
            Dim dpU As Double()

            Dim SymbolNum As Integer = 5

            Dim imax As Integer = 50

            ReDim dpl(imax), dpU(imax), qs_SG1(imax), qs_SG2(imax), qs_AL1(imax), qs_AL2(imax), qs_MC1(imax), qs_MC2(imax), qs_R1(imax)
            Dim MyTxt As String


            Dim coef As Double = 1.0

            If MyU <> 2 Then coef = UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            'Construct Q1, Q2, Q3 ,Q4 (AL1, AL2)
            For i = 0 To imax
                dpl(i) = Math.Round(i * 0.1 * coef, 2)
                ' dpU copies the 51-point grid so it can be cut down for the silt and clay curves
                ' without shortening dpl, which the SG curves still use.
                dpU(i) = dpl(i)
                qs_SG1(i) = Soil_EST_BondPL_Bustamante(dpl(i), MyU, 1)
                qs_SG2(i) = Soil_EST_BondPL_Bustamante(dpl(i), MyU, 2)
            Next
            ' Preserve keeps the first 25 values, 0 to 2.4 times coef, so the AL curves stop at
            ' that PL while SG continues to 5.0.
            ReDim Preserve dpU(24)
            ReDim qs_AL1(24), qs_AL2(24)

            For i = 0 To 24
                ' dpl(i) equals dpU(i) for these 25 indices, so each AL value lines up with its X
                ' coordinate.
                qs_AL1(i) = Soil_EST_BondPL_Bustamante(dpl(i), MyU, 3)
                qs_AL2(i) = Soil_EST_BondPL_Bustamante(dpl(i), MyU, 4)
            Next

            'Construct Q1. Q2, Q3 ,Q4 Curve (MC1-MC2)
            imax = 80
            ' The chalk-marl grid has 81 points, running to 8.0 times coef.
            ReDim dplMC(imax), qs_MC1(imax), qs_MC2(imax)
            For i = 0 To imax
                dplMC(i) = Math.Round(i * 0.1 * coef, 2)
                qs_MC1(i) = Soil_EST_BondPL_Bustamante(dplMC(i), MyU, 5)
                qs_MC2(i) = Soil_EST_BondPL_Bustamante(dplMC(i), MyU, 6)
            Next

            imax = 98
            ' The rock grid has 99 points, running to 9.8 times coef; the earlier qs_R1 allocation
            ' is replaced here.
            ReDim dplR(imax), qs_R1(imax), qs_R2(imax)
            For i = 0 To imax
                dplR(i) = Math.Round(i * 0.1 * coef, 2)
                qs_R1(i) = Soil_EST_BondPL_Bustamante(dplR(i), MyU, 7)
                qs_R2(i) = Soil_EST_BondPL_Bustamante(dplR(i), MyU, 8)
            Next


            MyTxt = "SG1 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Red, dpl, qs_SG1))
            MyTxt = "SG2 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.OrangeRed, dpl, qs_SG2))
            MyTxt = "AL1 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkGreen, dpU, qs_AL1))
            MyTxt = "AL2 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Green, dpU, qs_AL2))
            MyTxt = "MC1 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkBlue, dplMC, qs_MC1))
            MyTxt = "MC2 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Blue, dplMC, qs_MC2))
            MyTxt = "R1 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Black, dplR, qs_R1))
            MyTxt = "R2 - Bustamante TA95"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkGray, dplR, qs_R2))
            Me.CorrelationValuePicker1.SymbolSize = SymbolNum
            Me.CorrelationValuePicker1.Invalidate()


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Draws the XP 94-240 curves, plus FHWA 2003 when IncludeFHWA is True, over grids of 51, 37,
    ''' 41 and 31 points; exceptions are discarded.
    ''' </summary>
    Private Sub UpdateSelectorXP_94(ByVal MyU As Integer, ByVal IncludeFHWA As Boolean)
        Try

            Dim dpl, qs_SG1, qs_FHWA, qs_Q_2, qs_Q_4, qs_Q_6 As Double()
            Dim qS1_2, qs_Q_5 As Double()

            Dim SymbolNum As Integer = 5

            Dim imax As Integer = 50

            ReDim dpl(imax), qs_FHWA(imax), qs_Q_2(imax)
            Dim MyTxt As String


            Dim coef As Double = 1.0

            If MyU <> 2 Then coef = UnitConvert(1).fc / UnitConvert(MyU - 1).fc

            'Construct  (R1)
            For i = 0 To imax
                dpl(i) = Math.Round(i * 0.1 * coef, 2)

                qs_FHWA(i) = Soil_EST_BondPL_FHWA2003(dpl(i), MyU)
                ' Method index 2 is the R1 curve, computed on the full 51-point grid next to FHWA.
                qs_Q_2(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 2)
            Next

            If IncludeFHWA = True Then
                MyTxt = "FHWA 2003"
                Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Black, dpl, qs_FHWA))
            End If
            MyTxt = "R1 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.OrangeRed, dpl, qs_Q_2))


            ReDim qs_SG1(36), dpl(36)
            'Construct Q1. (G2)
            For i = 0 To 36
                ' The G2 grid has 37 points, from 0 to 3.6 times coef.
                dpl(i) = Math.Round(i * 0.1 * coef, UnitConvert(MyU - 1).rfc)
                qs_SG1(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 1)
            Next
            MyTxt = "G2 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Red, dpl, qs_SG1))

            ReDim qs_Q_4(40), qS1_2(40), dpl(40)
            'Construct Q4  (M1 G1)
            For i = 0 To 40
                dpl(i) = Math.Round(i * 0.1 * coef, UnitConvert(MyU - 1).rfc)
                qs_Q_4(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 3)
                ' Index 6 is G3 and shares the 41-point grid with index 3 (M1, G1); its curve is
                ' added only at the end.
                qS1_2(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 6)
            Next
            MyTxt = "M1, G1 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Orange, dpl, qs_Q_4))
            ' Keeps a reference to the 41-point grid; the ReDim below gives dpl a new 31-point
            ' array, so the G3 curve still gets X values that match qS1_2.
            Dim dplG3 As Double() = dpl

            'Construct Q5  (SG3, S1_A1)
            ReDim qs_Q_5(30), qs_Q_6(30), dpl(30)
            For i = 0 To 30
                ' Indices 4 (S1-A1) and 5 (S3) are sampled on 31 points, from 0 to 3.0 times coef.
                dpl(i) = Math.Round(i * 0.1 * coef, UnitConvert(MyU - 1).rfc)
                qs_Q_5(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 4)
                qs_Q_6(i) = Soil_EST_BondPL_Xp_P_94_240(dpl(i), MyU, 5)

            Next
            MyTxt = "S1-A1 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.DarkBlue, dpl, qs_Q_5))
            MyTxt = "S3 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Blue, dpl, qs_Q_6))

            MyTxt = "G3 - XP 94-240 (France)"
            Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve(MyTxt, Color.Gray, dplG3, qS1_2))

            Me.CorrelationValuePicker1.SymbolSize = SymbolNum
            Me.CorrelationValuePicker1.Invalidate()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' No Handles clause here, so it runs only if the event is wired elsewhere. X is read as PL and
    ''' Y as qs, matching the axis titles.
    ''' </summary>
    Private Sub CorrelationValuePicker1_OnSelectPoint(sender As Object, e As EventArgs, p As ZedGraph.PointD)
        MyPL = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyQS = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(MyQS, MyPL)

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' A double-click runs the same path as a single click through CorrelationValuePicker1_Click_1.
    ''' </summary>
    Private Sub CorrelationValuePicker1_Click(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.DoubleClick
        Try
            Dim qS As Double = CorrelationValuePicker1.SelectedXValue
            Dim pl As Double = CorrelationValuePicker1.SelectedYValue
            Call CorrelationValuePicker1_Click_1(sender, e)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CorrelationValuePicker1_Click_1(sender As Object, e As EventArgs) Handles CorrelationValuePicker1.Click
        ' The picker's current selection replaces both fields, rounded to three decimals, and the
        ' boxes are refreshed.
        MyPL = Math.Round(CorrelationValuePicker1.SelectedXValue, 3)
        MyQS = Math.Round(CorrelationValuePicker1.SelectedYValue, 3)
        Try
            UpdateForm(MyQS, MyPL)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_Accept_Click(sender As Object, e As EventArgs) Handles BTN_Accept.Click
        Try
            ' Implicit String-to-Double conversion; if TXT_qs fails, nothing changes, and if only
            ' TXT_PL fails, MyQS is already updated but GetValsB stays False. The form hides
            ' either way.
            MyQS = TXT_qs.Text
            MyPL = TXT_PL.Text

            GetValsB = True

        Catch ex As Exception

        End Try
        Me.Hide()
    End Sub

    Private Sub BTN_EXIT_Click(sender As Object, e As EventArgs) Handles BTN_EXIT.Click
        ' Hiding without setting GetValsB leaves Result False, which is how callers tell a cancel
        ' from an accept.
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Runs only when Validating did not cancel, so the value already passed ValidateNumber and the
    ''' non-negative check.
    ''' </summary>
    Private Sub TXT_PL_Validated(sender As Object, e As EventArgs) Handles TXT_PL.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mya As String = sender.text
        Try
            MyPL = CDbl(mya)

            ' Passes the new PL, MyQS and TXT_qs to InterpolateValuesFromCorrelationControl so the
            ' qs side can follow the entered PL; any exception is discarded.
            InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, MyPL, MyQS, TXT_qs, 3)


        Catch ex As Exception

        End Try
    End Sub

    Private Sub TXT_PL_Keydown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TXT_PL.KeyDown
        ErrorProvider1.SetError(sender, "")
        ' Key value 13 is Enter, which triggers the same interpolation immediately instead of
        ' waiting for focus to leave the box.
        If e.KeyValue = 13 Then
            Dim mya As String = sender.text
            Try
                MyPL = CDbl(mya)
                InterpolateValuesFromCorrelationControl(CorrelationValuePicker1, MyPL, MyQS, TXT_qs, 3)

            Catch ex As Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Editing qs only stores the value; no interpolation back to PL is done in this direction.
    ''' </summary>
    Private Sub TXT_qS_Validated(sender As Object, e As EventArgs) Handles TXT_qs.Validated
        ErrorProvider1.SetError(sender, "")
        Dim mya As String = sender.text
        Try
            MyQS = CDbl(mya)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by both boxes: ValidateNumber runs first, then negatives are rejected. Any exception
    ''' cancels the event, which keeps focus in the box and shows the message, so the Validated
    ''' handlers do not run.
    ''' </summary>
    Private Sub TXTqs_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_PL.Validating, TXT_qs.Validating
        Try
            Call ValidateNumber(sender)
            Dim mya As Double = sender.text
            If mya < 0 Then Throw New Exception("Value must be 0 or greater.")
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub InitFormLocale()
        ' Delegates to the module routine of the same name, which is passed this form.
        MOD_Localization.InitFormLocale(Me)
    End Sub

End Class
End Namespace
