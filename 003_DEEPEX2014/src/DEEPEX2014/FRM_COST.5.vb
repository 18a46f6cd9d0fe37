' Handles the input checks and buttons of the cost form: number checks for each group of cost
' boxes, reloading or overwriting the default cost database, refreshing the currency list, and the
' time-option radio buttons. Each group of boxes shares a Validating handler that runs a shared
' number check, and in most groups a non-negative test. Any exception cancels the event, which
' keeps focus in the box and shows the message through ErrorProvider1. WinForms raises Validated
' only when Validating was not cancelled; that handler clears the error and, for the pump counts
' and the currency factor, writes the accepted value onward. The database buttons work on the
' shared Ctemp object: reload fills it from text files, converts its units to the project's system
' and pushes it to the form, while set-default writes it back to the same files.
Namespace DEEPEX2014
Partial Public Class FRM_COST
    Inherits System.Windows.Forms.Form

#Region "WALL ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Wall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Sheet_Drive.Validated, TXT_Sheet_Salvage.Validated, TXT_DrivePiles.Validated, TXT_DrillPiles.Validated, TXT_Secant.Validated, TXT_Tangent.Validated, TXT_DiaphragmInst_Soil.Validated, TXT_DiaphragmInst_Rock.Validated, TXT_Diaphragm_Tremie_M.Validated, TXT_Diaphragm_Tremie_I.Validated, TXT_SHP_Salvage_MAT.Validated, TXT_SHP_Drive_MAT.Validated, TXT_Lagging_INST.Validated, TXT_Lagging_MAT.Validated, TXT_SW_Over.Validated
        ' Validated runs only after TXT_COSTS_Wall_Validating finished without cancelling, so the
        ' text is already accepted and any error shown by an earlier failed attempt is removed
        ' here.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Wall_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Sheet_Drive.Validating, TXT_Sheet_Salvage.Validating, TXT_DrivePiles.Validating, TXT_DrillPiles.Validating, TXT_Secant.Validating, TXT_Tangent.Validating, TXT_DiaphragmInst_Soil.Validating, TXT_DiaphragmInst_Rock.Validating, TXT_Diaphragm_Tremie_M.Validating, TXT_Diaphragm_Tremie_I.Validating, TXT_SHP_Salvage_MAT.Validating, TXT_SHP_Drive_MAT.Validating, TXT_Lagging_INST.Validating, TXT_Lagging_MAT.Validating, TXT_SW_Over.Validating
        Try
            ' Any exception from ValidateNumber or from CDbl lands in the Catch below; CDbl throws
            ' on text that is not a number under the current culture, such as an empty box or
            ' "12a".
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            ' Zero passes, so an item can be priced at nothing; -0.01 throws and shows the message
            ' below.
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            ' Cancelling keeps the focus in the box and stops Validated from running, so the error
            ' icon stays until a valid value is typed.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "DIAPHRAGM WALL ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Wall2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Wall_m.Validated, TXT_Wall_f.Validated, TXT_SP_ST_D.Validated, TXT_Diaphragm_ST_D.Validated, TXT_Secant_ST_D.Validated, TXT_Sheet_ST_D.Validated
        ' Reached only when TXT_COSTS_Wall2_Validating did not cancel, so the error set there on
        ' an earlier attempt is cleared.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Wall2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Wall_m.Validating, TXT_Wall_f.Validating, TXT_SP_ST_D.Validating, TXT_Diaphragm_ST_D.Validating, TXT_Secant_ST_D.Validating, TXT_Sheet_ST_D.Validating
        Try
            ' In this group the rule is whatever ValidatePositiveNumber enforces; the CDbl after
            ' it only adds a failure for text that cannot become a Double, with no range test of
            ' its own.
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
        Catch ex As Exception
            ' Same handling as the other groups: the box keeps focus and shows the exception text.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "STRUT ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Strut_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Wale_W.Validated, TXT_Wale_INST.Validated, TXT_Strut_Install.Validated, TXT_Strut_Steel_50.Validated, TXT_Strut_Steel_36.Validated
        ' Clears the error left by an earlier rejected wale or strut entry once
        ' TXT_COSTS_Strut_Validating has accepted the new one.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Strut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Wale_INST.Validating, TXT_Wale_W.Validating, TXT_Strut_Install.Validating, TXT_Strut_Steel_36.Validating, TXT_Strut_Steel_50.Validating
        Try
            ' Wale and strut rates follow the same non-negative rule as the wall rates, so 0 is
            ' accepted and any negative value is refused.
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "TIEBACK ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Tiebacks_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TB_STR_3.Validated, TXT_TB_STR_2.Validated, TXT_TB_STR_1.Validated, TXT_TB_STR_0.Validated, TXT_TB_Rock_Soft.Validated, TXT_TB_Rock_Med.Validated, TXT_TB_Rock_Hard.Validated, TXT_TB_soft.Validated, TXT_TB_Med.Validated, TXT_TB_Hard.Validated, TXT_TB_Header.Validated
        ' TXT_Grout_Over's Validated event is not handled here but in
        ' TXT_COSTS_Tiebacks2_Validated, even though its Validating event is handled by
        ' TXT_COSTS_Tiebacks_Validating below.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Tiebacks_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_TB_STR_3.Validating, TXT_TB_STR_2.Validating, TXT_TB_STR_1.Validating, TXT_TB_STR_0.Validating, TXT_TB_Rock_Soft.Validating, TXT_TB_Rock_Med.Validating, TXT_TB_Rock_Hard.Validating, TXT_TB_soft.Validating, TXT_TB_Med.Validating, TXT_TB_Hard.Validating, TXT_TB_Header.Validating, TXT_Grout_Over.Validating
        Try
            ' TXT_Grout_Over is checked here with ValidateNumber and the non-negative test, not
            ' with the ValidatePositiveNumber rule of the Tiebacks2 group.
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            ' Cancelling keeps the user in the tieback box until the value passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "TIEBACK ITEMS 2: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Tiebacks2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_TB_ST_D.Validated, TXT_Grout_Over.Validated, TXT_Grout_MAT.Validated, TXT_Grout_INST.Validated, TXT_TB_mOD.Validated, TXT_TB_fOD.Validated, TXT_TB_M_Obstruct.Validated
        ' Clears the error for this group, including TXT_Grout_Over, whose check runs in
        ' TXT_COSTS_Tiebacks_Validating.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Tiebacks2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_TB_ST_D.Validating, TXT_Grout_MAT.Validating, TXT_Grout_INST.Validating, TXT_TB_mOD.Validating, TXT_TB_fOD.Validating, TXT_TB_M_Obstruct.Validating
        Try
            ' Anything ValidatePositiveNumber rejects, or any text CDbl cannot read, ends in the
            ' Catch; there is no separate sign test here.
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "TOP-DOWN ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Slabs_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Slab_R_Mat.Validated, TXT_Slab_R_Mties.Validated, TXT_Slab_R_Install.Validated, TXT_Concrete_MAT.Validated, TXT_Concrete_INST.Validated, TXT_TopDownMult.Validated
        ' Runs once TXT_COSTS_Slabs_Validating accepted the slab or concrete value, clearing any
        ' earlier error icon.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Slabs_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Slabs_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Slab_R_Mat.Validating, TXT_Slab_R_Mties.Validating, TXT_Slab_R_Install.Validating, TXT_Concrete_MAT.Validating, TXT_Concrete_INST.Validating, TXT_TopDownMult.Validating
        Try
            ' TXT_TopDownMult is checked by the same ValidatePositiveNumber rule as the slab and
            ' concrete rates.
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "EXCAVATION ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Exc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Exc_Soil_Equip.Validated, TXT_Exc_Rock_Equip.Validated, TXT_Haul_Equip.Validated, TXT_Back_MAT.Validated, TXT_Back_LAB.Validated, TXT_Compaction.Validated, TXT_EXC_Expand.Validated, TXT_Exc_Mult.Validated
        ' Clears the error for the excavation boxes after their Validating handler accepted the
        ' text.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Exc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Exc_Soil_Equip.Validating, TXT_Exc_Rock_Equip.Validating, TXT_Haul_Equip.Validating, TXT_Back_MAT.Validating, TXT_Back_LAB.Validating, TXT_Compaction.Validating, TXT_EXC_Expand.Validating, TXT_Exc_Mult.Validating
        Try
            ' Multipliers such as TXT_Exc_Mult and TXT_EXC_Expand fall under the same rule as the
            ' rates, so 0 is allowed for them too.
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "EXCAVATION 2 ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_Exc2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Exc_ST_D.Validated, TXT_Exc_f.Validated, TXT_Exc_m.Validated
        ' Clears the error once TXT_COSTS_Exc2_Validating has passed.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_Exc2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Exc_ST_D.Validating, TXT_Exc_f.Validating, TXT_Exc_m.Validating
        Try
            ' Unlike the other groups, no CDbl or sign test follows, so whatever
            ' ValidatePositiveNumber accepts is kept as typed.
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "WATER ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_WTR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Well_MAT.Validated, TXT_Well_INST.Validated, TXT_Pump_INST.Validated
        ' Clears the error for the well and pump rates after they passed validation.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_WTR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Well_MAT.Validating, TXT_Well_INST.Validating, TXT_Pump_INST.Validating
        Try
            ' ValidatePositiveNumber runs first, then the value is read and a negative one is
            ' refused with the same message used in the ValidateNumber groups.
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
            If val < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "WATER 2 ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_WTR2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pumps_N.Validated
        ' Runs after TXT_COSTS_WTR2_Validating accepted a non-negative number, and rewrites the
        ' box as a whole number.
        ErrorProvider1.SetError(sender, "")
        Dim valS As String = CStr(sender.text)
        Dim val As Integer
        Try
            ' CInt rounds half to even: "2.5" becomes 2, "3.5" becomes 4 and "2.6" becomes 3. A
            ' value beyond the Integer range throws, and the Catch leaves the text as typed.
            val = CInt(sender.text)
            ' Assigning the Integer through the late-bound Text property stores its string form,
            ' so the box shows the rounded count.
            sender.text = val
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_WTR2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pumps_N.Validating
        Try
            ' The pump count only has to be a non-negative number here; fractions pass and are
            ' rounded by the Validated handler.
            ValidateNumber(sender)
            Dim val As Double = CDbl(sender.Text)
            If val < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub

    Private Sub TXT_COSTS_WTR3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Pumps_Nwell.Validated
        ' Same rounding as TXT_COSTS_WTR2_Validated, applied to TXT_Pumps_Nwell.
        ErrorProvider1.SetError(sender, "")
        Dim valS As String = CStr(sender.text)
        Dim val As Integer
        Try
            ' Values accepted by the Validating handler are at least 1, so rounding cannot give 0:
            ' 1.4 becomes 1 and 1.5 becomes 2.
            val = CInt(sender.text)
            sender.text = val
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_WTR3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pumps_Nwell.Validating
        Try
            ValidatePositiveNumber(sender)
            Dim val As Double = CDbl(sender.Text)
            ' The lower bound here is one, not zero: 0.5 is refused with "Minimum value is one",
            ' while 1 passes.
            If val < 1 Then
                Throw New Exception("Minimum value is one")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.message)
        End Try

    End Sub

    Private Sub TXT_COSTS_WTR4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Well_SP.Validated, TXT_Wells_ST_D.Validated
        ' Clears the error for the well spacing and wells boxes after they passed.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_WTR4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Well_SP.Validating, TXT_Wells_ST_D.Validating
        Try
            ' Same non-negative rule as the wall group; zero is allowed.
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "GENERAL ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_GEN_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Contigency.Validated, TXT_GlobalCostMult.Validated, TXT_Overhead.Validated, TXT_Mob.Validated, TXT_Days_PerStage.Validated, TXT_TotalDays.Validated
        ' Clears the error for the general items once TXT_COSTS_GEN_Validating accepted them.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_GEN_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Contigency.Validating, TXT_GlobalCostMult.Validating, TXT_Overhead.Validating, TXT_Mob.Validating, TXT_Days_PerStage.Validating, TXT_TotalDays.Validating, TXT_CurF.Validating
        Try
            ' TXT_CurF is checked here too, so a currency factor must be a non-negative number
            ' before TXT_CUR_GEN_Validated copies it into CuRRs.
            ValidateNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################


