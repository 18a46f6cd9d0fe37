' Checks the crew-area and time-delay text boxes on the crews form, and closes the form by hiding
' it, either plain or after handing the crew data on. Each Validating handler calls
' ValidateNumber, converts the text with CDbl and throws on a broken rule. Its Catch sets e.Cancel
' so focus stays in the box, and puts the message on ErrorProvider1; the matching Validated
' handler clears it. OK and pass-all both call CopyConstructionTeam(MyT, TEAM), set getVALS1 and
' hide the form. Load switches the form's voice flag on, and hiding switches it off.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class FRM_Crews
    Inherits System.Windows.Forms.Form

    Private Sub TXT_EXC_E1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_EX_E1.Validating
        Dim ds As Double
        Dim s As String = ""
        Dim result As Integer
        Dim ds0, dsMin As Double
        Dim myAreaUNIT As String = ""
        ' Both the recommended minimum and the unit label depend on the project's unit system: 500
        ' ft^2 for English and 50 m^2 for Metric. For any other value dsMin stays 0, so the
        ' recommendation prompt never appears.
        Select Case Project3D.GeneralInfo.UnitSystem
            Case eUnitSystem.English
                dsMin = 500
                myAreaUNIT = "ft^2"
            Case eUnitSystem.Metric
                dsMin = 50
                myAreaUNIT = "m^2"
        End Select
        ' TXT_EX_E0 is converted inside the Try, so text there that is not a number is shown on
        ' ErrorProvider1 and cancels this box instead of escaping the handler.
        Try
            ds0 = CDbl(TXT_EX_E0.Text)
            ValidateNumber(sender)
            ds = CDbl(sender.text)
            If ds < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            ' The 100%-efficiency check runs before the recommendation check. In English units
            ' with E0 = 300, an entry of 200 is rejected here. An entry of 400 passes here but
            ' triggers the prompt below, and answering Yes replaces it with 500.
            If ds < ds0 Then
                s = "Area of 100% crew efficiency must be greater than " & ds0 & " " & myAreaUNIT & vbCrLf
                Throw New Exception(s)
            End If
            If ds < dsMin Then
                s = "Recommended min. area per crew is " & dsMin & " " & myAreaUNIT & vbCrLf
                s = s & "Do you want to use 100%"

                result = MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": RECOMMENDED VALUES")
                ' MsgBox returns MsgBoxResult.Yes, whose value of 6 is the same as
                ' DialogResult.Yes. On No the typed value is kept and the box validates without
                ' error.
                If result = DialogResult.Yes Then
                    ' The Double is assigned through late binding, so the box shows dsMin
                    ' converted to text. The handler then exits without running any further checks
                    ' on that value.
                    sender.Text = dsMin
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rules as the excavation handler, this time to the support area box.
    ''' TXT_SUP_E0 is its 100%-efficiency lower bound.
    ''' </summary>
    Private Sub TXT_SUP_E1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_SUP_E1.Validating
        Dim ds As Double
        Dim s As String
        Dim result As Integer
        Dim ds0, dsMin As Double
        Dim myAreaUNIT As String = ""
        Select Case Project3D.GeneralInfo.UnitSystem
            Case eUnitSystem.English
                dsMin = 500
                myAreaUNIT = "ft^2"
            Case eUnitSystem.Metric
                dsMin = 50
                myAreaUNIT = "m^2"
        End Select
        ' TXT_SUP_E0 is converted inside the Try, as for the excavation box above.
        Try
            ds0 = CDbl(TXT_SUP_E0.Text)
            ValidateNumber(sender)
            ds = CDbl(sender.text)
            If ds < 0 Then
                Throw New Exception("Area per crew must be greater or equal to zero")
            End If
            If ds < ds0 Then
                s = "Area of 100% crew efficiency must be greater than " & ds0 & " " & myAreaUNIT & vbCrLf
                Throw New Exception(s)
            End If
            If ds < dsMin Then
                s = "Recommended min. area per crew is " & dsMin & " " & myAreaUNIT & vbCrLf

                s = s & "Do you want to use 100%"

                result = MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": RECOMMENDED VALUES")
                If result = DialogResult.Yes Then
                    sender.Text = dsMin
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_TexcOVER_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Exc_Toverlap.Validated, TXT_TdelayConc.Validated
        ' Passing an empty string clears the error icon that the Validating handler set after an
        ' earlier failure.
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
    End Sub

    ''' <summary>
    ''' Serves both the excavation-overlap box and the concrete-delay box. Zero is accepted and
    ''' negatives are rejected.
    ''' </summary>
    Private Sub TXT_TexcOver_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Exc_Toverlap.Validating, TXT_TdelayConc.Validating
        Dim s1 As Double
        Try
            ValidateNumber(sender)
            s1 = CDbl(sender.text)
            If s1 < 0 Then
                Throw New Exception("Time delay must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the wall-delay error once the box has passed validation.
    ''' </summary>
    Private Sub TXT_TwallDelay_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Wall_Tdelay.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String = sender.text
    End Sub

    ''' <summary>
    ''' Zero is accepted and negatives are rejected, as in the other delay boxes.
    ''' </summary>
    Private Sub TXT_TwallDelay_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Wall_Tdelay.Validating
        Dim s1 As Double
        Try
            ValidateNumber(sender)
            s1 = CDbl(sender.text)
            If s1 < 0 Then
                Throw New Exception("Time delay must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Hides the form without calling CopyConstructionTeam and without setting getVALS1.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel2.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' CopyConstructionTeam is called before GetEfficiencyOptions, so the efficiency options are
    ''' read into TEAM after the copy. Setting getVALS1 to True marks that values were accepted
    ''' before the form hides.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        CopyConstructionTeam(MyT, TEAM)
        GetEfficiencyOptions(TEAM)
        getVALS1 = True
        Me.Hide()
    End Sub


    Private Sub BTN_PASS_ALL_CREWS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_PASS_ALL_CREWS2.Click
        Dim nWallCur As Integer
        Dim X As Integer
        Dim u As Integer
        Dim m1 As Integer
        Dim myNwall As Wall
        ' The crew in the grid's current row is stored through UpdateCrew before the copy, so the
        ' pass below includes that row's edits.
        nWallCur = DGR_1.CurrentRowIndex
        UpdateCrew(nGEN, nWallCur)

        CopyConstructionTeam(MyT, TEAM)
        ' All four calls in this block share one Try. If one throws, the calls after it in this
        ' block are skipped without any message. The blocks further down each have their own Try,
        ' so they still run.
        Try
            m1 = 1
            X = 0
            ' Each call uses wall section 0 of the current design section and cost entry 0. The
            ' order of the first two arguments changes between calls. The first two calls pass
            ' (1,0) then (1,1).
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(m1, X, myNwall, TEAM, Project3D.DEEP_COST(0))

            X = 1
            m1 = 1
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            ' Because X and m1 are both 1 here, the pair passed is (1,1) in either order. The next
            ' two calls pass (1,2) and (1,3).
            Pass_SelectedCrews_ToBasicCost(X, m1, myNwall, TEAM, Project3D.DEEP_COST(0))

            m1 = 1
            X = 2
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(m1, X, myNwall, TEAM, Project3D.DEEP_COST(0))


            X = 1
            m1 = 3
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(X, m1, myNwall, TEAM, Project3D.DEEP_COST(0))

        Catch ex As Exception

        End Try

        Try
            m1 = 0
            X = 0
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            ' The remaining blocks pass these leading pairs: (0,0), (2,0), (2,2), (2,3) and (2,2)
            ' again.
            Pass_SelectedCrews_ToBasicCost(m1, X, myNwall, TEAM, Project3D.DEEP_COST(0))
        Catch ex As Exception

        End Try

        Try
            X = 2
            m1 = 0
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(X, m1, myNwall, TEAM, Project3D.DEEP_COST(0))
        Catch ex As Exception

        End Try

        Try
            m1 = 2
            X = 2
            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(m1, X, myNwall, TEAM, Project3D.DEEP_COST(0))
        Catch ex As Exception

        End Try

        Try
            X = 2
            m1 = 3

            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(X, m1, myNwall, TEAM, Project3D.DEEP_COST(0))
        Catch ex As Exception

        End Try

        Try
            m1 = 2
            X = 2

            myNwall = Project3D.DesignSections(nSectionCur).GetWallSection(0, Project3D)
            Pass_SelectedCrews_ToBasicCost(m1, X, myNwall, TEAM, Project3D.DEEP_COST(0))

        Catch ex As Exception

        End Try

        ' getVALS1 is set and the form is hidden even if every pass above threw, because each
        ' exception is caught and ignored.
        getVALS1 = True
        Me.Hide()
    End Sub

    Private Sub InitFormLocale()
        Dim f As Form = Me
        ' Hands the form itself to the shared localization routine.
        MOD_Localization.InitFormLocale(f)
    End Sub

    Public Sub Form_loading(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Sets the voice-off flag while this form is open. The VisibleChanged handler resets it
        ' when the form hides.
        MOD_DeepSpeech.VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' The flag is cleared only when the form becomes hidden; showing the form again does not
        ' touch it here.
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
