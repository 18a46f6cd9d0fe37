' Estimates soil parameters for the soil selected in SoilList1 and writes each result both to that
' soil's MySoils entry and to the matching text box. Relative density is estimated through a
' dialog fed with cone tip resistance and effective vertical stress, at-rest Ko from
' friction-angle formulas, and passive and active coefficients from Rankine, Caquot or graph
' dialogs. Button handlers set the shared kP_EstimateTag or kA_EstimateTag and pop up a context
' menu beside the button; the menu-item handlers then read that tag to choose between the
' constant-volume (1) and peak (2) fields, so a button click must come before its menu click. Most
' parse failures fall back to default values instead of reporting an error.
Imports System.Math
Imports Newtonsoft.Json
Imports DEEPEX2014.MODGeneral
Imports DEEPEX2014.MODsoils
Imports DEEPEXLINK.MODLink
Imports DEEPEX2014.MODsearching
Imports DEEPEX2014.MODvectors
Imports DEEPEX2014.MODgraph
Imports DEEPEX2014.MODmaths
Imports DEEPEX2014.MODUnits
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits Form

    ''' <summary>
    ''' Soil type indices 1, 2 and 5 are turned away with a warning. Rogue records which input is
    ''' being parsed so the Catch block can focus the right box, and msg is rebuilt before each
    ''' parse so the warning names the missing value. From the soil lookup onward Rogue holds the
    ''' MySoils index instead.
    ''' </summary>
    Private Sub MN_DR_EstNCqc_Click(sender As Object, e As EventArgs) Handles MN_DR_EstNCqc.Click
        Dim SVeff, Qtip As Double
        Dim msg As String = ""
        Dim ErrorMsg As String = "To use this correlation estimate you must first specify qc, sv'." + vbNewLine
        Dim ErrorMessage As String = "sv = Effective vertical stress in the Test Results missing."
        Dim Rogue As Integer = 0
        Try
            If (CBX_SoilType.SelectedIndex = 1 Or CBX_SoilType.SelectedIndex = 2 Or CBX_SoilType.SelectedIndex = 5) = True Then
                msg = "Correlation is not available for this soil type." + vbNewLine
                msg = msg & "Select Sand to use."
                MsgBox(msg, , "Warning: Not Available for this Soil Type")
                Exit Sub
            End If
            ' Setting Rogue and msg before the conversion means a CDbl failure on non-numeric text
            ' and a non-positive value both end in the same warning and focus.
            Rogue = 1
            msg = ErrorMsg & ErrorMessage
            SVeff = CDbl(TXT_SVeff.Text)
            ' A zero or negative stress is thrown on purpose so it takes the same Catch path as
            ' unparseable text.
            If SVeff <= 0 Then Throw New System.Exception
            ErrorMessage = "Qtip = CPT Tip resistance in Test Results missing."
            Rogue = 2
            msg = ErrorMsg & ErrorMessage
            Qtip = CDbl(TXT_ConeQtip.Text)
            If Qtip <= 0 Then Throw New System.Exception
            ' SoilList1 is zero-based while MySoils is addressed from 1, so the first listed soil
            ' is MySoils(1).
            Rogue = SoilList1.SelectedIndex + 1
            ' A negative stored DR is clamped to 0 before being passed to the dialog as its
            ' starting value.
            Dim DRHere As Double = Math.Max(0.0, MySoils(Rogue).DR)
            Dim QTform As New ESTform_DR_qC(Qtip, DRHere, SVeff)
            ' Values are written back only when the dialog reports Result True; otherwise the soil
            ' and text boxes are left unchanged.
            If QTform.Result = True Then
                MySoils(Rogue).DR = QTform.DR
                MySoils(Rogue).qC = QTform.Qc
                TXT_ConeQtip.Text = CStr(MySoils(Rogue).qC)
                TXT_DR.Text = CStr(MySoils(Rogue).DR)
            End If
        Catch ex As Exception
            MsgBox(msg, , "Warning: Parameter Missing")
            ' The first tab of TabControl2 is selected before the offending text box is focused.
            TabControl2.SelectTab(0)
            If Rogue = 1 Then TXT_SVeff.Focus()
            If Rogue = 2 Then TXT_ConeQtip.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Places the Ko menu just right of the clicked button. For example, TabControl1 at (10, 20),
    ''' GroupBox2 at Y = 50 and a button 30 wide at (100, 40) give xx = 10 + 100 + 2 + 30 = 142 and
    ''' yy = 20 + 50 + 40 + 23 = 133.
    ''' </summary>
    Private Sub BTN_Est_KoNC_Click(sender As Object, e As EventArgs) Handles BTN_Est_KoNC.Click

        ' sender is an Object, so Location and Width are resolved by late binding at run time.
        Dim xx As Integer = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Dim yy As Integer = TabControl1.Location.Y + GroupBox2.Location.Y + sender.location.y + 23
        Try
            CNTM_Est_Ko.Show(Me, xx, yy)
        Catch ex As Exception
            'do nothing
        End Try

    End Sub
    ''' <summary>
    ''' Ko = 1 − sin φ, with φ converted from degrees to radians. For soil type index 1 a positive
    ''' FRcv replaces FR. For example, φ = 30° gives sin = 0.5, so Ko = 0.5. Any failure, such as no
    ''' selection, is ignored and nothing is written.
    ''' </summary>
    Private Sub EST_KoJacky_Click(sender As Object, e As EventArgs) Handles EST_KoJacky.Click
        Dim FR As Double
        Try
            Dim tag As Integer = SoilList1.SelectedIndex + 1
            FR = MySoils(tag).FR * PI / 180.0

            If CBX_SoilType.SelectedIndex = 1 Then
                If MySoils(tag).FRcv > 0 Then
                    FR = MySoils(tag).FRcv * PI / 180.0
                End If
            End If
            Dim Est_KoNC As Double = 1.0 - Sin(FR)
            MySoils(tag).KoNC = Est_KoNC
            TXT_KoNC.Text = CStr(Est_KoNC)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Ko = 0.95 − sin φ. For soil type index 1, FRcv is always used here, even when it is zero; a
    ''' zero angle gives Ko = 0.95. For example, φ = 30° gives 0.95 − 0.5 = 0.45.
    ''' </summary>
    Private Sub KoNC095SinFRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KoNC095SinFRToolStripMenuItem.Click
        Dim FR As Double
        Try
            Dim tag As Integer = SoilList1.SelectedIndex + 1
            FR = MySoils(tag).FR * PI / 180.0
            If CBX_SoilType.SelectedIndex = 1 Then FR = MySoils(tag).FRcv * PI / 180.0
            Dim Est_KoNC As Double = 0.95 - Sin(FR)
            MySoils(tag).KoNC = Est_KoNC
            TXT_KoNC.Text = CStr(Est_KoNC)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Tag 1 makes the Kp menu items read and write the constant-volume fields (TXT_FRcv, KpCV).
    ''' </summary>
    Private Sub BTTN_Est_KpCV_Click(sender As Object, e As EventArgs) Handles BTTN_Est_KpCV.Click
        kP_EstimateTag = 1
        Dim xx As Integer = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Dim yy As Integer = TabControl1.Location.Y + GRB_Springs.Location.Y + sender.location.y + 23
        Try
            CNTM_EstKp.Show(Me, xx, yy)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tag 2 makes the Kp menu items work on the peak fields (KpP).
    ''' </summary>
    Private Sub BTN_Est_KpP_Click(sender As Object, e As EventArgs) Handles BTN_Est_KpP.Click
        kP_EstimateTag = 2
        Dim xx As Integer = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Dim yy As Integer = TabControl1.Location.Y + GRB_Springs.Location.Y + sender.location.y + 23
        Try
            CNTM_EstKp.Show(Me, xx, yy)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Picks a friction angle and the current Kp by tag. Each angle falls back through its text
    ''' boxes to 0, and Kp falls back to 1. frcv and kPP are never assigned, so they go to the
    ''' dialog as 0. Afterwards kPCV is stored into KpCV or KpP by tag.
    ''' </summary>
    Private Sub MN_Kp_Est_Graph_Click(sender As Object, e As EventArgs) Handles MN_Kp_Est_Graph.Click
        Dim rogue As Integer
        Dim frpeak, frcv, kPP, kPCV As Double
        If kP_EstimateTag = 1 Then
            Try
                frpeak = CDbl(TXT_FRcv.Text)
            Catch ex As Exception
                Try
                    frpeak = CDbl(TXTfr.Text)
                Catch ex1 As Exception
                    frpeak = 0
                End Try
            End Try
            Try
                kPCV = CDbl(TXT_KpCV.Text)
            Catch ex As Exception
                kPCV = 1
            End Try
        End If
        If kP_EstimateTag = 2 Then
            ' Soil type index 1 reads the peak angle first and falls back to TXTfr; other types
            ' read TXTfr directly.
            If CBX_SoilType.SelectedIndex = 1 Then
                Try
                    frpeak = CDbl(TXT_FRpeak.Text)
                Catch ex As Exception
                    Try
                        frpeak = CDbl(TXTfr.Text)
                    Catch ex1 As Exception
                        frpeak = 0
                    End Try
                End Try
                Try
                    kPCV = CDbl(TXT_KpP.Text)
                Catch ex As Exception
                    kPCV = 1
                End Try

            Else
                Try
                    frpeak = CDbl(TXTfr.Text)
                Catch ex As Exception
                    frpeak = 0
                End Try
                Try
                    kPCV = CDbl(TXT_KpP.Text)
                Catch ex As Exception
                    kPCV = 1
                End Try
            End If
        End If
        Try
            ' Any exception from building the dialog is swallowed, so the write-back below still
            ' runs with the values already read.
            Dim MN_EstKp_Graph As New FRM_SelectKp(frpeak, frcv, kPP, kPCV, 0, 0)
        Catch ex As Exception
            ' do nothing
        End Try
        Try
            rogue = SoilList1.SelectedIndex + 1
            If kP_EstimateTag = 1 Then
                TXT_KpCV.Text = CStr(kPCV)
                MySoils(rogue).KpCV = kPCV
            End If
            If kP_EstimateTag = 2 Then
                TXT_KpP.Text = CStr(kPCV)
                MySoils(rogue).KpP = kPCV
            End If
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    ''' <summary>
    ''' With tag 1 the angle is TXT_FRcv, then TXTfr, then 0. With tag 2 it is TXT_FRpeak for soil
    ''' type index 1, otherwise TXTfr. Any other tag leaves FR at 0 and writes nothing.
    ''' </summary>
    Private Sub MN_Kp_Est_Rankine_Click(sender As Object, e As EventArgs) Handles MN_Kp_Est_Rankine.Click
        Dim FR, KpCV As Double
        Dim rogue As Integer
        Select Case kP_EstimateTag
            Case = 1
                Try
                    FR = CDbl(TXT_FRcv.Text)
                Catch ex As Exception
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex1 As Exception
                        FR = 0.0
                    End Try
                End Try
            Case = 2
                If CBX_SoilType.SelectedIndex = 1 Then
                    Try
                        FR = CDbl(TXT_FRpeak.Text)
                    Catch ex As Exception
                        Try
                            FR = CDbl(TXTfr.Text)
                        Catch ex1 As Exception
                            FR = 0.0
                        End Try
                    End Try
                Else
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex As Exception
                        FR = 0.0
                    End Try
                End If
        End Select

        Try
            ' Rounded to three decimals; if the calculation throws, Kp defaults to 1.
            KpCV = Math.Round(Rankine_Kp(FR), 3)
        Catch ex As Exception
            KpCV = 1
        End Try
        Try
            rogue = SoilList1.SelectedIndex + 1
            Select Case kP_EstimateTag
                Case 1
                    MySoils(rogue).KpCV = KpCV
                    TXT_KpCV.Text = CStr(KpCV)
                Case 2
                    MySoils(rogue).KpP = KpCV
                    TXT_KpP.Text = CStr(KpCV)
            End Select
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same angle selection and write-back as the Rankine handler, but takes Kp from
    ''' Caquot_Kp with the fixed extra arguments shown.
    ''' </summary>
    Private Sub MN_Kp_Est_Caquot_Click(sender As Object, e As EventArgs) Handles MN_Kp_Est_Caquot.Click
        Dim FR, KpCV As Double
        Dim rogue As Integer
        Select Case kP_EstimateTag
            Case = 1
                Try
                    FR = CDbl(TXT_FRcv.Text)
                Catch ex As Exception
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex1 As Exception
                        FR = 0.0
                    End Try
                End Try
            Case = 2
                If CBX_SoilType.SelectedIndex = 1 Then
                    Try
                        FR = CDbl(TXT_FRpeak.Text)
                    Catch ex As Exception
                        Try
                            FR = CDbl(TXTfr.Text)
                        Catch ex1 As Exception
                            FR = 0.0
                        End Try
                    End Try
                Else
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex As Exception
                        FR = 0.0
                    End Try
                End If
        End Select

        Try
            ' Rounded to three decimals, with 1 as the fallback when the call throws.
            KpCV = Math.Round(Caquot_Kp(FR, 0.0, 0.0, False, True), 3)
        Catch ex As Exception
            KpCV = 1
        End Try
        Try
            rogue = SoilList1.SelectedIndex + 1
            Select Case kP_EstimateTag
                Case 1
                    MySoils(rogue).KpCV = KpCV
                    TXT_KpCV.Text = CStr(KpCV)
                Case 2
                    MySoils(rogue).KpP = KpCV
                    TXT_KpP.Text = CStr(KpCV)
            End Select
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Selects its case from kP_EstimateTag, not kA_EstimateTag, and writes to KaCV for tag 1 or
    ''' KaP for tag 2. BTN_KaCV_Est sets both tags to 1, so coming from that button targets the
    ''' constant-volume field.
    ''' </summary>
    Private Sub MN_EstKa_Rankine_Click(sender As Object, e As EventArgs) Handles MN_EstKa_Rankine.Click
        Dim FR, KaCV As Double
        Dim rogue As Integer
        Select Case kP_EstimateTag
            Case = 1
                Try
                    FR = CDbl(TXT_FRcv.Text)
                Catch ex As Exception
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex1 As Exception
                        FR = 0.0
                    End Try
                End Try
            Case = 2
                If CBX_SoilType.SelectedIndex = 1 Then
                    Try
                        FR = CDbl(TXT_FRpeak.Text)
                    Catch ex As Exception
                        Try
                            FR = CDbl(TXTfr.Text)
                        Catch ex1 As Exception
                            FR = 0.0
                        End Try
                    End Try
                Else
                    ' A parse failure here leaves FR at its initial value of 0.
                    Try
                        FR = CDbl(TXTfr.Text)
                    Catch ex As Exception
                    End Try
                End If
        End Select

        Try
            ' Rounded to three decimals; 1 is used if Rankine_Ka throws.
            KaCV = Math.Round(Rankine_Ka(FR), 3)
        Catch ex As Exception
            KaCV = 1
        End Try
        Try
            rogue = SoilList1.SelectedIndex + 1
            Select Case kP_EstimateTag
                Case 1
                    MySoils(rogue).KaCV = KaCV
                    TXT_KaCV.Text = CStr(KaCV)
                Case 2
                    MySoils(rogue).KaP = KaCV
                    TXT_KaP.Text = CStr(KaCV)
            End Select
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Works like the Kp graph handler but is driven by kA_EstimateTag and also passes the
    ''' effective vertical stress. frcv, kAP and Att_Wall_Height are never assigned, so they go to
    ''' the dialog as 0.
    ''' </summary>
    Private Sub MN_EstKa_Graph_Click(sender As Object, e As EventArgs) Handles MN_EstKa_Graph.Click
        Dim rogue As Integer
        Dim frpeak, frcv, kAP, kACV, Att_Wall_Height, Sveff As Double

        Try
            ' Unparseable stress text falls back to 1.0.
            Sveff = CDbl(TXT_SVeff.Text)
        Catch ex As Exception
            Sveff = 1.0                         'rev_167
        End Try
        ' A zero stress is also replaced by 1.0; negative values pass through unchanged.
        If Sveff = 0 Then Sveff = 1.0           'rev_167
        If kA_EstimateTag = 1 Then
            Try
                frpeak = CDbl(TXT_FRcv.Text)
            Catch ex As Exception
                Try
                    frpeak = CDbl(TXTfr.Text)
                Catch ex1 As Exception
                    frpeak = 0
                End Try
            End Try
            Try
                kACV = CDbl(TXT_KaCV.Text)
            Catch ex As Exception
                kACV = 1
            End Try
        End If
        If kA_EstimateTag = 2 Then
            If CBX_SoilType.SelectedIndex = 1 Then
                Try
                    frpeak = CDbl(TXT_FRpeak.Text)
                Catch ex As Exception
                    Try
                        frpeak = CDbl(TXTfr.Text)
                    Catch ex1 As Exception
                        frpeak = 0
                    End Try
                End Try
                Try
                    kACV = CDbl(TXT_KaP.Text)
                Catch ex As Exception
                    kACV = 1
                End Try
            Else
                Try
                    frpeak = CDbl(TXTfr.Text)
                Catch ex As Exception
                    frpeak = 0
                End Try
                Try
                    kACV = CDbl(TXT_KaP.Text)
                Catch ex As Exception
                    kACV = 1
                End Try
            End If
        End If

        Try
            ' Exceptions are swallowed so the write-back below still happens.
            Dim MN_EstKa_Graph As New FRM_SelectKa(frpeak, frcv, kAP, kACV, 0, 0, Att_Wall_Height, Sveff)
        Catch ex As Exception
            ' do nothing
        End Try
        Try
            ' The result goes to KaCV for tag 1 or KaP for tag 2; any other tag writes nothing.
            rogue = SoilList1.SelectedIndex + 1
            If kA_EstimateTag = 1 Then
                TXT_KaCV.Text = CStr(kACV)
                MySoils(rogue).KaCV = kACV
            End If
            If kA_EstimateTag = 2 Then
                TXT_KaP.Text = CStr(kACV)
                MySoils(rogue).KaP = kACV
            End If
        Catch ex As Exception
            ' do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Setting both tags to 1 makes every Ka menu item target the constant-volume fields, whichever
    ''' tag it reads.
    ''' </summary>
    Private Sub BTN_KaCV_Est_Click(sender As Object, e As EventArgs) Handles BTN_KaCV_Est.Click
        kP_EstimateTag = 1
        kA_EstimateTag = 1
        Dim xx As Integer = TabControl1.Location.X + sender.location.x + 2 + sender.width
        ' The vertical offset adds the tops of both GRB_advancedKp and GRB_Springs to place the
        ' menu beside the button.
        Dim yy As Integer = TabControl1.Location.Y + GRB_advancedKp.Location.Y + GRB_Springs.Location.Y + sender.location.y + 23
        Try
            CNTM_EstKa.Show(Me, xx, yy)
        Catch ex As Exception
            ' do nothing
        End Try
    End Sub


End Class
End Namespace