#End Region

#Region "GENERAL 2 ITEMS: Validation Routines"
    '#######################################
    Private Sub TXT_COSTS_GEN2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_EXC_SupL.Validated, TXT_Exc_PER.Validated, TXT_Exc_Length.Validated
        ' Clears the error on the excavation length boxes after validation succeeded.
        ErrorProvider1.SetError(sender, "")
        Dim txtVal As String = CStr(sender.text)

        Try
            'FORM IS VALIDATE WITH TXT_COSTS_Wall_VALIDATING SUB
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub TXT_COSTS_GEN2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_EXC_SupL.Validating, TXT_Exc_PER.Validating, TXT_Exc_Length.Validating
        Try
            ' ValidatePositiveNumber runs first; values it lets through are then refused if CDbl
            ' gives a negative number.
            ValidatePositiveNumber(sender)
            Dim txtLength As Double = CDbl(sender.text)
            If txtLength < 0.0# Then
                Throw New Exception("Value must be greater or equal to zero")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub
    '#######################################
#End Region

#Region "Currency: Validation Routines"
    '#######################################

    Private Sub TXT_CUR_GEN_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_CurF.Validated
        ' Raised only when TXT_COSTS_GEN_Validating did not cancel, so the factor copied below has
        ' already passed the non-negative check.
        ErrorProvider1.SetError(sender, "")
        Dim val2 As String = sender.Text

        ' The factor belongs to the currency selected in LST_Currencies; with nothing selected the
        ' index is -1.
        Dim INDEX As Integer = LST_Currencies.SelectedIndex


        ' With index -1, or one past the end of CuRRs, the array access throws and the Catch exits
        ' without storing the factor.
        Try
            CuRRs(INDEX).CONV = TXT_CurF.Text
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub


    '########################################
