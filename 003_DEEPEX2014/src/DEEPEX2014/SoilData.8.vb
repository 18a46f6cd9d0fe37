' Estimates soil strength parameters for the soil selected in SoilList1: the constant-volume
' friction angle, the peak friction angle, undrained strength Su and relative density DR. Estimate
' buttons open a context menu just beside themselves, and the soil type index in CBX_SoilType
' decides which menu or warning appears. Most menu handlers read the prerequisite text boxes as
' Doubles, setting a message and an error code before each read so the Catch can warn and focus
' the missing box. Most then open an estimation dialog seeded with current values. When the dialog
' reports Result, they copy its outputs into MySoils(SoilList1.SelectedIndex + 1), refresh the
' boxes from that record and dispose the dialog.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

#Region "Constant Volume Parameters"

    ''' <summary>
    ''' Shared by four menu items, each carrying its angle in Tag, which is read late-bound. A
    ''' missing or non-numeric Tag makes the Double conversion throw, and the handler then leaves
    ''' silently with the box unchanged.
    ''' </summary>
    Private Sub MN_FRcv1_Click(sender As Object, e As System.EventArgs) Handles MN_FRcv1.Click, MN_FRcv2.Click, MN_FRcv3.Click, MN_FRcv4.Click
        ' Purpose: Sets the constant volume friction angle of the soil
        ' to the value selected by the user.
        Dim i As Integer
        Dim FRcvEst As Double
        Dim e1 As CancelEventArgs
        Try
            i = SoilList1.SelectedIndex + 1
            ' After the box is written, the FRcv validated handler is called by hand, because
            ' assigning Text in code does not raise Validated.
            FRcvEst = sender.tag
            ' Set value based on the menu item that was clicked.
            TXT_FRcv.Text = FRcvEst
            ' Fire FRcv validation after setting value
            TXT_FrCV_Validated(TXT_FRcv, e1)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' The Catch reports a missing PI for any failure, since converting a blank or non-numeric PI
    ''' box is the first step that can throw. Failures raised later, including from the dialog or
    ''' Recheck_SoilKlat, show the same PI warning.
    ''' </summary>
    Private Sub CNTM_FrCV_Clay1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNTM_FrCV_Clay1.Click
        ' Purpose: Estimates FRcv for clays.
        Dim PIvalue, FRcvValue As Double
        Dim Soilnumber As Integer
        Dim MessageText As String = ""
        Try
            Soilnumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing
            PIvalue = TXT_PIindex.Text ' Get the values of plastic index
            ' The soil's stored FRcv seeds the dialog as its starting value. When the dialog ends
            ' without Result, nothing is written back.
            FRcvValue = MySoils(Soilnumber).FRcv  ' Set a default value
            Dim Test As New ESTform_FRcv_from_PI(PIvalue, FRcvValue) ' The form that estimates constant volume frictional angle for a clay
            If Test.Result Then
                FRcvValue = Test.FRcv
                ' The PI from the dialog is passed together with the stored PI to
                ' TEXT_ReturnParameterWhenDifferent, and its result becomes the stored PI.
                MySoils(Soilnumber).PIindex = TEXT_ReturnParameterWhenDifferent(MySoils(Soilnumber).PIindex, Test.PIindex, "plasticity index PI", "")
                ' Recheck_SoilKlat receives the new FRcv before that value is stored in the
                ' record, alongside the record's FR and FRpeak.
                Call Recheck_SoilKlat(Soilnumber, MySoils(Soilnumber).FR, FRcvValue, MySoils(Soilnumber).FRpeak)
                MySoils(Soilnumber).FRcv = FRcvValue
                ' Both boxes are refreshed from the record, so they show exactly what was stored.
                TXT_FRcv.Text = MySoils(Soilnumber).FRcv
                TXT_PIindex.Text = MySoils(Soilnumber).PIindex
            End If
            Test.Dispose()
        Catch ex As Exception
            MessageText = "You must first specify PI."
            MsgBox(MessageText, , "Warning: Missing Parameter")
            TXT_PIindex.Focus()
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Peak Parameters"

    ''' <summary>
    ''' Sand-only correlation (soil type index 0). The dialog works on the gap between the peak and
    ''' constant-volume angles, and the new peak is the returned gap added to the stored FRcv.
    ''' ErrorCode and MessageText are set before each prerequisite read so the Catch can name the
    ''' missing value and focus its box.
    ''' </summary>
    Private Sub MN_FRpeak_Bolton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_FRpeak_Bolton.Click
        Dim MessageText, Caption As String
        Dim DRvalue, FRcvValue, FRpeak, DeltaF As Double
        Dim Soilnumber, ErrorCode As Integer
        MessageText = ""
        Caption = "Warning: Parameter Missing"
        Try
            ' We estimate FRpeal only for sands  -------------------------------
            If CBX_SoilType.SelectedIndex <> 0 Then
                ' We can estimate FRpeak only for sands
                MessageText = "Correlation only available for sands."
                MsgBox(MessageText, , "Warning: No available correlation.")
                Exit Sub
            End If
            ErrorCode = 1
            MessageText = "To use this correlation estimate you must first specify" & vbCrLf
            MessageText &= "DR = Relative Density in the Test Results."
            DRvalue = TXT_DR.Text ' Get the value
            ' A DR of zero or below is treated as missing by throwing into the Catch with
            ' ErrorCode 1. A blank box has the same effect, because its conversion throws.
            If DRvalue <= 0 Then Throw New System.Exception
            ErrorCode = 2
            MessageText = "To use this correlation estimate you must first specify" & vbCrLf
            MessageText &= "FRcv = Constant Volume Shearing Friction Angle." & vbCrLf
            MessageText &= "In Main"
            ' FRcv is read here only so that a blank or non-numeric box throws with ErrorCode 2.
            ' The value used afterwards comes from the soil record.
            FRcvValue = TXT_FRcv.Text ' Get the value
            FRpeak = TXTfr.Text
            Soilnumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing  ---
            ' Estimate the peak soil angle
            DeltaF = MySoils(Soilnumber).FRpeak - MySoils(Soilnumber).FRcv

            ' The dialog takes DR and the gap and reports Result, DFR and DR. Nothing in the
            ' record changes before Result is checked.
            Dim Test As New ESTform_FpeakFromDR_Bolton(DRvalue, DeltaF) ' The form that estimates deltafi based on DR
            If Test.Result Then
                DeltaF = Test.DFR ' Returns the difference in friction angle
                DRvalue = Test.DR
                DRvalue = TEXT_ReturnParameterWhenDifferent(MySoils(Soilnumber).DR, DRvalue, "DR", "%")
                MySoils(Soilnumber).DR = DRvalue
                ' For example, a returned gap of 5 with a stored FRcv of 32 gives 37. That value
                ' is passed to Recheck_SoilKlat, and this handler does not assign it to the record
                ' directly.
                FRpeak = DeltaF + MySoils(Soilnumber).FRcv
                Call Recheck_SoilKlat(Soilnumber, MySoils(Soilnumber).FR, MySoils(Soilnumber).FRcv, FRpeak)
                ' The peak box shows the record's FRpeak, so it reflects whatever the record holds
                ' after Recheck_SoilKlat.
                TXT_FRpeak.Text = MySoils(Soilnumber).FRpeak
                TXT_DR.Text = MySoils(Soilnumber).DR
            End If
            Test.Dispose()

        Catch ex As Exception
            ' Any exception after the checks, including one from the dialog, also ends here and
            ' shows the last message prepared.
            MsgBox(MessageText, , Caption)
            TabControl2.SelectTab(0) ' Pick the first tab
            If ErrorCode = 1 Then
                TXT_DR.Focus()
                Exit Sub
            ElseIf ErrorCode = 2 Then
                TXT_FRcv.Focus()
                Exit Sub
            Else
                Exit Sub
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same sand gate and DR check as the gap-based estimate, but this dialog works on the
    ''' peak angle directly, seeded from the stored FRpeak. Only ErrorCode 1 moves focus.
    ''' </summary>
    Private Sub MN_FRpeak_Schmertmann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_FRpeak_Schmertmann.Click
        Dim MessageText, Caption As String
        Dim DRvalue, FRpeak As Double
        Dim Soilnumber, ErrorCode As Integer
        MessageText = ""
        Caption = "Warning: Parameter Missing"
        Try
            ' We estimate FRpeal only for sands  -------------------------------
            If CBX_SoilType.SelectedIndex <> 0 Then
                ' We can estimate FRpeak only for sands
                MessageText = "Correlation only available for sands."
                MsgBox(MessageText, , "Warning: No available correlation.")
                Exit Sub
            End If
            ErrorCode = 1
            MessageText = "To use this correlation estimate you must first specify" & vbCrLf
            MessageText &= "DR = Relative Density in the Test Results."
            DRvalue = TXT_DR.Text ' Get the value
            If DRvalue <= 0 Then Throw New System.Exception
            FRpeak = TXTfr.Text
            Soilnumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing  ---
            ' Estimate the peak soil angle
            FRpeak = MySoils(Soilnumber).FRpeak
            Dim Test As New ESTform_FrPeakSchmertmann(DRvalue, FRpeak) ' The form
            If Test.Result Then
                FRpeak = Test.FRpeak
                DRvalue = Test.DR
                ' Here Recheck_SoilKlat runs before DR is stored, with the record's FR and FRcv
                ' and the returned peak.
                Call Recheck_SoilKlat(Soilnumber, MySoils(Soilnumber).FR, MySoils(Soilnumber).FRcv, FRpeak)
                DRvalue = TEXT_ReturnParameterWhenDifferent(MySoils(Soilnumber).DR, DRvalue, "DR", "%")
                MySoils(Soilnumber).DR = DRvalue
                TXT_FRpeak.Text = MySoils(Soilnumber).FRpeak
                TXT_DR.Text = MySoils(Soilnumber).DR
            End If
            Test.Dispose()
        Catch ex As Exception
            MsgBox(MessageText, , Caption)
            TabControl2.SelectTab(0) ' Pick the first tab
            If ErrorCode = 1 Then
                TXT_DR.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Adds the offsets of the containing controls to the button's own position so the menu opens
    ''' just to its right. For example, tab X 10, group X 20, button X 100 and width 30 give
    ''' 10+100+20+2+30 = 162. Soil type index 1 gets the clay menu, and every other index gets the
    ''' sand menu.
    ''' </summary>
    Private Sub BTN_FRpeak_Estimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FRpeak_EstimateN.Click
        ' Purpose: Displays the estimate menu next to the button
        Dim TXpos, TYpos As Integer
        ' Locate the top left corner of the button (only for the form)
        TXpos = TabControl1.Location.X + sender.location.x + GRB_CLAYS_FCV.Location.X + 2 + sender.width
        TYpos = TabControl1.Location.Y + GRBSoilData.Location.Y + GRB_CLAYS_FCV.Location.Y + sender.location.y + 23
        If Not CBX_SoilType.SelectedIndex = 1 Then
            Try
                CNTM_FRpeak_Estimate.Show(Me, TXpos, TYpos)
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            Try
                CNTM_FRpeak_EstClay.Show(Me, TXpos, TYpos)
            Catch ex As Exception
                Exit Sub
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Takes the tangent of the constant-volume angle, divides it by 1.5 and converts the
    ''' arctangent back to degrees, rounded to one decimal. Worked case: 30 degrees gives a tangent
    ''' of 0.5774, divided by 1.5 is 0.3849, and the arctangent of that is about 21.05 degrees,
    ''' shown as 21.1.
    ''' </summary>
    Private Sub MN_FRpeak_EstClay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_FRpeak_EstClay.Click
        ' Purpose: Estimate peak angle for clays, use Mitchell p 243
        Dim FRcvValue, FRpeak As Double
        Dim Soilnumber As Integer
        Dim e1 As CancelEventArgs
        Try
            ' A blank or non-numeric FRcv box makes this conversion throw, and the handler exits
            ' without any message.
            FRcvValue = TXT_FRcv.Text
            FRcvValue = Math.Tan(FRcvValue * Math.PI / 180)
            FRpeak = Math.Atan(FRcvValue / 1.5) * 180 / Math.PI
            FRpeak = Math.Round(FRpeak, 1)
            Soilnumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing
            TXT_FRpeak.Text = FRpeak
            ' Setting Text from code skips validation, so the peak box's validated handler is
            ' invoked explicitly to process the new value.
            TXT_FRpeak_Validated(TXT_FRpeak, e1)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Su Parameters"
    ''' <summary>
    ''' Places the menu like the other estimate buttons but without a group box offset. Only soil
    ''' type index 1, which the message calls clay, gets the menu. Other types get a warning, in
    ''' Italian when LangNumber is 1 and in English otherwise.
    ''' </summary>
    Private Sub BTN_Su_Estimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Su_Estimate.Click
        ' Purpose: Displays the estimate menu next to the button
        Dim TXpos, TYpos As Integer
        ' Locate the top left corner of the button (only for the form)
        TXpos = TabControl1.Location.X + sender.location.x + 2 + sender.width
        TYpos = TabControl1.Location.Y + GRBSoilData.Location.Y + sender.location.y + 23
        If CBX_SoilType.SelectedIndex = 1 Then
            Try
                CNTM_Su_Est.Show(Me, TXpos, TYpos)
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            Dim MessageText, Caption As String
            If LangNumber = 1 Then
                Caption = MyProgName & ":  Avviso"
                MessageText = "Il terreno dev'essere un'argilla per poter considerare questa proprietà."
            Else
                Caption = "Note: Option Not Applicable for this soil type"
                MessageText = "Soil must be a clay to use this feature."
            End If
            MsgBox(MessageText, , Caption)
        End If
    End Sub

    ''' <summary>
    ''' Fixes the cone factor at 15. Total vertical stress and tip resistance must both be positive,
    ''' and Su is then computed by ModSoils.Soil_EST_Su_qCNK with factor 15. Both Su and the factor
    ''' are stored on the selected soil.
    ''' </summary>
    Private Sub MN_Su_Est_Cone15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_Su_Est_Cone15.Click
        ' Purpose: Sets the cone parameter at 15
        Dim MessageText As String
        Dim Cone, Sv, FRCone As Double
        Dim CodeNumber As Integer
        Dim CaptionMain, CaptionSmall As String
        CaptionMain = "Warning: Parameter Missing"
        CaptionSmall = "To use this correlation estimate you must first specify" & vbCrLf
        MessageText = "sv = Total vertical stress in the Test Results."
        Try
            CodeNumber = 1
            MessageText = CaptionSmall & MessageText
            Sv = TXT_SVtot.Text
            If Sv <= 0 Then Throw New System.Exception
            MessageText = "Qtip = CPT Tip resistance Test Results."
            CodeNumber = 2
            MessageText = CaptionSmall & MessageText
            Cone = TXT_ConeQtip.Text
            If Cone <= 0 Then Throw New System.Exception
            FRCone = 15

            ' FRCone holds the factor 15 going in and the Su result coming out. The result is
            ' rounded to three decimals before the unit scaling.
            FRCone = Math.Round(ModSoils.Soil_EST_Su_qCNK(Sv, FRCone, Cone), 3)
            FRCone *= (1 / Project3D.GeneralInfo.ConvC) ' in input you supply kPa, in kg sandbox you store psf
            ' A negative result is stored as zero.
            FRCone = Math.Max(0, FRCone)
            TXT_ConeN.Text = 15
            ' From this point CodeNumber serves as the 1-based soil index rather than as an error
            ' code.
            CodeNumber = SoilList1.SelectedIndex + 1
            MySoils(CodeNumber).Su = FRCone
            MySoils(CodeNumber).qNK = 15.0
            TXT_Su.Text = MySoils(CodeNumber).Su
            TXT_ConeN.Text = MySoils(CodeNumber).qNK

        Catch ex As Exception
            MsgBox(MessageText, , CaptionMain)
            TabControl2.SelectTab(0)
            If CodeNumber = 1 Then
                TXT_SVtot.Focus()
                Exit Sub
            End If
            If CodeNumber = 2 Then
                TXT_ConeQtip.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Requires sv, qc, PI and the cone factor to be positive, checked in that order, and each step
    ''' sets CodeNumber and the message first. Su from the box is multiplied by ConvC before it
    ''' seeds the dialog, and the returned Su is divided by ConvC on the way back, so the dialog and
    ''' the record use different scales.
    ''' </summary>
    Private Sub MN_Su_Est_ConeVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_Su_Est_ConeVar.Click
        ' Purpose: Estimates Su for a cohesive soil using the Kulhawy (1990) relationship
        Dim MessageText As String
        Dim Sv, Qtip, PI, Cone, Su As Double
        Dim CodeNumber As Integer = 1
        Dim MainCaption, SmallCaption As String
        MessageText = ""
        MainCaption = "Warning: Parameter Missing"
        SmallCaption = "To use this correlation estimate you must first specify qc, sv, PI." & vbCrLf
        MessageText = "sv = Total vertical stress in the Test Results missing."
        Try
            MessageText = SmallCaption & MessageText
            Sv = TXT_SVtot.Text
            If Sv <= 0 Then Throw New System.Exception
            MessageText = "Qtip = CPT Tip resistance in Test Results missing."
            CodeNumber = 2
            MessageText = SmallCaption & MessageText
            Qtip = TXT_ConeQtip.Text
            If Qtip <= 0 Then Throw New System.Exception
            MessageText = "PI = Plasticity Index in Test Results missing."
            CodeNumber = 3
            MessageText = SmallCaption & MessageText
            PI = TXT_PIindex.Text
            If PI <= 0 Then Throw New System.Exception
            MessageText = "Nk = Cone Factor Test Results missing."
            CodeNumber = 4
            MessageText = SmallCaption & MessageText
            Cone = TXT_ConeN.Text
            Su = TXT_Su.Text
            If Cone <= 0 Then Throw New System.Exception
            Su = Su * (Project3D.GeneralInfo.ConvC)
            ' The dialog receives all five values. On Result, its Su, Nk, PIindex, SVT and Qc are
            ' copied back.
            Dim Test As New ESTform_SuNkPI(PI, Cone, Su, Sv, Qtip) ' Declares the form
            If Test.Result Then
                CodeNumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing  ---
                ' A negative Su from the dialog is clamped to zero before the division. For
                ' example, with ConvC 2, a returned 50 is stored as 25.
                MySoils(CodeNumber).Su = Math.Max(Test.Su, 0) / (Project3D.GeneralInfo.ConvC)
                MySoils(CodeNumber).qNK = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).qNK, Test.Nk, "cone factor nK", "")
                MySoils(CodeNumber).PIindex = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).PIindex, Test.PIindex, " plasticity index PI", "")
                MySoils(CodeNumber).SVtot = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).SVtot, Test.SVT, "total vertical stress SVtot", Project3D.GeneralInfo.UnitS)
                ' qc is taken from the dialog as it is, without the changed-value check applied to
                ' the other three parameters.
                MySoils(CodeNumber).qC = Test.Qc
                TXT_Su.Text = MySoils(CodeNumber).Su
                TXT_ConeN.Text = MySoils(CodeNumber).qNK
                TXT_SVtot.Text = MySoils(CodeNumber).SVtot
                TXT_PIindex.Text = MySoils(CodeNumber).PIindex
                TXT_ConeQtip.Text = MySoils(CodeNumber).qC
            End If
            Test.Dispose()
        Catch ex As Exception
            MsgBox(MessageText, , MainCaption)
            TabControl2.SelectTab(0)
            ' Code 4, a missing cone factor, matches none of these tests, so its message appears
            ' without moving focus.
            If CodeNumber = 1 Then
                TXT_SVtot.Focus()
                Exit Sub
            End If
            If CodeNumber = 2 Then
                TXT_ConeQtip.Focus()
                Exit Sub
            End If
            If CodeNumber = 3 Then
                TXT_PIindex.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Needs sv' positive, OCR at least 1 and PI positive. Unlike the cone estimate, the starting
    ''' Su comes from the stored record rather than the Su box. It is scaled by ConvC before the
    ''' dialog and divided by ConvC afterwards.
    ''' </summary>
    Private Sub MN_Su_Est_OCR_PI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_Su_Est_OCR_PI.Click
        ' Purpose: Estimates Su for a cohesive soil using the Ladd (1992) formula
        Dim MessageText As String
        Dim SVeff, OCR, PI, Su As Double
        Dim CodeNumber As Integer = 1
        Dim MainCaption, SmallCaption As String
        MessageText = ""
        MainCaption = "Warning: Parameter Missing"
        SmallCaption = "To use this correlation estimate you must first specify sv', PI." & vbCrLf
        MessageText = "sv' = Effective vertical stress in the Test Results missing."
        Try
            MessageText = SmallCaption & MessageText
            SVeff = TXT_SVeff.Text
            If SVeff <= 0 Then Throw New System.Exception
            MessageText = "OCR = Overconsolidation Ratio in Test Results missing."
            CodeNumber = 2
            MessageText = SmallCaption & MessageText
            OCR = TXT_OCR.Text
            ' An OCR below 1.0, such as 0.8, is rejected, while exactly 1.0 passes.
            If OCR < 1.0 Then Throw New System.Exception
            MessageText = "PI = Plasticity Index in Test Results missing."
            CodeNumber = 3
            MessageText = SmallCaption & MessageText
            PI = TXT_PIindex.Text
            If PI <= 0 Then Throw New System.Exception
            ' From here CodeNumber is the soil index, because all three prerequisite checks are
            ' done.
            CodeNumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing  ---
            Su = MySoils(CodeNumber).Su * (Project3D.GeneralInfo.ConvC)
            Dim Test As New ESTform_Su_PI_OCR(PI, OCR, Su, SVeff)
            If Test.Result Then
                MySoils(CodeNumber).Su = Math.Max(Test.Su, 0) / (Project3D.GeneralInfo.ConvC)
                MySoils(CodeNumber).OCR = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).OCR, Test.OCR, "overconsolidation ratio OCR", "")
                MySoils(CodeNumber).PIindex = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).PIindex, Test.PIindex, "plasticity index PI", "")
                MySoils(CodeNumber).SVeff = TEXT_ReturnParameterWhenDifferent(MySoils(CodeNumber).SVeff, Test.SVE, "effective vertical stress Sv'", Project3D.GeneralInfo.UnitS)
                TXT_Su.Text = MySoils(CodeNumber).Su
                TXT_PIindex.Text = MySoils(CodeNumber).PIindex
                TXT_OCR.Text = MySoils(CodeNumber).OCR
                TXT_SVeff.Text = MySoils(CodeNumber).SVeff
            End If
            Test.Dispose()
        Catch ex As Exception
            MsgBox(MessageText, , MainCaption)
            TabControl2.SelectTab(0)
            If CodeNumber = 1 Then
                TXT_SVeff.Focus()
                Exit Sub
            End If
            If CodeNumber = 2 Then
                TXT_OCR.Focus()
                Exit Sub
            End If
            If CodeNumber = 3 Then
                TXT_PIindex.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try

    End Sub
#End Region


#Region "DR"
    ''' <summary>
    ''' Mirrors the Su button, with the offsets taken from TabControl2 and EfgGroupBox1. Every soil
    ''' type except index 1 gets the DR menu, and index 1 gets the warning instead.
    ''' </summary>
    Private Sub BTN_DR_Estimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DR_Estimate.Click
        ' Purpose: Displays the estimate menu next to the button
        Dim TXpos, TYpos As Integer
        ' Locate the top left corner of the button (only for the form)
        TXpos = TabControl2.Location.X + EfgGroupBox1.Location.X + sender.location.x + 2 + sender.width
        TYpos = TabControl2.Location.Y + EfgGroupBox1.Location.Y + sender.location.y + 23
        If CBX_SoilType.SelectedIndex <> 1 Then
            Try
                CNTM_DR_Estimate.Show(Me, TXpos, TYpos)
            Catch ex As Exception
                Exit Sub
            End Try
        Else
            Dim MessageText, Caption As String
            If LangNumber = 1 Then
                Caption = MyProgName & ":  Avviso"
                MessageText = "Il terreno non dev'essere un'argilla per poter considerare questa proprietà."
            Else
                Caption = "Note: Option Not Applicable for this soil type"
                MessageText = "Soil must not be a clay to use this feature."
            End If
            MsgBox(MessageText, , Caption)
        End If
    End Sub
    ''' <summary>
    ''' Blocks soil type indexes 1, 2 and 5 with their own message, then requires a positive N60.
    ''' CodeNumber never changes from 1, so every exception caught here focuses the N60 box.
    ''' </summary>
    Private Sub MN_DR_EstN60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_DR_EstN60.Click
        ' Purpose: Estimates Dr based on stadardized SPT energy.
        Dim MessageText As String
        Dim MessageSmall As String
        Dim N60 As Double
        Dim TwoResults As Boolean
        Dim CodeNumber As Integer = 1
        MessageSmall = "To use this correlation estimate you must first specify N60." & vbCrLf
        MessageText = "N60 = Standardized SPT to 60% efficiency Test Results missing."
        Try
            If CBX_SoilType.SelectedIndex = 1 Or CBX_SoilType.SelectedIndex = 2 Or CBX_SoilType.SelectedIndex = 5 Then
                MessageText = "Correlation is not available for this soil type." & vbCrLf
                MessageText &= "Select Sand to use."
                MsgBox(MessageText, , "Warning: Not Available for this Soil Type")
                Exit Sub
            End If
            MessageText = MessageSmall & MessageText
            N60 = TXT_N60.Text ' Get N60
            If N60 <= 0 Then Throw New System.Exception
            ' The stored DR seeds the dialog, and on Result only DR is written back.
            Dim ThisDR As Double = MySoils(SoilList1.SelectedIndex + 1).DR
            Dim Test As New EST_DR_n60(N60, ThisDR)
            TwoResults = Test.Result
            If TwoResults Then
                MySoils(SoilList1.SelectedIndex + 1).DR = Test.DR
                TXT_DR.Text = MySoils(SoilList1.SelectedIndex + 1).DR
            End If
            ' Disposal is wrapped separately, so a failure there is ignored instead of surfacing
            ' as the missing-N60 warning.
            Try
                Test.Dispose()
            Catch ex As Exception
                Exit Try
            End Try
        Catch ex As Exception
            MsgBox(MessageText, , "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If CodeNumber = 1 Then
                TXT_N60.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Uses the same soil-type gate as the N60 estimate. It requires a positive value in the
    ''' effective vertical stress box and a positive tip resistance, then passes qc, the current DR
    ''' and that stress to the dialog. On Result it stores the returned DR and qc.
    ''' </summary>
    Private Sub MN_DR_EstOCQc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MN_DR_EstOCQc.Click
        ' Purpose: Estimate the relative density for cohesiveless soils based on qc
        Dim SVT, Qc, DRmax As Double
        Dim MessageText As String = ""
        Dim MessageSmall As String = "To use this correlation estimate you must first specify qc, sv'." & vbCrLf
        Dim MessageLarge As String = "sv = Total vertical stress in the Test Results missing."
        Dim CodeNumber As Integer = 1
        Try
            If CBX_SoilType.SelectedIndex = 1 Or CBX_SoilType.SelectedIndex = 2 Or CBX_SoilType.SelectedIndex = 5 Then
                MessageText = "Correlation is not available for this soil type." & vbCrLf
                MessageText &= "Select Sand to use."
                MsgBox(MessageText, , "Warning: Not Available for this Soil Type")
                Exit Sub
            End If
            MessageText = MessageSmall & MessageLarge
            ' Get the effective vertical stress
            SVT = TXT_SVeff.Text
            If SVT <= 0 Then Throw New System.Exception
            MessageLarge = "Qtip = CPT Tip resistance in Test Results missing."
            CodeNumber = 2
            MessageText = MessageSmall & MessageLarge
            Qc = TXT_ConeQtip.Text ' Get the cone tip resistance
            If Qc <= 0 Then Throw New System.Exception
            CodeNumber = SoilList1.SelectedIndex + 1 ' Which soil are we editing  ---
            ' A negative stored DR is raised to zero before it seeds the dialog.
            DRmax = Math.Max(0, MySoils(CodeNumber).DR)
            Dim Test As New ESTForm_DR_qC_Baldi(Qc, DRmax, SVT)
            If Test.Result Then
                MySoils(CodeNumber).DR = Test.DR
                MySoils(CodeNumber).qC = Test.Qc
                TXT_ConeQtip.Text = MySoils(CodeNumber).qC
                TXT_DR.Text = MySoils(CodeNumber).DR
            End If
            Test.Dispose()
        Catch ex As Exception
            MsgBox(MessageText, , "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            ' Codes 1 and 2 correspond to the two prerequisite checks, and each focuses the box
            ' that failed.
            If CodeNumber = 1 Then
                TXT_SVeff.Focus()
                Exit Sub
            End If
            If CodeNumber = 2 Then
                TXT_ConeQtip.Focus()
                Exit Sub
            End If
            Exit Sub
        End Try

    End Sub
#End Region

End Class
End Namespace
