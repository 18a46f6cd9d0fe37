' Event handlers for a soil-properties form that estimate parameters from correlations and store
' the results in the selected soil. Buttons open context menus placed just to the right of
' themselves. The menu-item handlers first check that a prerequisite text box holds a non-negative
' number, then either open an estimate dialog or call a correlation function directly. The result
' goes into MySoils at SoilList1.SelectedIndex + 1 and back into the text boxes. The three bond
' buttons set the shared Bond_TYPE before opening CNTM_Bond, and that value decides which bond
' field the bond menu items fill.
Imports System.Windows.Forms.ListBox
Imports POSTFORMS.Resources
Imports ELEGANT.UI.FORM.STYLE.MODERN
Imports System.Windows.Forms.DataVisualization.Charting
Imports ELEGANT.UI

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets both estimate tags to 2 before the menu opens, so the handlers behind CNTM_EstKa read
    ''' that value. The menu's X is the tab control's X plus the button's X and width plus 2, which
    ''' puts it just right of the button: a tab at 10 and a button at 100 that is 30 wide give 142.
    ''' Y adds the offsets of the nested group boxes plus 23. Errors from showing the menu are
    ''' ignored.
    ''' </summary>
    Private Sub BTN_KaP_Est_Click(sender As Object, e As EventArgs) Handles BTN_KaP_Est.Click
        kP_EstimateTag = 2
        kA_EstimateTag = 2
        Dim X As Integer
        Dim Y As Integer
        X = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Y = TabControl1.Location.Y + GRB_advancedKp.Location.Y + GRB_Springs.Location.Y + sender.location.y + 23
        Try
            CNTM_EstKa.Show(Me, X, Y)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTN_n60Calculate_Click(sender As Object, e As EventArgs) Handles BTN_n60Calculate.Click
        Dim X As Integer
        Dim Y As Integer
        ' Coordinates are relative to this form, as Show(Me, X, Y) expects, so every enclosing
        ' container's offset has to be added.
        X = TabControl2.Location.X + EfgGroupBox1.Location.X + sender.location.x + 2 + sender.width
        Y = TabControl2.Location.Y + EfgGroupBox1.Location.Y + sender.location.y + 23
        Try
            CNTM_n60.Show(Me, X, Y)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Tool_n60Calc_Click(sender As Object, e As EventArgs) Handles Tool_n60Calc.Click
        Dim iii As Integer
        Dim Nspt As Double
        Dim n As Double
        Dim sig_ve As Double
        Dim M1 As String = ""
        Dim M2 As String = "To use this correlation estimate you must first specify Nspt." & vbNewLine
        Dim M3 As String = "Hammer efficiency missing."
        Dim M4 As String = "Vertical effective stress missing."
        ' iii counts how many inputs have passed. The catch block uses it to pick the message
        ' already loaded into M1 and the box to focus. For example, a valid Nspt with hammer text
        ' "abc" fails at the conversion with iii = 2, shows the hammer message and focuses
        ' TXT_nHammer.
        iii = 1

        Try
            M1 = M2
            ' Assigning text to a Double converts it implicitly, so non-numeric text throws just
            ' as a negative value does below.
            Nspt = TXT_SPTave.Text
            If Nspt < 0 Then Throw New Exception
            iii = 2

            M1 = M3
            n = TXT_nHammer.Text
            If n < 0 Then Throw New Exception
            iii = 3

            M1 = M4
            sig_ve = TXT_SVeff.Text
            If sig_ve < 0 Then Throw New Exception
            iii = 4
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If iii = 1 Then TXT_SPTave.Focus()
            If iii = 2 Then TXT_nHammer.Focus()
            If iii = 3 Then TXT_SVeff.Focus()
        End Try
        ' Only a full pass (iii = 4) goes on to the dialog; the catch block does not leave the
        ' method by itself.
        If iii < 4 Then Exit Sub

        Dim ii As Integer
        Dim Booleano As Boolean

        Booleano = False
        Try
            ' The list is zero-based and MySoils is indexed from 1 here, so the first list entry
            ' maps to MySoils(1). With nothing selected this gives 0.
            ii = SoilList1.SelectedIndex + 1

            Dim ESTform As ESTform_N60

            ' Result is read right after construction with no Show call here. The user's accept or
            ' cancel is therefore settled inside the constructor.
            ESTform = New ESTform_N60(Nspt, 1, Booleano, sig_ve, n, Project3D.GeneralInfo.UnitSystem)
            If ESTform.Result = True Then
                Try
                    ' All four values are taken back from the dialog, since the user may have
                    ' edited the inputs as well as the computed N60.
                    MySoils(ii).nSPT = ESTform.nSPT
                    MySoils(ii).nHammer = ESTform.n
                    MySoils(ii).SVeff = ESTform.SVE
                    MySoils(ii).N60 = ESTform.N60
                    TXT_N60.Text = ESTform.N60
                    TXT_SVeff.Text = ESTform.SVE
                    TXT_nHammer.Text = ESTform.n
                    TXT_SPTave.Text = ESTform.nSPT
                Catch ex As Exception

                End Try
            End If
            ESTform.Dispose()


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Validates PL, opens the bond dialog with all three flags False, then writes the accepted
    ''' bond into the field chosen by Bond_TYPE. The PL value is passed back through
    ''' TEXT_ReturnParameterWhenDifferent.
    ''' </summary>
    Private Sub FromGraphsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromGraphsToolStripMenuItem.Click
        Dim PL, Bond As Double
        Dim M1 As String = ""
        Dim M2 As String = ""

        Dim Z As Integer = 1
        M2 = "To use this correlation estimate you must first specify Pl" & vbNewLine
        Try
            M1 = M2
            PL = TXT_PL.Text
            If PL < 0 Then Throw New Exception
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            ' Z is still 1 here, so the PL box is always the one focused.
            If Z = 1 Then TXT_PL.Focus()
            Exit Sub
        End Try

        Try
            ' A non-numeric bond box leaves Bond at 0 as the dialog's starting value, rather than
            ' raising an error.
            If IsNumeric(TXT_Bond.Text) Then Bond = TXT_Bond.Text

            Dim ESTform As ESTform_TiebackBond

            ESTform = New ESTform_TiebackBond(Bond, PL, False, False, False)
            If ESTform.Result = True Then
                Z = SoilList1.SelectedIndex + 1
                ' Bond_TYPE was set by whichever of the three bond buttons opened CNTM_Bond. Any
                ' other value writes no bond.
                Select Case Bond_TYPE
                    Case Bond_TYPE_TIEBACKS
                        MySoils(Z).Bond = ESTform.MyQS
                        TXT_Bond.Text = MySoils(Z).Bond
                    Case Bond_TYPE_NAILS
                        MySoils(Z).BondNails = ESTform.MyQS
                        TXT_BondNails.Text = MySoils(Z).BondNails
                    Case Bond_TYPE_CONCRETEWALLS
                        MySoils(Z).BondConcreteWalls = ESTform.MyQS
                        TXT_BondWalls.Text = MySoils(Z).BondConcreteWalls
                End Select
                ' The stored PL is replaced by the helper's return value, given the current PL,
                ' the dialog's PL, a label and the stress unit.
                MySoils(Z).PL = TEXT_ReturnParameterWhenDifferent(MySoils(Z).PL, ESTform.MyPL,
                                                                  "pressuremeter PL", Project3D.GeneralInfo.UnitFy)
                TXT_PL.Text = MySoils(Z).PL
            End If
            ESTform.Dispose()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the graph-based estimate, but the dialog is opened with flags True, True,
    ''' False.
    ''' </summary>
    Private Sub FromBustamente_Click(sender As Object, e As EventArgs) Handles FromBustamante.Click
        Dim PL, Bond As Double
        Dim M1 As String = ""
        Dim M2 As String = ""

        Dim Z As Integer = 1
        M2 = "To use this correlation estimate you must first specify Pl" & vbNewLine
        Try
            M1 = M2
            PL = TXT_PL.Text
            If PL < 0 Then Throw New Exception
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If Z = 1 Then TXT_PL.Focus()
            Exit Sub
        End Try

        Try
            If IsNumeric(TXT_Bond.Text) Then Bond = TXT_Bond.Text

            Dim ESTform As ESTform_TiebackBond

            ESTform = New ESTform_TiebackBond(Bond, PL, True, True, False)
            If ESTform.Result = True Then
                Z = SoilList1.SelectedIndex + 1
                Select Case Bond_TYPE
                    Case Bond_TYPE_TIEBACKS
                        MySoils(Z).Bond = ESTform.MyQS
                        TXT_Bond.Text = MySoils(Z).Bond
                    Case Bond_TYPE_NAILS
                        MySoils(Z).BondNails = ESTform.MyQS
                        TXT_BondNails.Text = MySoils(Z).BondNails
                    Case Bond_TYPE_CONCRETEWALLS
                        MySoils(Z).BondConcreteWalls = ESTform.MyQS
                        TXT_BondWalls.Text = MySoils(Z).BondConcreteWalls
                End Select
                MySoils(Z).PL = TEXT_ReturnParameterWhenDifferent(MySoils(Z).PL, ESTform.MyPL,
                                                                  "pressuremeter PL", Project3D.GeneralInfo.UnitFy)
                TXT_PL.Text = MySoils(Z).PL
            End If
            ESTform.Dispose()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Computes the bond directly from PL with no dialog. The stored PL is left unchanged.
    ''' </summary>
    Private Sub FHWA2003PressuremeterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FHWA2003PressuremeterToolStripMenuItem.Click
        Dim PL, Bond As Double
        Dim M1 As String = ""
        Dim M2 As String = ""

        Dim Z As Integer = 1
        M2 = "To use this correlation estimate you must first specify Pl" & vbNewLine
        Try
            M1 = M2
            PL = TXT_PL.Text
            If PL < 0 Then Throw New Exception
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If Z = 1 Then TXT_PL.Focus()
            Exit Sub
        End Try

        Try
            Bond = Soil_EST_BondPL_FHWA2003(PL, Project3D.GeneralInfo.UnitSystem)
            ' Rounds to the number of decimals in the unit table entry at UnitSystem - 1; for
            ' example, UnitSystem 1 reads entry 0.
            Bond = Math.Round(Bond, UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).rfc)
            Z = SoilList1.SelectedIndex + 1
            Select Case Bond_TYPE
                Case Bond_TYPE_TIEBACKS
                    MySoils(Z).Bond = Bond
                    TXT_Bond.Text = MySoils(Z).Bond
                Case Bond_TYPE_NAILS
                    MySoils(Z).BondNails = Bond
                    TXT_BondNails.Text = MySoils(Z).BondNails
                Case Bond_TYPE_CONCRETEWALLS
                    MySoils(Z).BondConcreteWalls = Bond
                    TXT_BondWalls.Text = MySoils(Z).BondConcreteWalls
            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same dialog flow, with only the third flag set.
    ''' </summary>
    Private Sub XP94240FrancesoilNailsgravityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XP94240FrancesoilNailsgravityToolStripMenuItem.Click
        Dim PL, Bond As Double
        Dim M1 As String = ""
        Dim M2 As String = ""

        Dim Z As Integer = 1
        M2 = "To use this correlation estimate you must first specify Pl" & vbNewLine
        Try
            M1 = M2
            PL = TXT_PL.Text
            If PL < 0 Then Throw New Exception
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If Z = 1 Then TXT_PL.Focus()
            Exit Sub
        End Try

        Try
            If IsNumeric(TXT_Bond.Text) Then Bond = TXT_Bond.Text

            Dim ESTform As ESTform_TiebackBond


            ESTform = New ESTform_TiebackBond(Bond, PL, False, False, True)
            If ESTform.Result = True Then
                Z = SoilList1.SelectedIndex + 1
                Select Case Bond_TYPE
                    Case Bond_TYPE_TIEBACKS
                        MySoils(Z).Bond = ESTform.MyQS
                        TXT_Bond.Text = MySoils(Z).Bond
                    Case Bond_TYPE_NAILS
                        MySoils(Z).BondNails = ESTform.MyQS
                        TXT_BondNails.Text = MySoils(Z).BondNails
                    Case Bond_TYPE_CONCRETEWALLS
                        MySoils(Z).BondConcreteWalls = ESTform.MyQS
                        TXT_BondWalls.Text = MySoils(Z).BondConcreteWalls
                End Select
                MySoils(Z).PL = TEXT_ReturnParameterWhenDifferent(MySoils(Z).PL, ESTform.MyPL,
                                                                  "pressuremeter PL", Project3D.GeneralInfo.UnitFy)
                TXT_PL.Text = MySoils(Z).PL
            End If
            ESTform.Dispose()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the four menu items. Each item's Tag is passed to the correlation to
    ''' select its variant.
    ''' </summary>
    Private Sub Q1FASCICULE62FrancePressuremeterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Q1FASCICULE62FrancePressuremeterToolStripMenuItem.Click, Q2FASCICULE62FrancePressuremeterToolStripMenuItem.Click, Q3FASCICULE62FrancePressuremeterToolStripMenuItem.Click, Q4FASCICULE62FrancePressuremeterToolStripMenuItem.Click
        Dim PL, Bond As Double
        Dim M1 As String = ""
        Dim M2 As String = ""

        Dim Z As Integer = 1
        M2 = "To use this correlation estimate you must first specify Pl" & vbNewLine
        Dim tag As Integer
        Try
            M1 = M2
            PL = TXT_PL.Text
            If PL < 0 Then Throw New Exception
            ' The Tag is read inside the validation Try. A Tag that cannot convert to Integer
            ' therefore shows the missing-PL message too.
            tag = sender.tag
        Catch ex As Exception
            MsgBox(M1, vbOKOnly, "Warning: Parameter Missing")
            TabControl2.SelectTab(0)
            If Z = 1 Then TXT_PL.Focus()
            Exit Sub
        End Try

        Try
            Bond = Soil_EST_BondPL_FranceProject62(PL, Project3D.GeneralInfo.UnitSystem, tag)
            Bond = Math.Round(Bond, UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).rfc)
            Z = SoilList1.SelectedIndex + 1
            Select Case Bond_TYPE
                Case Bond_TYPE_TIEBACKS
                    MySoils(Z).Bond = Bond
                    TXT_Bond.Text = MySoils(Z).Bond
                Case Bond_TYPE_NAILS
                    MySoils(Z).BondNails = Bond
                    TXT_BondNails.Text = MySoils(Z).BondNails
                Case Bond_TYPE_CONCRETEWALLS
                    MySoils(Z).BondConcreteWalls = Bond
                    TXT_BondWalls.Text = MySoils(Z).BondConcreteWalls
            End Select
            ' After the Select, the tieback bond box is refreshed from the stored tieback bond,
            ' whichever bond field was written.
            TXT_Bond.Text = MySoils(Z).Bond
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selects tieback bonds for the shared bond menu. Here Y adds no group-box offset, unlike the
    ''' two handlers below.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9N.Click
        Bond_TYPE = Bond_TYPE_TIEBACKS
        Dim X As Integer
        Dim Y As Integer
        X = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Y = TabControl1.Location.Y + sender.location.y + 23
        Try
            CNTM_Bond.Show(Me, X, Y)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Selects nail bonds. The menu is placed lower by the GRB_SoilNails2 offset.
    ''' </summary>
    Private Sub Button9N_Click(sender As Object, e As EventArgs) Handles Button9N2.Click
        Bond_TYPE = Bond_TYPE_NAILS
        Dim X As Integer
        Dim Y As Integer
        X = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Y = TabControl1.Location.Y + GRB_SoilNails2.Location.Y + sender.location.y + 23
        Try
            CNTM_Bond.Show(Me, X, Y)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Selects concrete-wall bonds and uses the same position rule as the nails button.
    ''' </summary>
    Private Sub Button9N3_Click(sender As Object, e As EventArgs) Handles Button9N3.Click
        Bond_TYPE = Bond_TYPE_CONCRETEWALLS
        Dim X As Integer
        Dim Y As Integer
        X = TabControl1.Location.X + sender.location.x + 2 + sender.width
        Y = TabControl1.Location.Y + GRB_SoilNails2.Location.Y + sender.location.y + 23
        Try
            CNTM_Bond.Show(Me, X, Y)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Estimates E from relative density. It runs only when the first soil type and the second
    ''' model entry are selected; otherwise it explains why and exits.
    ''' </summary>
    Private Sub EFromDRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EFromDRToolStripMenuItem.Click
        Dim str As String = ""
        Dim J As Integer
        str = ""
        Dim ErrMsgTitle As String = "Warning: Parameter Missing"
        Try
            If CBX_SoilType.SelectedIndex <> 0 Then
                str = "Correlation only available for sands."
                MsgBox(str, , "Warning: No available correlation.")
                Exit Sub
            End If
            If LST_Model.SelectedIndex <> 1 Then
                str = "Correlation only available for exponential model."
                MsgBox(str, , "Warning: No available correlation.")
                Exit Sub
            End If
            ' J marks which input is being read (1 for DR, 2 for E) so the catch block can focus
            ' the failing box.
            J = 1
            str = "To use this correlation estimate you must first specify" & vbNewLine
            str = str & "DR = Relative Density in the Test Results."

            Dim DR As Double
            Dim ELOAD As Double

            DR = TXT_DR.Text
            ' DR must be strictly positive, unlike the other inputs here, which only reject
            ' negatives.
            If DR <= 0 Then Throw New Exception
            str = "E missing."
            J = 2
            ' The E text must also convert, so a non-numeric E box stops the estimate with the "E
            ' missing." message.
            ELOAD = TXT_Eload.Text

            Dim ESTform As ESTform_EloadomDR
            ESTform = New ESTform_EloadomDR(DR, ELOAD)

            ' J is reused here as the soil index. Any later error is still handled by the catch
            ' block, which reads J for focusing.
            J = SoilList1.SelectedIndex + 1
            If ESTform.Result = True Then
                MySoils(J).E = ESTform.Eload
                ' DR is stored through the same helper used for PL, with "%" passed as the unit.
                MySoils(J).DR = TEXT_ReturnParameterWhenDifferent(MySoils(J).DR, ESTform.DR,
                                                                  "DR", "%")
                TXT_Eload.Text = MySoils(J).E
                TXT_DR.Text = MySoils(J).DR
            End If
            ESTform.Dispose()
        Catch ex As Exception
            MsgBox(str, , ErrMsgTitle)
            If J = 1 Then TXT_DR.Focus()
            If J = 2 Then TXT_Eload.Focus()
        End Try
    End Sub

End Class
End Namespace