#End Region

    Private Sub BTN_Reload_Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Reload_Default.Click
        ' The user must answer Yes before Ctemp is overwritten; any other answer leaves the form
        ' and Ctemp as they were.
        Dim INPUT As String = "Existing data will be replaced with" & vbCrLf
        INPUT &= "information from the permanent database." & vbCrLf
        INPUT &= "Do you want to use the database cost items?"

        Dim ANS As Integer = MsgBox(INPUT, MsgBoxStyle.YesNo, MyProgName & ": WARNING")
        If ANS <> vbYes Then Exit Sub

        Dim filename As String
        Dim Cur As MOD_COST.Currency
        Try
            ' ParentDirectory is joined by plain concatenation, so it has to end with a path
            ' separator for the TXTdata folder to be found.
            filename = ParentDirectory & "TXTdata\DEFAULT_COST_OPTIONS.txt"
            ' A failure here is reported and the method goes on, so the cost table is still loaded
            ' even when the options file could not be read.
            OPEN_Default_GeneralOPTIONS(Ctemp, filename, DIVchar)
        Catch ex As Exception
            MsgBox(ex.ToString, , "DEEP ERROR: COULD NOT OPEN DEFAULT COST OPTIONS DATABASE")
        End Try
        Dim file_units As Integer = 1
        Try
            filename = ParentDirectory & "TXTdata\GEN_COST_TABLE_SHORT.TXT"

            ' The table is read as unit system 1 (file_units is also 1); setting this before the
            ' load lets the check below convert it when the project uses a different system.
            Ctemp.UnitSystem = 1
            Open_Default_GeneralCost(Ctemp, filename, Cur, file_units)
            ' A file that cannot be opened is reported inside and leaves Cur empty; Ctemp then goes
            ' back to the project's units, as nothing was read to convert.
            If Cur.DES Is Nothing Then Ctemp.UnitSystem = Project3D.GeneralInfo.UnitSystem
        Catch ex As Exception
            ' After an exception there is nothing to convert, so Ctemp takes the project's units
            ' and the conversion step is skipped.
            Ctemp.UnitSystem = Project3D.GeneralInfo.UnitSystem
            MsgBox(ex.ToString, , "DEEP ERROR: COULD NOT OPEN DEFAULT COST DATABASE")
        End Try

        Try
            ' Example: with the project in system 2 and the table read in system 1, the convertor
            ' is built from UnitConvert(0) and UnitConvert(1), because UnitSystem counts from one
            ' and UnitConvert from zero. When the two systems match, Ctemp is used as read.
            If Not Ctemp.UnitSystem = Project3D.GeneralInfo.UnitSystem Then
                Dim CONV As UnitConversion = DetermineUnitConvertor(UnitConvert(Ctemp.UnitSystem - 1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
                ' The project's system is passed as the target; an exception during conversion is
                ' swallowed and the form is still refreshed.
                ModifyUnits_Cost_Data(Ctemp, True, CONV, Project3D.GeneralInfo.UnitSystem)

            End If
        Catch ex As Exception

        End Try

        ' Labels follow the project's units, which match Ctemp whenever the conversion above
        ' succeeded or was not needed.
        Update_UnitLabels(Project3D.GeneralInfo.UnitSystem)
        UpdateCostForm_2(Ctemp)
    End Sub

    Private Sub BTN_SetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SetDefault2.Click
        ' Asks for confirmation before overwriting the same two files that
        ' BTN_Reload_Default_Click reads.
        Dim INPUT As String = "THIS ACTION WILL CHANGE THE PERMANENT DATABASE COSTS." & vbCrLf
        INPUT &= "CURRENT DATABASE COSTS WILL BE PERMANENTLY CHANGED." & vbCrLf
        INPUT &= "DO YOU WANT TO PROCEED?"

        Dim ANS As Integer = MsgBox(INPUT, MsgBoxStyle.YesNo, MyProgName & ": WARNING COST DATABASE WILL BE MODIFIED")
        If ANS <> vbYes Then Exit Sub

        ' Get_Cost_Data runs on Ctemp before either save, so both files are written from Ctemp as
        ' it stands after that call.
        Get_Cost_Data(Ctemp)
        Dim filename As String
        Try
            filename = ParentDirectory & "TXTdata\DEFAULT_COST_OPTIONS.txt"
            If MyInputVersion <= 5.14 Then

            Else

            End If
            ' The options file and the cost table are saved in separate Try blocks, so a failure
            ' in the first is reported and the second is still attempted.
            SAVE_Default_GeneralOptions(Ctemp, filename, DIVchar)

        Catch ex As Exception
            MsgBox(ex.ToString, , "DEEP ERROR: COULD NOT SAVE DEFAULT COST OPTIONS DATABASE")
        End Try

        Dim done_units As Integer = 1

        Try
            filename = ParentDirectory & "TXTdata\GEN_COST_TABLE_SHORT.TXT"
            ' Ctemp.CUR, done_units = 1 and Project3D go with the table; the reload button later
            ' reads this file back as unit system 1.
            SAVE_Default_GeneralCost(Ctemp, filename, Ctemp.CUR, done_units, DIVchar, Project3D)
        Catch ex As Exception
            MsgBox(ex.ToString, , "DEEP ERROR: COULD NOT SAVE DEFAULT COST DATABASE")
        End Try
    End Sub

    Private Sub BTN_Cur_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cur_Refresh2.Click
        Dim i, ANS, n As Integer
        Dim FILE, FILE2, MSG As String

        ' The selection is saved before the list is cleared, because clearing the items drops it.
        Dim Old_index As Integer = LST_Currencies.SelectedIndex

        MSG = "This action will refresh all currency data" & vbCrLf
        MSG &= "from the currency database." & vbCrLf
        MSG &= "Do you want to proceed?"

        ANS = MsgBox(MSG, MsgBoxStyle.YesNoCancel, MyProgName & ": WARNING")
        ' With YesNoCancel, both No and Cancel return without touching the list.
        If ANS <> vbYes Then Return

        FILE = ParentDirectory
        FILE &= "TXTdata\DEEP_CityCosts.txt"

        FILE2 = ParentDirectory & "TXTdata\Currencies.txt"
        ' The list is emptied before UpdateCurrencyListFromDB refills CuRRs from Currencies.txt,
        ' then rebuilt in array order so list index i matches CuRRs(i), the pairing
        ' TXT_CUR_GEN_Validated relies on.
        LST_Currencies.Items.Clear()
        MOD_COST.UpdateCurrencyListFromDB(CuRRs, FILE2)
        n = CuRRs.GetUpperBound(0)


        ' GetUpperBound(0) of an empty array is -1, so no items are added in that case.
        For i = 0 To n
            LST_Currencies.Items.Add(CuRRs(i).DES)
        Next i

        ' If the old index is -1 or no longer inside CuRRs, the array access throws and the label
        ' keeps its text.
        Try
            LAB_CUR.text = CuRRs(Old_index).DES
        Catch ex As Exception
        End Try

        Try
            ' An index past the end of the rebuilt list throws and is ignored, leaving no
            ' selection; -1 is accepted and also selects nothing.
            LST_Currencies.SelectedIndex = Old_index
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub RB_Time_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Time_2.CheckedChanged
        ' RB_Time_2 disables both day boxes, and a disabled box cannot take focus, so its
        ' Validating check does not run. When RB_Time_2 is cleared, the Else branch enables both.
        If RB_Time_2.Checked Then
            TXT_Days_PerStage.Enabled = False
            TXT_TotalDays.Enabled = False
        Else
            TXT_Days_PerStage.Enabled = True
            TXT_TotalDays.Enabled = True
        End If
    End Sub

    Private Sub RB_Time_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Time_0.CheckedChanged
        ' Days per stage only; unlike RB_Time_2, this handler does nothing when its own button is
        ' cleared.
        If RB_Time_0.Checked Then
            TXT_Days_PerStage.Enabled = True
            TXT_TotalDays.Enabled = False
        End If
    End Sub

    Private Sub RB_Time_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RB_Time_1.CheckedChanged
        ' Total days only; like RB_Time_0_CheckedChanged, it acts only when its button becomes
        ' checked.
        If RB_Time_1.Checked Then
            TXT_Days_PerStage.Enabled = False
            TXT_TotalDays.Enabled = True
        End If
    End Sub
End Class
End Namespace
