' Keeps the selected soil record in MySoils in step with the soil form's text boxes, and switches
' the form's controls when the soil type changes. Each text box has two handlers. Its Validating
' handler runs ValidatePositiveNumber; on failure it cancels the focus change and shows the
' message through ErrorProvider1. Its Validated handler clears that message and copies the text
' into the matching field of MySoils(SoilList1.SelectedIndex + 1). Soil-type routines come in
' pairs: a CheckedChanged routine that only enables, hides or relabels controls, and a Clicked
' routine that writes the SoilType code and may reset Model.
Imports System.ComponentModel
Imports System.Math
Imports DEEPEX2014
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The peak and constant-volume Ka/Kp estimate buttons. The soil-type routines enable and show
    ''' them, and show the constant-volume pair (BTTN_Est_KpCV, BTN_KaCV_Est) only in the clay
    ''' layout.
    ''' </summary>
    Private WithEvents BTN_Est_KpP As Elegant.Ui.Button
    Private WithEvents BTTN_Est_KpCV As Elegant.Ui.Button
    Private WithEvents BTN_KaP_Est As Elegant.Ui.Button
    Private WithEvents BTN_KaCV_Est As Elegant.Ui.Button

    ''' <summary>
    ''' WinForms raises Validated only when Validating was not cancelled, so the text written here
    ''' has passed ValidatePositiveNumber. MySoils is read one-based: list row 0 maps to MySoils(1),
    ''' and with no row selected SelectedIndex is -1, so the write goes to MySoils(0). The string is
    ''' assigned directly, so its conversion follows the field's declared type.
    ''' </summary>
    Private Sub TXT_e0_Validated(sender As Object, e As EventArgs) Handles TXT_e0.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).e0 = sender.Text
    End Sub

    Private Sub TXT_Cc_Validated(sender As Object, e As EventArgs) Handles TXT_Cc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Cc = sender.Text
    End Sub

    ''' <summary>
    ''' Shared by TXT_Cc and TXT_e0. Any exception from ValidatePositiveNumber becomes e.Cancel,
    ''' which keeps focus in the box and suppresses its Validated handler, so a rejected value never
    ''' reaches MySoils. The exception's message is shown beside the box that raised it.
    ''' </summary>
    Private Sub TXT_Cc_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Cc.Validating, TXT_e0.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same one-based write as TXT_e0, into the Cr field.
    ''' </summary>
    Private Sub TXT_Cr_Validated(sender As Object, e As EventArgs) Handles TXT_Cr.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Cr = sender.Text
    End Sub

    Private Sub TXT_Cr_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Cr.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for Cv: the record is updated only after TXT_Cv_Validating accepted the text.
    ''' </summary>
    Private Sub TXT_Cv_Validated(sender As Object, e As EventArgs) Handles TXT_Cv.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Cv = sender.Text
    End Sub

    Private Sub TXT_Cv_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Cv.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Ch_Validated(sender As Object, e As EventArgs) Handles TXT_Ch.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Ch = sender.Text
    End Sub

    Private Sub TXT_Ch_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Ch.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for Pref.
    ''' </summary>
    Private Sub TXT_Pref_Validated(sender As Object, e As EventArgs) Handles TXT_Pref.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Pref = sender.Text
    End Sub

    Private Sub TXT_Pref_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pref.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The dry and wet boxes write separate fields, pPRES_DRY and pPRES_WET, but share the single
    ''' Validating handler below.
    ''' </summary>
    Private Sub TXT_pPRES_DRY_Validated(sender As Object, e As EventArgs) _
    Handles TXT_pPRES_DRY.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).pPRES_DRY = sender.Text
    End Sub

    Private Sub TXT_pPRES_WET_Validated(sender As Object, e As EventArgs) _
      Handles TXT_pPRES_WET.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).pPRES_WET = sender.Text
    End Sub

    ''' <summary>
    ''' One handler checks both pPRES boxes, and sender decides which box gets the error mark.
    ''' </summary>
    Private Sub TXT_pPRES_DRY_Validating(sender As Object, e As CancelEventArgs) _
        Handles TXT_pPRES_DRY.Validating, TXT_pPRES_WET.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles TXT_Kreese and writes the kReese field; the capitalisation differs between the box
    ''' and the field.
    ''' </summary>
    Private Sub TXT_kReese_Validated(sender As Object, e As EventArgs) _
      Handles TXT_Kreese.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).kReese = sender.Text
    End Sub

    Private Sub TXT_Kreese_Validating(sender As Object, e As CancelEventArgs) _
        Handles TXT_Kreese.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for e50, checked by TXT_e50_Validating.
    ''' </summary>
    Private Sub TXT_e50_Validated(sender As Object, e As EventArgs) _
      Handles TXT_e50.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).e50 = sender.Text
    End Sub

    Private Sub TXT_e50_Validating(sender As Object, e As CancelEventArgs) _
        Handles TXT_e50.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The f, rKur and KsNails boxes each have their own Validated handler but share the Validating
    ''' handler further down.
    ''' </summary>
    Private Sub TXT_f_Validated(sender As Object, e As EventArgs) _
      Handles TXT_f.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).f = sender.Text
    End Sub

    Private Sub TXT_rKur_Validated(sender As Object, e As EventArgs) _
    Handles TXT_rKur.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).rKur = sender.Text
    End Sub

    ''' <summary>
    ''' The field written is Ks_Nails, named differently from the box TXT_KsNails.
    ''' </summary>
    Private Sub TXT_Ksnails_Validated(sender As Object, e As EventArgs) _
    Handles TXT_KsNails.Validated
        ErrorProvider1.SetError(sender, "")
        Dim S As String = sender.text
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        MySoils(S1).Ks_Nails = sender.Text
    End Sub

    ''' <summary>
    ''' Covers TXT_f, TXT_rKur and TXT_KsNails; if one of them fails, only that box keeps focus and
    ''' gets the error icon.
    ''' </summary>
    Private Sub TXT_f_Validating(sender As Object, e As CancelEventArgs) _
        Handles TXT_f.Validating, TXT_rKur.Validating, TXT_KsNails.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' IsDrained and IsUndrained are always written as opposites. A click on either button
    ''' records the change at once (CHK_Undrained_Clicked, CHK_IsDrained_CheckedClicked); this
    ''' handler writes the same again when the Undrained button loses focus.
    ''' </summary>
    Private Sub CHK_U_Validated(sender As Object, e As EventArgs) Handles CHK_Undrained.Validated
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        If CHK_Undrained.Checked Then
            MySoils(S1).IsDrained = False
            MySoils(S1).IsUndrained = True
        Else
            MySoils(S1).IsUndrained = False
            MySoils(S1).IsDrained = True
        End If

    End Sub


    ''' <summary>
    ''' Acts only when IsSand is True. Switching away from sand therefore relies on the newly chosen
    ''' type's routine to set the controls, and of the routines here only RB_Clay_CheckedChanged
    ''' shows the constant-volume Ka/Kp controls again.
    ''' </summary>
    Private Sub RB_Sand_CheckedChanged(IsSand As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1

        Try
            If IsSand Then

                TXT_Su.Enabled = False
                TXT_MinSh.Enabled = False
                TXT_minKa.Enabled = False
                GroupBox6.Visible = False
                TXT_KpCV.Enabled = False
                TXT_KaCV.Enabled = False
                BTN_KaCV_Est.Enabled = False
                BTTN_Est_KpCV.Enabled = False
                LAB_KaCV.Visible = False
                LAB_KpCV.Visible = False
                ' With CHK_Auto_KaKP checked, the peak Ka/Kp boxes and their estimate buttons are
                ' disabled regardless of EnableSoilSpringParameters; otherwise they follow that
                ' flag. Silt and rock apply the same rule.
                If Not CHK_Auto_KaKP.Checked Then
                    TXT_KaP.Enabled = EnableSoilSpringParameters
                    TXT_KpP.Enabled = EnableSoilSpringParameters
                    BTN_Est_KpP.Enabled = EnableSoilSpringParameters
                    BTN_KaP_Est.Enabled = EnableSoilSpringParameters
                Else
                    TXT_KaP.Enabled = False
                    TXT_KpP.Enabled = False
                    BTN_Est_KpP.Enabled = False
                    BTN_KaP_Est.Enabled = False
                End If

                TXT_KaCV.Visible = False
                TXT_KpCV.Visible = False
                BTN_KaCV_Est.Visible = False
                BTTN_Est_KpCV.Visible = False
                ' Undoes the pale-yellow highlight that the clay layout gives these two boxes.
                TXT_FRcv.BackColor = Color.White
                TXT_FRpeak.BackColor = Color.White

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clicked routines write these type codes: sand 0, clay 1, silt 2, rock 5. This one leaves
    ''' Model unchanged.
    ''' </summary>
    Private Sub RB_Sand_Clicked(IsSand As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1

        Try
            If IsSand Then
                MySoils(S1).SoilType = 0
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' GRB_Springs is set before the Try, so it follows EnableSoilSpringParameters even when IsSilt
    ''' is False.
    ''' </summary>
    Private Sub RB_Silt_CheckedChanged(IsSilt As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        GRB_Springs.Enabled = EnableSoilSpringParameters

        Try
            If IsSilt Then
                GroupBox6.Visible = False

                TXT_Su.Enabled = False
                TXT_MinSh.Enabled = False
                TXT_minKa.Enabled = False
                TXT_KpCV.Enabled = False
                TXT_KaCV.Enabled = False
                If Not CHK_Auto_KaKP.Checked Then
                    TXT_KaP.Enabled = EnableSoilSpringParameters
                    TXT_KpP.Enabled = EnableSoilSpringParameters
                    BTN_Est_KpP.Enabled = EnableSoilSpringParameters
                    BTN_KaP_Est.Enabled = EnableSoilSpringParameters
                Else
                    TXT_KaP.Enabled = False
                    TXT_KpP.Enabled = False
                    BTN_Est_KpP.Enabled = False
                    BTN_KaP_Est.Enabled = False
                End If
                TXT_KaCV.Visible = False
                TXT_KpCV.Visible = False
                BTN_KaCV_Est.Visible = False
                BTTN_Est_KpCV.Visible = False
                ' Silt resets the labels to plain Ka/Kp, reversing the KaP/KpP captions the clay
                ' layout sets.
                LAB_KaP.Text = "Ka"
                LAB_KpP.Text = "Kp"

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes code 2 and leaves Model unchanged; GRB_Springs is refreshed whatever IsSilt is.
    ''' </summary>
    Private Sub RB_Silt_Clicked(IsSilt As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        GRB_Springs.Enabled = EnableSoilSpringParameters

        Try
            If IsSilt Then
                MySoils(S1).SoilType = 2

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other type routines, this one has work in both branches. True builds the clay
    ''' layout; False hides the clay-only controls and resets captions, labels and colours. This is
    ''' why leaving clay restores the general layout.
    ''' </summary>
    Private Sub RB_Clay_CheckedChanged(IsClay As Boolean)

        Dim S1 As Integer = SoilList1.SelectedIndex + 1

        Try

            If IsClay Then
                GRB_FRu.Enabled = True
                LAB_KaP.Text = "KaP"
                LAB_KpP.Text = "KpP"

                GroupBox6.Visible = True
                GroupBox15.Text = "Drained strength (limit-equilibrium and slope stability analyses only)"

                GRB_CLAYS_FCV.Text = "Nonlinear analysis only (required for clays)"
                CHK_Undrained.Enabled = True
                CHK_IsDrained.Enabled = True
                TXT_Su.Enabled = True
                GRB_Springs.Enabled = EnableSoilSpringParameters
                ' With LangNumber 1 the spring group keeps its existing caption.
                If Not LangNumber = 1 Then
                    GRB_Springs.Text = "Clay-model Spring Parameters"
                Else
                End If
                ' Auto Ka/Kp disables both the peak and constant-volume inputs. Otherwise the
                ' constant-volume boxes are enabled outright, while the peak boxes and estimate
                ' buttons follow EnableSoilSpringParameters. BTN_KaCV_Est is first set True and
                ' then overwritten by the flag, so the flag decides.
                If CHK_Auto_KaKP.Checked Then
                    TXT_KpCV.Enabled = False
                    TXT_KaCV.Enabled = False
                    TXT_KaP.Enabled = False
                    TXT_KpP.Enabled = False
                    BTN_Est_KpP.Enabled = False
                    BTN_KaCV_Est.Enabled = False

                    BTTN_Est_KpCV.Enabled = False
                    BTTN_Est_KpCV.Enabled = False
                    BTN_KaCV_Est.Enabled = False

                Else
                    TXT_KpCV.Enabled = True
                    TXT_KaCV.Enabled = True


                    TXT_KaP.Enabled = EnableSoilSpringParameters
                    TXT_KpP.Enabled = EnableSoilSpringParameters
                    BTN_Est_KpP.Enabled = EnableSoilSpringParameters
                    BTN_KaCV_Est.Enabled = True

                    BTTN_Est_KpCV.Enabled = EnableSoilSpringParameters
                    BTTN_Est_KpCV.Enabled = EnableSoilSpringParameters
                    BTN_KaCV_Est.Enabled = EnableSoilSpringParameters

                End If
                TXT_MinSh.Enabled = True
                TXT_minKa.Enabled = True

                LAB_KaCV.Visible = True
                LAB_KpCV.Visible = True
                BTTN_Est_KpCV.Visible = True
                TXT_KpCV.Visible = True
                TXT_KaCV.Visible = True
                BTN_KaCV_Est.Visible = True
                GRB_SimpleClay.Visible = True
                GRB_SimpleClay.Enabled = True
                ' ARGB (255,255,255,192) is opaque pale yellow and marks TXT_FRcv and TXT_FRpeak
                ' while clay is selected; the sand routine and the non-clay branch set them back
                ' to white.
                TXT_FRcv.BackColor = Color.FromArgb(255, 255, 255, 192)
                TXT_FRpeak.BackColor = Color.FromArgb(255, 255, 255, 192)

            Else
                GRB_FRu.Enabled = False


                ' This True does not last: after the Try, GRB_Springs is set again from
                ' EnableSoilSpringParameters.
                GRB_Springs.Enabled = True
                GRB_Springs.Text = "Soil Model Spring Parameters"

                GroupBox15.Text = "Drained strength properties"

                GRB_CLAYS_FCV.Text = "Peak - constant vol. (for estimation)"


                CHK_Undrained.Enabled = False
                CHK_IsDrained.Enabled = False
                TXT_KpCV.Enabled = False
                TXT_KaCV.Enabled = False
                ' Only the list is adjusted here; RB_Clay_Clicked resets the stored Model.
                ' Example: a record holding Model 6 shows list row 0. If the list still has no
                ' selection (-1), it is pointed at the stored Model.
                If MySoils(S1).Model > 4 Then LST_Model.SelectedIndex = 0

                If LST_Model.SelectedIndex < 0 Then LST_Model.SelectedIndex = MySoils(S1).Model

                TXT_Su.Enabled = False
                TXT_MinSh.Enabled = False
                TXT_minKa.Enabled = False
                BTN_KaCV_Est.Enabled = False
                BTTN_Est_KpCV.Enabled = False
                TXT_KpCV.Visible = False
                TXT_KaCV.Visible = False
                BTN_KaCV_Est.Visible = False
                BTTN_Est_KpCV.Visible = False
                LAB_KaP.Text = "Ka"
                LAB_KpP.Text = "Kp"
                LAB_KaCV.Visible = False
                LAB_KpCV.Visible = False
                BTTN_Est_KpCV.Visible = False
                BTTN_Est_KpCV.Enabled = False
                BTN_KaCV_Est.Enabled = False
                BTN_KaCV_Est.Visible = False
                GRB_SimpleClay.Visible = False
                TXT_FRcv.BackColor = Color.White
                TXT_FRpeak.BackColor = Color.White
            End If
        Catch ex As Exception

        End Try
        ' These run after the Try, so they apply whichever branch ran. The clay groups follow
        ' IsClay directly: visible and enabled only for clay.
        GRB_Springs.Enabled = EnableSoilSpringParameters
        GRB_Clays.Visible = IsClay
        GRB_ClayAdvanced.Enabled = IsClay
    End Sub

    ''' <summary>
    ''' Model 4 is not kept for clay, and models above 4 are not kept for other types; either case
    ''' resets both the record and the list to 0. Example: with IsClay True, a record at Model 4
    ''' becomes 0; with False, a record at Model 6 becomes 0, while one at Model 3 is untouched.
    ''' </summary>
    Private Sub RB_Clay_Clicked(IsClay As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1
        Try
            If IsClay Then
                MySoils(S1).SoilType = 1
                If MySoils(S1).Model = 4 Then
                    MySoils(S1).Model = 0
                    LST_Model.SelectedIndex = 0
                End If
            Else
                If MySoils(S1).Model > 4 Then
                    MySoils(S1).Model = 0
                    LST_Model.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception

        End Try


        GRB_Springs.Enabled = EnableSoilSpringParameters
    End Sub

    ''' <summary>
    ''' IsRock is typed Object, so the comparison with True is resolved at run time. Only the peak
    ''' Ka/Kp controls are changed here; constant-volume controls and labels stay as the previous
    ''' type left them.
    ''' </summary>
    Private Sub RB_Rock_CheckedChanged(IsRock As Object)

        Try
            If IsRock = True Then
                GroupBox6.Visible = False
                TXT_Su.Enabled = False
                TXT_MinSh.Enabled = False
                TXT_minKa.Enabled = False
                If Not CHK_Auto_KaKP.Checked Then
                    TXT_KaP.Enabled = EnableSoilSpringParameters
                    TXT_KpP.Enabled = EnableSoilSpringParameters
                    BTN_KaP_Est.Enabled = EnableSoilSpringParameters
                    BTN_Est_KpP.Enabled = EnableSoilSpringParameters

                Else
                    TXT_KaP.Enabled = False
                    TXT_KpP.Enabled = False
                    BTN_KaP_Est.Enabled = False
                    BTN_Est_KpP.Enabled = False
                End If

            End If
        Catch ex As Exception

        End Try
        ' Outside the Try, so the spring group follows EnableSoilSpringParameters whatever IsRock
        ' holds.
        GRB_Springs.Enabled = EnableSoilSpringParameters

    End Sub


    Private Sub RB_Rock_Clicked(IsRock As Boolean)
        Dim S1 As Integer = SoilList1.SelectedIndex + 1

        Try
            If IsRock = True Then
                ' Rock is stored as code 5, and Model is left unchanged.
                MySoils(S1).SoilType = 5

            End If
        Catch ex As Exception

        End Try
        GRB_Springs.Enabled = EnableSoilSpringParameters

    End Sub

End Class
End Namespace
