' Edits the properties of the tieback selected in LST_Tiebacks on its entry form and writes each
' edit straight into the shared MyTB1 array. Each input box has a Validating handler and a
' Validated handler. The Validating handler rejects bad text with ErrorProvider1 and cancels the
' edit. WinForms runs Validated only when Validating was not cancelled, so the Validated handler
' can convert the text and store it at the selected index. It then recomputes the values that
' depend on it: strand area, free area, section properties and capacities. Those depend on
' Project3D, the current design section nDesignSection and the steel code tables.
Namespace DEEPEX2014
Partial Public Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form



    Private Sub CBX_Dstrand_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBX_Dstrand.Validated
        ErrorProvider1.SetError(sender, "")

        Dim StrDstrand As String
        Dim iTB As Integer
        Dim iDS As Integer
        StrDstrand = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        iDS = CBX_Dstrand.SelectedIndex

        ' Stores the new strand diameter first because every later step reads it back from the
        ' record. If the internal diameter is no longer smaller than the outer one, the internal
        ' diameter is reset to 0 so the area below stays positive.
        MyTB1(iTB).Dstrand = sender.text

        If MyTB1(iTB).Dinternal >= MyTB1(iTB).Dstrand Then
            MyTB1(iTB).Dinternal = 0
            TXT_Dinternal.Text = 0
        End If

        Dim tempEffectiveStrandArea As Double

        tempEffectiveStrandArea = TiebackEffectiveAreaFactor(MyTB1(iTB), Project3D.GeneralInfo, TiebackStrandEffectiveAreaFactor)

        ' Net area of one strand as an annulus, scaled by the effective-area factor. For example,
        ' with factor 1, Dstrand 0.6 and Dinternal 0, the result is π·0.36/4 ≈ 0.2827. Afree is
        ' that area times Nstrands, rounded to the project's RoundA decimals.
        MyTB1(iTB).Astrand = tempEffectiveStrandArea * Math.PI * ((MyTB1(iTB).Dstrand ^ 2) - MyTB1(iTB).Dinternal ^ 2) / 4
        MyTB1(iTB).Afree = Math.Round(MyTB1(iTB).Astrand * MyTB1(iTB).Nstrands, Project3D.GeneralInfo.RoundA)
        TXT_Afree.Text = MyTB1(iTB).Afree

        ' Sxx, Zxx and Ixx are recomputed from the updated areas and then copied to their boxes.
        Tieback_SetSxxZxxIxx(MyTB1(iTB), Project3D.GeneralInfo)

        TXT_Sxx.Text = MyTB1(iTB).Sxx
        TXT_Zxx.Text = MyTB1(iTB).Zxx
        TXT_Ixx.Text = MyTB1(iTB).Ixx
        ' Fmax uses the ultimate steel code's Rtb and Fall uses the tieback's own AllSTR, both
        ' through TiebackFmax and rounded to 2 decimals. If anything in this block throws, the
        ' error is ignored and the remaining assignments and display updates are skipped. CBX_Rtop
        ' is reset to its first entry only when the whole block succeeds.
        Try
            MyTB1(iTB).Fy = Project3D.RebarSteel(MyTB1(iTB).RebarMatIndex).Ft(0)
            MyTB1(iTB).Fmax = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(iTB).Fall = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, MyTB1(iTB).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(iTB).Fmax
            TXT_Fall.Text = MyTB1(iTB).Fall
            CBX_Rtop.SelectedIndex = 0
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Despite the name, this handler validates the strand diameter combo box. A non-positive or
    ''' non-numeric entry cancels the focus change and shows the message beside the box.
    ''' </summary>
    Private Sub CBX_Astrand_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CBX_Dstrand.Validating
        Dim iCbx As Integer

        iCbx = CBX_Dstrand.SelectedIndex
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the effective-strand factor in the shared tempStrandFactor and rechecks the area
    ''' effectiveness of every tieback in MyTB1, not only the selected one. It then refreshes the
    ''' form from the selected record.
    ''' </summary>
    Private Sub TXT_StrandFactor_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_StrandEffective.Validated
        tempStrandFactor = TXT_StrandEffective.Text
        RecheckStrandTiebacksForAreaEffectiveneness(MyTB1, Project3D.GeneralInfo)

        Dim iTB As Integer
        iTB = LST_Tiebacks.SelectedIndex

        UpdateTBform(MyTB1(iTB))

    End Sub

    Private Sub TXT_Dinternal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Dinternal.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrDinternal As String
        Dim iTB As Integer
        StrDinternal = sender.text
        iTB = LST_Tiebacks.SelectedIndex

        ' The mirror rule of the strand-diameter handler applies here. An internal diameter larger
        ' than the outer one pushes the outer diameter 0.1 above it; for example, Dinternal 0.7
        ' with Dstrand 0.6 gives Dstrand 0.8. An equal value is kept, which makes the net area 0.
        MyTB1(iTB).Dinternal = sender.text

        If MyTB1(iTB).Dinternal > MyTB1(iTB).Dstrand Then
            MyTB1(iTB).Dstrand = MyTB1(iTB).Dinternal + 0.1
            CBX_Dstrand.Text = MyTB1(iTB).Dstrand
        End If
        ' Fy is read outside any Try here, so a bad RebarMatIndex raises from this handler. The
        ' effective-area factor comes from tempStrandFactor, the value set by the strand-factor
        ' box.
        MyTB1(iTB).Fy = Project3D.RebarSteel(MyTB1(iTB).RebarMatIndex).Ft(0)

        Dim tempEffectiveStrandArea As Double

        tempEffectiveStrandArea = TiebackEffectiveAreaFactor(MyTB1(iTB), Project3D.GeneralInfo, tempStrandFactor)

        MyTB1(iTB).Astrand = tempEffectiveStrandArea * Math.PI * ((MyTB1(iTB).Dstrand ^ 2) - MyTB1(iTB).Dinternal ^ 2) / 4
        MyTB1(iTB).Afree = Math.Round(MyTB1(iTB).Astrand * MyTB1(iTB).Nstrands, Project3D.GeneralInfo.RoundA)
        TXT_Afree.Text = MyTB1(iTB).Afree

        Tieback_SetSxxZxxIxx(MyTB1(iTB), Project3D.GeneralInfo)

        TXT_Sxx.Text = MyTB1(iTB).Sxx
        TXT_Zxx.Text = MyTB1(iTB).Zxx
        TXT_Ixx.Text = MyTB1(iTB).Ixx

        Try
            MyTB1(iTB).Fmax = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(iTB).Fall = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, MyTB1(iTB).AllSTR), 2)

            TXT_Fmax.Text = MyTB1(iTB).Fmax
            TXT_Fall.Text = MyTB1(iTB).Fall

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the internal-diameter box and the strand-factor box, so both accept only positive
    ''' numbers.
    ''' </summary>
    Private Sub TXT_Dinternal_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Dinternal.Validating, TXT_StrandEffective.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both strand-count boxes edit the same field and share this handler. Int truncates the typed
    ''' value, so 3.7 becomes 3, and the whole number is written back to the box before it is
    ''' stored.
    ''' </summary>
    Private Sub TXT_Nstrands_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Nstrands.Validated, TXT_Nstrands2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrNstrands As String
        Dim iTB As Integer
        StrNstrands = sender.text
        iTB = LST_Tiebacks.SelectedIndex

        'force to integer
        sender.Text = Int(sender.TExt)
        MyTB1(iTB).Nstrands = sender.Text

        ' Free area is rounded to 6 decimals here, whereas the diameter handlers round to RoundA.
        MyTB1(iTB).Afree = Math.Round(MyTB1(iTB).Astrand * MyTB1(iTB).Nstrands, 6)
        TXT_Afree.Text = MyTB1(iTB).Afree
        Try
            MyTB1(iTB).Fy = Project3D.RebarSteel(MyTB1(iTB).RebarMatIndex).Ft(0)
            MyTB1(iTB).Fmax = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(iTB).Fall = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, MyTB1(iTB).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(iTB).Fmax
            TXT_Fall.Text = MyTB1(iTB).Fall
        Catch
        End Try
        ' Copies the count to both boxes so the two views of Nstrands stay equal whichever one was
        ' edited.
        Try
            TXT_Nstrands.Text = MyTB1(iTB).Nstrands
            TXT_Nstrands2.Text = MyTB1(iTB).Nstrands
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Nstrands_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Nstrands.Validating, TXT_Nstrands2.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Free length feeds TiebackFmax, so both capacities are recomputed after it is stored.
    ''' </summary>
    Private Sub TXT_Efree_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Efree.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrEfree As String
        Dim iTB As Integer
        StrEfree = sender.text
        iTB = LST_Tiebacks.SelectedIndex

        MyTB1(iTB).Efree = sender.Text

        Try
            MyTB1(iTB).Fmax = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(iTB).Fall = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, MyTB1(iTB).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(iTB).Fmax
            TXT_Fall.Text = MyTB1(iTB).Fall
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Efree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Efree.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed length feeds TiebackFmax, so both capacities are recomputed after it is stored.
    ''' </summary>
    Private Sub TXT_Efix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Efix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrEfix As String
        Dim iTB As Integer
        StrEfix = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        MyTB1(iTB).Efix = sender.Text

        Try
            MyTB1(iTB).Fmax = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(iTB).Fall = Math.Round(TiebackFmax(MyTB1(iTB), Project3D.GeneralInfo, MyTB1(iTB).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(iTB).Fmax
            TXT_Fall.Text = MyTB1(iTB).Fall
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_Efix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Efix.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog starts on the button's current colour and its result is not checked. Cancelling
    ''' leaves the dialog's Color at that starting value, so the stored FixColor stays the same.
    ''' </summary>
    Private Sub BTN_FixColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_FixColor.Click
        Dim colorDlg As New ColorDialog
        Dim iTB As Integer

        iTB = LST_Tiebacks.SelectedIndex
        colorDlg.AllowFullOpen = False
        colorDlg.ShowHelp = True
        colorDlg.Color = BTN_FixColor.BackColor

        colorDlg.ShowDialog()
        BTN_FixColor.BackColor = colorDlg.Color
        MyTB1(iTB).FixColor = BTN_FixColor.BackColor()

    End Sub

    ''' <summary>
    ''' Same pattern as the fixed-length colour, but the choice is stored in StrandColor.
    ''' </summary>
    Private Sub BTN_FreeColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_FreeColor.Click
        Dim colorDlg As New ColorDialog
        Dim iTB As Integer

        iTB = LST_Tiebacks.SelectedIndex
        colorDlg.AllowFullOpen = False
        colorDlg.ShowHelp = True
        colorDlg.Color = BTN_FreeColor.BackColor

        colorDlg.ShowDialog()

        BTN_FreeColor.BackColor = colorDlg.Color
        MyTB1(iTB).StrandColor = BTN_FreeColor.BackColor()

    End Sub

    Private Sub LST_Tiebacks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim iTB As Integer

        iTB = LST_Tiebacks.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, and indexing MyTB1 with it would fail.
        If iTB < 0 Then Return
        UpdateTBform(MyTB1(iTB))

    End Sub

    ''' <summary>
    ''' Keeps the geotechnical pair ordered so that the maximum box is never below the allowable
    ''' one. For example, FallGEO 300 with FmaxGeo showing 250 sets the box to 300. Only the box
    ''' text changes here; MyTB1.FmaxGEO is updated when that box is itself validated.
    ''' </summary>
    Private Sub TXT_FallGEO_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FallGeo.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrFallgeo As String
        Dim iTB As Integer
        Dim tempFma As Double
        StrFallgeo = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        MyTB1(iTB).FallGEO = sender.Text
        Try
            tempFma = TXT_FmaxGeo.Text
            tempFma = Math.Max(MyTB1(iTB).FallGEO, tempFma)
            TXT_FmaxGeo.Text = tempFma

        Catch ex As Exception
        End Try

    End Sub

    Private Sub TXT_FallGEO_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FallGeo.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of the allowable handler: the allowable box is lowered to at most the new
    ''' maximum. For example, FmaxGEO 200 with FallGeo showing 250 sets that box to 200.
    ''' </summary>
    Private Sub TXT_FmaxGEO_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FmaxGeo.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrFmaxgeo As String
        Dim iTB As Integer
        Dim tempFal As Double
        StrFmaxgeo = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        MyTB1(iTB).FmaxGEO = sender.Text
        Try
            tempFal = TXT_FallGeo.Text
            tempFal = Math.Min(MyTB1(iTB).FmaxGEO, tempFal)
            TXT_FallGeo.Text = tempFal

        Catch ex As Exception
        End Try

    End Sub

    Private Sub TXT_FmaxGEO_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FmaxGeo.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The safety factor is clamped to at least 1 and the clamped value is shown back. For example,
    ''' 0.8 is stored and displayed as 1.
    ''' </summary>
    Private Sub TXT_FSgeo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FSgeotech.Validated
        ErrorProvider1.SetError(sender, "")
        Dim StrFSgeo As String
        Dim iTB As Integer
        Dim tempValue As Double
        StrFSgeo = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        tempValue = sender.Text

        Try
            MyTB1(iTB).FSgeo = Math.Max(tempValue, 1)
            TXT_FSgeotech.Text = MyTB1(iTB).FSgeo
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_FSgeo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FSgeotech.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adhesion factor for the first layer. Conversion errors are ignored, which leaves the
    ''' previous aC1 in place.
    ''' </summary>
    Private Sub TXT_CA1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ca1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strChangedValue As String
        Dim iTB As Integer

        strChangedValue = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        Try
            Dim Value As Double
            Value = sender.Text
            MyTB1(iTB).aC1 = Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After the positive-number check, values above 1 are rejected; exactly 1 passes.
    ''' </summary>
    Private Sub TXT_CA1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ca1.Validating
        Dim Msg As String
        Try
            ValidatePositiveNumber(sender)
            Dim Value As Double
            Value = sender.Text

            If Value > 1 Then
                Msg = "Adhesion factor has to be smaller than 1"
                Throw New Exception(Msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adhesion factor for the second layer, stored in aC2 in the same way as aC1.
    ''' </summary>
    Private Sub TXT_CA2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ca2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strChangedValue As String
        Dim iTB As Integer

        strChangedValue = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        Try
            Dim Value As Double
            Value = sender.Text
            MyTB1(iTB).aC2 = Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same range rule as the first adhesion factor: positive and no greater than 1.
    ''' </summary>
    Private Sub TXT_CA2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ca2.Validating
        Dim Msg As String
        Try
            ValidatePositiveNumber(sender)
            Dim Value As Double
            Value = sender.Text

            If Value > 1 Then
                Msg = "Adhesion factor has to be smaller than 1"
                Throw New Exception(Msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Densification multiplier stored in DFRmult. Conversion errors leave the previous value in
    ''' place.
    ''' </summary>
    Private Sub TXT_DFRDENS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DFR_dens.Validated
        ErrorProvider1.SetError(sender, "")
        Dim strChangedValue As String
        Dim iTB As Integer

        strChangedValue = sender.text
        iTB = LST_Tiebacks.SelectedIndex
        Try
            Dim Value As Double
            Value = sender.Text
            MyTB1(iTB).DFRmult = Value
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Values above 3 are not rejected outright; the user is asked whether to keep them.
    ''' </summary>
    Private Sub TXT_DFRDENS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DFR_dens.Validating
        Dim Msg As String
        Try
            ValidatePositiveNumber(sender)
            Dim Value As Double
            Value = sender.Text
            If Value > 3 Then
                Msg = "Typical densification factors are less than 3" & ControlChars.NewLine
                Msg = Msg & "Do you want to keep " & Value & "?"

                Dim response As Integer
                response = MsgBox(Msg, MsgBoxStyle.OkCancel, MyProgName & ": Unreasonable densification factor")
                ' OK keeps the value. Cancel throws, which cancels validation and shows the
                ' message on the control.
                If response = MsgBoxResult.Ok Then
                Else
                    Throw (New Exception(Msg))
                End If

            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

End Class
End Namespace
