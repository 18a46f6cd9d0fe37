' Event handlers for a soil-properties form that fill in soil parameters from preset values and
' correlations. Most handlers work on the soil selected in SoilList1, reaching it as
' MySoils(SelectedIndex + 1), write the new value into that entry and mirror it into the matching
' text box. The estimate buttons only pop up context menus at computed form coordinates, and each
' menu item's Tag carries the preset number that its click handler reads and converts to Double.
' Larger estimates open dialog forms that take the current values and, when their Result is true,
' hand back new ones. Copy and Paste share CopySoilIndex, so one soil's properties can be applied
' to another.
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports MathNet.Numerics.Interpolation

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form


    '======================================================================================================================
    '                                   ESTIMATE Eu from Ko and Su
    '======================================================================================================================
    Private Sub EuSuWithPIOCRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EuSuWithPIOCRToolStripMenuItem.Click
        Dim Su As Double
        Dim OCR As Double
        Dim PIind As Double
        Dim DetailError As String = ""
        Dim ErrMsg As String
        Dim ErrMsg1 As String
        ' ErrNumber records which input is being checked (1 Su, 2 OCR, 3 PI), so the Catch block
        ' can focus the matching text box.
        Dim ErrNumber As Integer = 1
        Dim probname As String = "Warning: Parameter Missing"

        ErrMsg1 = "To use this correlation estimate you must first specify Su, PI." & vbCrLf
        ErrMsg = "Su = Undrained Shear Strength in General Tab missing."
        Try
            ' DetailError is set before each parse, so whichever conversion or range check throws,
            ' the Catch block shows the message for that input.
            DetailError = ErrMsg1 & ErrMsg
            ' The text is converted implicitly to Double, so an empty or non-numeric box throws
            ' here and is reported as missing, just like a value of zero or less.
            Su = TXT_Su.Text
            If Su <= 0 Then
                Throw New Exception
            End If
            ErrMsg = "OCR = Overconsolidation Ratio in Test Results missing."
            ErrNumber = 2
            DetailError = ErrMsg1 & ErrMsg
            OCR = TXT_OCR.Text
            ' OCR below 1 is rejected. An overconsolidation ratio of 1 (normally consolidated) is
            ' the smallest value accepted.
            If OCR < 1.0 Then Throw New Exception

            ErrMsg = "PI = Plasticity Index in Test Results missing."
            ErrNumber = 3
            DetailError = ErrMsg1 & ErrMsg
            PIind = TXT_PIindex.Text
            ' Zero is a valid plasticity index; only negative values fail.
            If PIind < 0 Then Throw New Exception

            ' From here on ErrNumber holds the 1-based soil index, not an error code.
            ErrNumber = SoilList1.SelectedIndex + 1
            ' The dialog gets the stored Su scaled by ConvC, while OCR and PI come straight from
            ' the text boxes. For example, with ConvC = 2 a stored Su of 50 reaches the form as
            ' 100.
            Dim SuValue As Double = MySoils(ErrNumber).Su * Project3D.GeneralInfo.ConvC
            Dim EuValue As Double = MySoils(ErrNumber).Eu
            Dim form As New ESTform_EU_OCR_PI(OCR, EuValue, PIind, SuValue)
            With form
                If .Result Then
                    ' Dividing by ConvC undoes the scaling applied when the form was opened, so a
                    ' returned 100 is stored as 50 again. Negative results are clamped to 0 first.
                    MySoils(ErrNumber).Su = Math.Max(.Su, 0.0) / Project3D.GeneralInfo.ConvC
                    MySoils(ErrNumber).OCR = .OCR
                    MySoils(ErrNumber).Eu = .Eu
                    ' The text boxes are refreshed from the MySoils entry, so they show the values
                    ' just stored.
                    TXT_Su.Text = MySoils(ErrNumber).Su
                    TXT_OCR.Text = MySoils(ErrNumber).OCR
                    TXT_Eu.Text = MySoils(ErrNumber).Eu
                End If
            End With
        Catch ex As Exception
            MsgBox(DetailError, vbOKOnly, probname)
            TabControl2.SelectTab(0)
            If ErrNumber = 1 Then TXT_Su.Focus()
            If ErrNumber = 2 Then TXT_OCR.Focus()
            If ErrNumber = 3 Then TXT_PIindex.Focus()
        End Try
    End Sub

    Private Sub BTN_EST_EU_Click(sender As Object, e As EventArgs) Handles BTN_EST_EU.Click
        ' Only soil type index 1, which the messages call clays, gets the Eu correlation menu. Any
        ' other type gets a warning instead.
        If CBX_SoilType.SelectedIndex = 1 Then
            CNTM_Eu.Show(Me, 30 + BTN_EST_EU.Left + BTN_EST_EU.Width + 95, GRB_SimpleClay.Top + BTN_EST_EU.Top + 165)
        Else
            Dim Msg As String
            Dim probname As String
            ' LangNumber 1 selects the Italian-language warning; any other value gets the English
            ' one.
            If LangNumber = 1 Then
                probname = MyProgName & ":  Avviso"
                Msg = "Correlazione disponibile solo per le argille."
            Else
                probname = "Warning: Not Available"
                Msg = "Graph available only for Clays."
            End If
            MsgBox(Msg, vbOKOnly, probname)
        End If

    End Sub

    '=====================================================================
    '                SOIL PROPERTIES FROM GRAPHS
    '=====================================================================

    Private Sub SandLooseV04ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        SandLooseV04ToolStripMenuItem.Click, SandMEDV035ToolStripMenuItem.Click, SandDenseV030ToolStripMenuItem.Click, SiltV0325ToolStripMenuItem.Click
        Try
            Dim Index As Integer = SoilList1.SelectedIndex + 1
            ' The preset Poisson ratio lives in the clicked menu item's Tag. A non-numeric Tag
            ' makes the conversion throw, and the empty Catch leaves the soil unchanged.
            Dim value As Double = sender.tag
            MySoils(Index).v = value
            '== update screen
            TXT_v.Text = value
        Catch ex As Exception
        End Try


    End Sub


    '***********************************************************************************************************************
    '                POISSON RATIO CORRELATIONS
    '***********************************************************************************************************************

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim CoordX As Integer
        Dim CoordY As Integer
        ' The menu opens just to the right of the clicked button. Its position is built from the
        ' container offsets plus a fixed 2 px gap and 23 px drop.
        CoordX = TabControl1.Location.X + sender.location.x + 2 + sender.width
        CoordY = TabControl1.Location.Y + GRBSoilData.Location.Y + sender.location.y + 23
        ' Soil type indexes 0, 2 and 3 share the general Poisson menu and index 1 gets the clay
        ' menu. Any other type opens no menu at all.
        If (CBX_SoilType.SelectedIndex = 0 Or CBX_SoilType.SelectedIndex = 2 Or CBX_SoilType.SelectedIndex = 3) Then
            CNTM_Poisson.Show(Me, CoordX, CoordY)
        End If
        If (CBX_SoilType.SelectedIndex = 1) Then
            CNTM_PoissonClay.Show(Me, CoordX, CoordY)
        End If

    End Sub


    Private Sub ClaySoftV04ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        ClaySoftV04ToolStripMenuItem.Click, ClayMediumV035ToolStripMenuItem.Click, ClayHardV025ToolStripMenuItem.Click, ClayMediumV030ToolStripMenuItem.Click, ClaySaturatedV05ToolStripMenuItem.Click
        Try
            Dim TagValue As Double
            Dim NN As Integer = SoilList1.SelectedIndex + 1
            ' Same Tag-driven preset as the sand and silt handler, stored in the same field v.
            TagValue = sender.tag
            MySoils(NN).v = TagValue
            '== update screen
            TXT_v.Text = TagValue
        Catch ex As Exception

        End Try

    End Sub

    '***********************************************************
    '              HYDRAULIC CONDUCTIVITY Ky
    '***********************************************************

    Private Sub Gravel001CmsecToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        Gravel001CmsecToolStripMenuItem.Click, SanToolStripMenuItem.Click, FineSand0001CmsecToolStripMenuItem.Click, SiltKz105CmsecToolStripMenuItem.Click, SiltyClayKz107CmsecToolStripMenuItem.Click, ClayKz108CmsecToolStripMenuItem.Click

        Try
            ' Tags hold permeability in cm/s. For example, a tag of 1E-8 becomes 1E-10 m/s after
            ' the 0.01 factor.
            Dim Value As Double = sender.tag
            Dim conv As Double = 0.01 'convert cm/s to m/s
            Value = Value * conv
            ' Unit system 2 keeps the m/s value unscaled. Any other system is rescaled by the
            ' ratio of the length factors of UnitConvert(1) and the current system's entry.
            If Project3D.GeneralInfo.UnitSystem <> 2 Then
                Value *= UnitConvert(1).L / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).L
            End If
            ' Rounding to 12 decimals removes floating-point noise while keeping very small values
            ' such as 1E-10.
            Value = Math.Round(Value, 12)
            Dim Index As Integer = SoilList1.SelectedIndex + 1
            ' The value is stored as Kz but shown in TXT_Ky, which the Kx multipliers below read
            ' back.
            MySoils(Index).Kz = Value
            '== update screen
            TXT_Ky.Text = Value
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2N.Click
        Dim CoordX As Integer
        Dim CoordY As Integer
        CoordX = TabControl1.Location.X + sender.location.x + 2 + sender.width
        ' The menu is positioned like the other estimate buttons, but vertically relative to
        ' GroupBox10.
        CoordY = TabControl1.Location.Y + GroupBox10.Top + sender.location.y + 23
        CNTM_EST_Kz.Show(Me, CoordX, CoordY)
    End Sub


    '*****************************************************
    '              SUBROUTINE EVENTI TOOLSTRIP MENU 
    '*****************************************************
    Private Sub Kx3KzToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        KxKzToolStripMenuItem.Click, Kx3KzToolStripMenuItem.Click
        Try
            ' Kx is derived from the text currently in TXT_Ky, not from MySoils, so Ky must
            ' already be filled in. An empty box throws and nothing changes.
            Dim kZ As Double = TXT_Ky.Text
            Dim Multp As Double = sender.tag
            ' The Tag holds the anisotropy multiplier. For example, Ky = 2E-6 with a tag of 3
            ' gives Kx = 6E-6.
            Dim Value As Double = kZ * Multp
            Value = Math.Round(Value, 12)
            Dim Index As Integer = SoilList1.SelectedIndex + 1
            MySoils(Index).Kx = Value
            '== update screen
            TXT_kx.Text = Value
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1N.Click
        Dim CoordX As Integer
        Dim CoordY As Integer
        CoordX = TabControl1.Location.X + sender.location.x + 2 + sender.width
        CoordY = TabControl1.Location.Y + GroupBox10.Top + sender.location.y + 23
        CNTM_EST_Kx.Show(Me, CoordX, CoordY)
    End Sub

    '***********************************************************
    '                   YOUNG's MODULUS
    '***********************************************************

    Private Sub EFromNsptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EFromNsptToolStripMenuItem.Click
        Dim ErrMsg As String = ""
        Dim probname As String
        probname = "Warning: No Correlation."
        ' Nspt correlations for E are refused for soil type indexes 1, 2 and 5, which the messages
        ' call clays, silts and rocks.
        If CBX_SoilType.SelectedIndex = 1 Then
            ErrMsg = "No correlations are available for Clays and Nspt."
            MsgBox(ErrMsg, vbOKOnly, probname)
            Exit Sub
        End If

        If CBX_SoilType.SelectedIndex = 2 Then
            ErrMsg = "No correlations are available for Silts and Nspt."
            MsgBox(ErrMsg, vbOKOnly, probname)
            Exit Sub
        End If

        If CBX_SoilType.SelectedIndex = 5 Then
            ErrMsg = "No correlations are available for Rocks and Nspt."
            MsgBox(ErrMsg, vbOKOnly, probname)
            Exit Sub
        End If

        Try
            Dim NN As Integer
            NN = SoilList1.SelectedIndex + 1
            ' The dialog starts from the soil's current Nspt, E and Poisson ratio. Nothing is
            ' written back unless it reports Result as true.
            Dim EvcNsptForm As New ESTform_EvcNspt(MySoils(NN).nSPT, MySoils(NN).E, MySoils(NN).v)
            With EvcNsptForm
                If .Result Then
                    ' The returned Nspt goes through TEXT_ReturnParameterWhenDifferent, together
                    ' with a label and unit text, before it is stored.
                    MySoils(NN).nSPT = TEXT_ReturnParameterWhenDifferent(MySoils(NN).nSPT, .Nspt, "Nspt", " counts")
                    MySoils(NN).E = .EVC
                    '== UPDATE SCREEN
                    TXT_Eload.Text = MySoils(NN).E
                    TXT_SPTave.Text = MySoils(NN).nSPT
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub EFromQcToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EFromQcToolStripMenuItem.Click
        Dim ErrMsg As String = ""
        Dim probname As String
        probname = "Warning: No Correlation."
        ' The cone correlation is blocked only for soil type index 5 (rocks). All other types may
        ' use it.
        If CBX_SoilType.SelectedIndex = 5 Then
            ErrMsg = "No correlations are available for Rocks and Conepenetrometer."
            MsgBox(ErrMsg, vbOKOnly, probname)
            Exit Sub
        End If
        Try
            Dim NN As Integer
            NN = SoilList1.SelectedIndex + 1
            Dim EvcFromQc As New ESTform_EsoilfromQc(MySoils(NN).qC, MySoils(NN).E)
            With EvcFromQc
                If .Result Then
                    ' Qc is passed with the project's stress unit label UnitS, while Nspt uses "
                    ' counts".
                    MySoils(NN).qC = TEXT_ReturnParameterWhenDifferent(MySoils(NN).qC, .Qc, "Qc", Project3D.GeneralInfo.UnitS)
                    MySoils(NN).E = .EVC
                    '== UPDATE SCREEN
                    TXT_Eload.Text = MySoils(NN).E
                    TXT_ConeQtip.Text = MySoils(NN).qC
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub E25NsptMPaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles E25NsptMPaToolStripMenuItem.Click
        Try
            Dim NN As Integer = SoilList1.SelectedIndex + 1
            ' E is computed directly from the stored Nspt and the project unit system, with no
            ' dialog. The result is rounded to 2 decimals.
            Dim evcNspt As Double = Soil_EST_E_25NSPT(MySoils(NN).nSPT, Project3D.GeneralInfo.UnitSystem)
            MySoils(NN).E = Math.Round(evcNspt, 2)
            TXT_Eload.Text = MySoils(NN).E
        Catch ex As Exception
        End Try

    End Sub

    ' ******************************************************************
    '   EvcUT,HYDRAULIC, JANBU correlations
    ' ******************************************************************

    Private Sub BTN_EST_EloadMenu_Click(sender As Object, e As EventArgs) Handles BTN_EST_EloadMenu.Click
        ' The Eload estimate menu is offset from its button by fixed pixel amounts inside
        ' GRB_Eload.
        CNTM_EST_Evc.Show(Me, 30 + BTN_EST_EloadMenu.Left + BTN_EST_EloadMenu.Width + 95, GRB_Eload.Top + BTN_EST_EloadMenu.Top + 165)
    End Sub

    '*********************************************************************
    '*********************************************************************
    '              CORRELATIONS FOR OCR and Eur 
    '*********************************************************************
    Private Sub NCEurSandsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NCEurSandsToolStripMenuItem.Click
        Try
            Dim Index As Integer
            Dim NCEur As Double
            Index = SoilList1.SelectedIndex + 1
            ' A single preset ratio from the Tag is applied to both the unloading-reloading E
            ' ratio and the K ratio.
            NCEur = sender.tag
            MySoils(Index).rEur = NCEur
            MySoils(Index).rKur = NCEur

            Me.TXT_rEur.Text = NCEur
            Me.TXT_rKur.Text = NCEur
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OCR_EurSQRT_Click(sender As Object, e As EventArgs) Handles OCR_EurSQRT.Click
        Dim Index As Integer
        Dim OCR As Double
        Dim ErrMsg As String = ""
        Try
            Index = SoilList1.SelectedIndex + 1
            ' If OCR is empty or non-numeric, the conversion throws and the Catch asks the user to
            ' enter OCR first.
            OCR = TXT_OCR.Text
            ' Square root of OCR. For example, OCR = 4 gives ratios of 2.
            OCR = Math.Sqrt(OCR)
            ' This handler updates only the text boxes; MySoils is not changed here.
            Me.TXT_rEur.Text = OCR
            Me.TXT_rKur.Text = OCR
        Catch ex As Exception
            ErrMsg = "You must first specify OCR"
            MsgBox(ErrMsg, vbOKOnly, "Warning: Missing Parameter")
            TXT_OCR.Focus()
        End Try


    End Sub

    Private Sub Eur3XEloadToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Eur3XEloadToolStripMenuItem.Click
        Try
            Dim Index As Integer
            Dim reur As Double
            Index = SoilList1.SelectedIndex + 1
            ' Like the square-root option, this preset fills only the text boxes and leaves
            ' MySoils untouched.
            reur = sender.tag
            TXT_rEur.Text = reur
            TXT_rKur.Text = reur
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BTN_EUR_Click(sender As Object, e As EventArgs) Handles BTN_EUR.Click
        ' Left and Top are set first, but the Show call with explicit coordinates decides where
        ' the menu actually appears.
        CNTM_EST_EUR.Left = BTN_EUR.Left + BTN_EUR.Width
        CNTM_EST_EUR.Top = BTN_EUR.Top
        CNTM_EST_EUR.Show(Me, GRB_Ereload.Left + BTN_EUR.Left + BTN_EUR.Width + 125, GRB_Ereload.Top + BTN_EUR.Top + 145)
    End Sub
    Private Sub BTN_KUR_Click(sender As Object, e As EventArgs) Handles BTN_KUR.Click
        ' Both buttons open the same CNTM_EST_EUR menu, so whichever item is picked fills both
        ' rEur and rKur.
        CNTM_EST_EUR.Left = BTN_KUR.Left + BTN_KUR.Width
        CNTM_EST_EUR.Top = BTN_KUR.Top
        CNTM_EST_EUR.Show(Me, BTN_KUR.Left + BTN_KUR.Width + 125, BTN_KUR.Top + 200)
    End Sub

    ' ******************************************************************************
    '              ATMOSPHERIC PRESSURE: REFERENCE PRESSURE PA and CA
    ' ******************************************************************************

    Private Sub BTN_ATM_Click(sender As Object, e As EventArgs) Handles BTN_ATM.Click
        CNTM_ATM.Show(Me, 30 + BTN_ATM.Left + BTN_ATM.Width + 95, GRB_Eload.Top + BTN_ATM.Top + 165)
    End Sub

    Private Sub AtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AtmToolStripMenuItem.Click
        Dim Number As Double
        Try
            ' The reference pressure depends on the unit system. System 1 uses 2 and system 2 uses
            ' 98.07. Higher systems scale 98.07 by the ratio of stress factors and round to 3
            ' decimals. Any other value leaves Number at 0.
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    Number = 2
                Case 2
                    Number = 98.07
                Case Is > 2
                    Number = 98.07 * UnitConvert(1).S / UnitConvert(Project3D.GeneralInfo.UnitSystem - 1).S
                    Number = Math.Round(Number, 3)
            End Select
            Dim ID As Integer = SoilList1.SelectedIndex + 1
            ' Pa is stored in the soil and echoed into TXT_Pref.
            MySoils(ID).Pa = Number
            TXT_Pref.Text = Number
        Catch ex As Exception

        End Try

    End Sub

    '******************************************************************************
    '       SPECIFIC GRAVITY  25 CSoils model
    '******************************************************************************
    Private Sub SandStandardOttawaX20GwToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        SandStandardOttawaX20GwToolStripMenuItem.Click, SandCleanUniformX20GwToolStripMenuItem.Click, SiltUniformIX20GwToolStripMenuItem.Click, SiltySandWellGradedX21GwToolStripMenuItem.Click, SandCleanFineToCoarseToolStripMenuItem.Click, SandMicaceousX20GwToolStripMenuItem.Click, SiltySandAndGravelX22GwToolStripMenuItem.Click, SiltySandyClayX22GwToolStripMenuItem.Click, ClayX205GwToolStripMenuItem.Click, OrganicSiltX20GwToolStripMenuItem.Click, OrganicClay19GwToolStripMenuItem.Click, PeatX15GwToolStripMenuItem.Click

        Try
            ' The Tag holds a multiplier of the water unit weight. For example, a water g of 9.81
            ' with a tag of 2.0 gives a saturated unit weight of 19.62.
            Dim multp As Double = sender.tag
            Dim G As Double
            Dim id As Double
            id = SoilList1.SelectedIndex + 1
            ' The water unit weight is always read from the first stage of the first design
            ' section, whichever section is being edited.
            G = Project3D.DesignSections(0).Staging(0).Water.g * multp
            G = Math.Round(G, 2)
            MySoils(id).gt = G
            ' The dry unit weight is capped so that it never exceeds the new total unit weight.
            MySoils(id).gd = Math.Min(G, MySoils(id).gd)
            TXTgt.Text = MySoils(id).gt
            TXTgd.Text = MySoils(id).gd
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim CoordX As Integer
        Dim CoordY As Integer
        CoordX = TabControl1.Location.X + sender.location.x + 2 + sender.width
        CoordY = TabControl1.Location.Y + GroupBox9.Location.Y + sender.location.y + 23
        CNTM_Gsat.Show(Me, CoordX, CoordY)
    End Sub


    '%%%%%%%%%%%%% EVALUATE ESTIMATES FOR COHESION %%%%%%%%%%%%%%%%%%%%%%%%%%
    Private Sub BTN_c_Estimate_Click(sender As Object, e As EventArgs) Handles BTN_EST_C.Click
        Dim CoordX As Integer
        Dim CoordY As Integer
        CoordX = TabControl1.Location.X + sender.location.x + 2 + sender.width
        CoordY = TabControl1.Location.Y + GRBSoilData.Location.Y + sender.location.y + 23
        Try
            CNTM_Cohesion.Show(Me, CoordX, CoordY)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' ID starts at 1 but is reassigned from the selection before it is used.
    ''' </summary>
    Private Sub MNU_SetC_Zero_Click(sender As Object, e As EventArgs) Handles MNU_SetC_0.Click
        Dim ID As Integer = 1
        Try
            ID = SoilList1.SelectedIndex + 1
            ' Sets cohesion to zero for the selected soil and shows it in TXTc.
            MySoils(ID).c = 0
            TXTc.Text = MySoils(ID).c
        Catch ex As Exception
        End Try


    End Sub
    Private Sub CHK_UseParatieResistance_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseParatieResistance.CheckedChanged
    End Sub
    Private Sub BNT_Copy_Click(sender As Object, e As EventArgs) Handles BTN_Copy.Click
        ' Only the 1-based index of the source soil is remembered. Its properties are read later,
        ' when Paste runs.
        CopySoilIndex = Me.SoilList1.SelectedIndex + 1
    End Sub
    Private Sub BNT_Paste_Click(sender As Object, e As EventArgs) Handles BTN_Paste.Click
        Try
            Dim ErrMsg As String = ""
            Dim numSoil As Integer = Me.SoilList1.Items.Count
            Dim IndexSoil As Integer = Me.SoilList1.SelectedIndex + 1
            ' Paste does nothing, and shows no message, unless a copy was made and the index is
            ' still within the current soil list.
            If CopySoilIndex >= 1 And CopySoilIndex <= numSoil Then
                ErrMsg += "This action will replace the selected soil properties" & vbCrLf
                ErrMsg += "With properties from soil " & MySoils(CopySoilIndex).Name & vbCrLf
                ErrMsg += "Do you want to proceed?"
                If MsgBox(ErrMsg, vbYesNo, "Warning: Replace Soil Properties?") = vbYes Then
                    ' The target's name is saved before copying, so it can be restored after
                    ' CopyTo overwrites the properties.
                    Dim A As String = MySoils(IndexSoil).Name
                    MySoils(CopySoilIndex).CopyTo(MySoils(IndexSoil), False, False)
                    MySoils(IndexSoil).Name = A 'KEEP ORIGINAL NAME
                    ' Reloads the panel controls from the updated soil so the screen matches
                    ' MySoils.
                    Me.TransferSoiltoPanel(IndexSoil)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub



End Class
End Namespace
