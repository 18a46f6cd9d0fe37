' Collects an average SPT blow count, effective vertical stress and hammer efficiency, and shows
' an N60 estimate from one of two correlations. The full constructor fills the text boxes, checks
' a radio button and opens the form modally. Checking that button raises its CheckedChanged
' handler, which calls UpdateEqN60 to work out and display the estimate. Each field's Validating
' handler checks the input and Validated recomputes, so the shown N60 follows every accepted edit.
' After the form hides, the caller reads Result and N60.
Imports System.ComponentModel

Namespace DEEPEX2014
Public NotInheritable Class ESTform_N60
    ''' <summary>
    ''' Output for the caller: the N60 read back from TXT_n60 when OK is pressed, or 0.0 if that
    ''' text does not convert.
    ''' </summary>
    Public N60 As Double
    Public Result As Boolean
    Public SVE As Double
    Public n As Double
    Public nSPT As Double
    Public MyU As Integer
    ''' <summary>
    ''' Selected correlation: 1 matches RB_Liao and 2 matches RB_Jamiolkowski. UpdateEqN60 treats
    ''' any other value as no calculation.
    ''' </summary>
    Dim myMethod As Integer = 0


    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' Questa chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        InitFormLocale()
        ' This constructor only builds and registers the form. It neither fills the fields nor
        ' shows the dialog.
        AddControlFormToXml(Me, xDoc, node)

    End Sub


    Sub New(ByVal NSPT1 As Double, ByVal EQ As Integer, ByVal MyResult As Boolean, _
            ByVal SVE1 As Double, ByVal n1 As Double, ByVal MyU1 As Integer)
        ' Questa chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()

        InitFormLocale()
        nSPT = NSPT1
        SVE = SVE1
        n = n1
        ' Aggiungere il codice di inizializzazione dopo la chiiamata a InitializeComponent
        TXT_SptAve.Text = nSPT
        TXT_n.Text = n
        TXT_SVE.Text = SVE
        LAB_S6.Text = Project3D.GeneralInfo.UnitS
        MyU = Project3D.GeneralInfo.UnitSystem
        ' EQ of 1, 0 or below gives method 1. A value above 2 is stored, but no radio button is
        ' checked, so no estimate is made at start-up.
        If EQ <= 1 Then
            myMethod = 1
        Else
            myMethod = EQ
        End If
        Select Case myMethod
            Case 1
                RB_Liao.Checked = True
            Case 2
                RB_Jamiolkowski.Checked = True
        End Select

        ' Blocks until OK or cancel calls Hide, so Result and N60 are already set when New
        ' returns.
        Me.ShowDialog()

    End Sub
    Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Result = True

        Try
            N60 = TXT_n60.Text
        Catch ex As Exception
            N60 = 0.0
        End Try
        Me.Hide()
    End Sub


    Private Sub RibbonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton1.Click
        ' Cancel path: Result stays False and N60 is left unchanged.
        Result = False
        Me.Hide()
    End Sub


    Private Sub RB_Liao_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Liao.CheckedChanged

        ' Re-reads all three boxes rather than trusting the fields, because a box may have been
        ' edited before this event fired.
        nSPT = TXT_SptAve.Text
        SVE = TXT_SVE.Text
        n = TXT_n.Text
        myMethod = 1
        UpdateEqN60(1, nSPT, n, SVE, MyU)

    End Sub

    Private Sub RB_Jamiolkowski_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Jamiolkowski.CheckedChanged

        nSPT = TXT_SptAve.Text
        SVE = TXT_SVE.Text
        n = TXT_n.Text
        myMethod = 2
        UpdateEqN60(2, nSPT, n, SVE, MyU)
    End Sub
    ''' <summary>
    ''' nSPT1 is ByRef Integer, so the Double blow count is rounded before the correlation. For
    ''' example, 12.5 becomes 12 under banker's rounding.
    ''' </summary>
    Private Sub UpdateEqN60(ByVal Method1 As Integer, ByRef nSPT1 As Integer, _
                            ByVal n1 As Double, ByVal SVE As Double, ByVal MyU As Integer)
        LAB_N.Text = Math.Round(nSPT1, 0)
        Dim MyDiscarded As Double
        Dim MyN60 As Double
        Dim expn As Double
        ' Any exception from either correlation is swallowed. MyN60, MyDiscarded and expn then
        ' stay 0 and are shown as 0.
        Try
            Select Case Method1

                Case 1
                    MyN60 = Soil_EST_N60_LiaoWhitman(nSPT1, SVE, n1, MyU, MyDiscarded)
                    expn = 0.5
                Case 2
                    MyN60 = Soil_EST_N60_Jamiolkowski(nSPT1, SVE, n1, MyU, MyDiscarded)
                    expn = 0.58
            End Select
        Catch ex As Exception
        End Try

        LAB_R1.Text = Math.Round(n1, 1) & "/60"
        ' MyDiscarded is an output of the correlation call, shown as a ratio over the effective
        ' stress.
        LAB_R2.Text = Math.Round(MyDiscarded, 1) & "/" & Math.Round(SVE, 1)
        LAB_EXP.Text = expn
        TXT_n60.Text = Math.Round(MyN60, 0)
    End Sub

    Private Sub TXT_SVeff_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_SVE.Validated


        ErrorProvider1.SetError(CType(sender, Control), "")

        nSPT = TXT_SptAve.Text
        SVE = TXT_SVE.Text
        n = TXT_n.Text
        UpdateEqN60(myMethod, nSPT, n, SVE, MyU)

    End Sub

    Private Sub TXT_SVeff_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_SVE.Validating
        ' A failed check cancels validation, which keeps focus in the box and shows the message
        ' beside it.
        Try

            GetTextBox(sender, 0, True, SVE, True)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_nSPT_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_SptAve.Validated

        ErrorProvider1.SetError(CType(sender, Control), "")
        ' Reached only after validation passes. It clears the error and recomputes with the
        ' current method.
        nSPT = TXT_SptAve.Text
        SVE = TXT_SVE.Text
        n = TXT_n.Text
        UpdateEqN60(myMethod, nSPT, n, SVE, MyU)

    End Sub

    Private Sub TXT_nSPT_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_SptAve.Validating
        Try

            GetTextBox(sender, 0, True, nSPT, True)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), "Average SPT must be 0 or greater")
        End Try
    End Sub

    Private Sub TXT_nHAMMER_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_n.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        nSPT = TXT_SptAve.Text
        SVE = TXT_SVE.Text
        n = TXT_n.Text
        UpdateEqN60(myMethod, nSPT, n, SVE, MyU)
    End Sub

    Private Sub TXT_nHammer_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_n.Validating
        Try
            Dim msg As String

            GetTextBox(sender, 0, True, n, True)
            ' Caps at 100 and then offers 65 for anything outside 50 to 75. For example, 120
            ' becomes 100, the user is prompted, and Yes gives 65.
            n = Math.Min(n, 100)
            If n < 50 Or n > 75 Then
                msg = "Hammer efficiency is typically 65%" & vbCrLf
                msg = msg & "Would you like to use 65%?"

                If MsgBox(msg, MsgBoxStyle.YesNo, "Warning: Suggested Value.") = MsgBoxResult.Yes Then
                    n = 65.0
                End If

            End If
            ' Writes back the capped or replaced value so the box matches n before Validated
            ' re-reads it.
            TXT_n.Text = n

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try

    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub


End Class
End Namespace
