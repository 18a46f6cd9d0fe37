' Validates and stores the strut properties edited on this form: section properties, pipe
' dimension-reduction limits, concrete and the steel or pipe section. Each Validating handler
' checks the text and, on any exception, cancels the focus change and shows the message through
' ErrorProvider1. The matching Validated handler clears that error and writes the value into the
' working strut array MyST1 at the index selected in LST_Struts. Once results exist
' (ModMain.IsCalculated), a changed property must first be confirmed through MSG_ResetCalculation,
' which also clears IsCalculated. Choosing a steel section loads it from the database, recomputes
' the strut capacities and can rename the strut.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_SectionTypes
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Connections
Imports DEEPEX2014.MOD_Output


Namespace DEEPEX2014
Partial Public Class FRM_Struts
    Inherits System.Windows.Forms.Form

#Region "General Declarations"



#End Region


#Region "Strut Geometry"

    ''' <summary>
    ''' The new Zxx is compared with the value saved in Project3D.Struts, not with MyST1. So an edit
    ''' only asks for a reset when it differs from what the calculation used.
    ''' </summary>
    Private Sub TXT_Zxx_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Zxx.Validating

        Try
            ValidatePositiveNumber(sender)

            ' The comparison and prompt only run when results exist. Before any calculation, a
            ' positive number is enough.
            If ModMain.IsCalculated Then
                Dim index = Me.LST_Struts.SelectedIndex
                ' With no strut selected, SelectedIndex is -1 and this lookup throws. The Catch
                ' then cancels validation and shows that message.
                Dim original = MOD_3D_Project.Project3D.Struts(index).BM.Zxx
                Dim current As Double = sender.text
                ' Assigning the text to a Double converts it. Text equal to the stored value (for
                ' example "1.50" against 1.5) counts as unchanged and gives no prompt.
                If original <> current Then
                    Dim a As Boolean = MSG_ResetCalculation(ModMain.IsCalculated)

                    ' A False answer keeps focus in the box so the user must re-enter a value.
                    ' True marks the results as out of date.
                    If a = False Then
                        e.Cancel = True
                    Else
                        ModMain.IsCalculated = False

                        Dim a1 As Integer
                        For a1 = 0 To Me.LST_Struts.Items.Count - 1
                        Next

                    End If

                End If
            End If


        Catch ex As Exception
            ' Every failure, whether from ValidatePositiveNumber, conversion or indexing, ends
            ' here. Focus stays in the box and the message appears as the error icon's tooltip.
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after TXT_Zyy_Validating let focus leave. It clears the error and writes the text
    ''' into the working strut selected in the list.
    ''' </summary>
    Private Sub TXT_Zyy_Validated(sender As Object, e As EventArgs) Handles TXT_Zyy.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim index As Integer = Me.LST_Struts.SelectedIndex
        MyST1(index).BM.Zyy = sender.Text

    End Sub
    ''' <summary>
    ''' Same check as for Zxx, applied to Zyy: positive number first, then a reset prompt if it
    ''' differs from the calculated strut's Zyy.
    ''' </summary>
    Private Sub TXT_Zyy_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Zyy.Validating

        Try
            ValidatePositiveNumber(sender)

            If ModMain.IsCalculated Then
                Dim index = Me.LST_Struts.SelectedIndex
                Dim original = MOD_3D_Project.Project3D.Struts(index).BM.Zyy
                Dim current As Double = sender.text
                If original <> current Then
                    Dim a As Boolean = MSG_ResetCalculation(ModMain.IsCalculated)

                    If a = False Then
                        e.Cancel = True
                    Else
                        ModMain.IsCalculated = False

                        Dim a1 As Integer
                        For a1 = 0 To Me.LST_Struts.Items.Count - 1
                        Next

                    End If

                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted J text in the selected working strut's BM.J.
    ''' </summary>
    Private Sub TXT_J_Validated(sender As Object, e As EventArgs) Handles TXT_J.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim index As Integer = Me.LST_Struts.SelectedIndex
        MyST1(index).BM.J = sender.Text
    End Sub

    ''' <summary>
    ''' Same check as for Zxx, applied to BM.J.
    ''' </summary>
    Private Sub TXT_J_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_J.Validating
        Try
            ValidatePositiveNumber(sender)

            If ModMain.IsCalculated Then
                Dim index = Me.LST_Struts.SelectedIndex
                Dim original = MOD_3D_Project.Project3D.Struts(index).BM.J
                Dim current As Double = sender.text
                If original <> current Then
                    Dim a As Boolean = MSG_ResetCalculation(ModMain.IsCalculated)

                    If a = False Then
                        e.Cancel = True
                    Else
                        ModMain.IsCalculated = False

                        Dim a1 As Integer
                        For a1 = 0 To Me.LST_Struts.Items.Count - 1
                        Next

                    End If

                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the accepted W text in the selected working strut's BM.W.
    ''' </summary>
    Private Sub TXT_W_Validated(sender As Object, e As EventArgs) Handles TXT_W.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
        Dim index As Integer = Me.LST_Struts.SelectedIndex
        MyST1(index).BM.W = sender.Text
    End Sub

    ''' <summary>
    ''' Same check as for Zxx, applied to BM.W. Refusing the reset cancels validation.
    ''' </summary>
    Private Sub TXT_W_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_W.Validating
        Try
            ValidatePositiveNumber(sender)

            If ModMain.IsCalculated Then
                Dim index = Me.LST_Struts.SelectedIndex
                Dim original = MOD_3D_Project.Project3D.Struts(index).BM.W
                Dim current As Double = sender.text
                If original <> current Then
                    Dim a As Boolean = MSG_ResetCalculation(ModMain.IsCalculated)
                    If a = False Then
                        e.Cancel = True
                    Else
                        ModMain.IsCalculated = False
                        Dim a1 As Integer
                        For a1 = 0 To Me.LST_Struts.Items.Count - 1
                        Next

                    End If

                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both reduction boxes. It only clears their error icon and stores nothing in MyST1.
    ''' </summary>
    Private Sub TXT_RED_Dplus_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Dplus.Validated, TXT_RED_Dminus.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text
    End Sub

    ''' <summary>
    ''' Both boxes only need a positive number. A change here never asks for a reset.
    ''' </summary>
    Private Sub TXT_RED_Dplus_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Dplus.Validating, TXT_RED_Dminus.Validating

        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try


    End Sub
#End Region

#Region "Dimension Reductions"
    Private Sub TXT_RED_DP_Min_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DPmin.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text


    End Sub

    ''' <summary>
    ''' The minimum diameter may equal the maximum but not exceed it. For example, 300 with a
    ''' maximum of 200 is refused.
    ''' </summary>
    Private Sub TXT_RED_DP_Min_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DPmin.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            ' Reads the other box directly, so an empty or non-numeric maximum fails conversion
            ' and also cancels this box.
            Dim max As Double = Me.TXT_RED_DpMax.Text

            ' The user sees a message box first. The thrown exception then reaches the Catch,
            ' which sets the error icon and keeps focus here.
            If current > max Then
                Dim msg As String = "Minimum pipe diameter must be smaller than maximum diameter"
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_RED_DP_Max_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DpMax.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

    End Sub

    ''' <summary>
    ''' Mirror of the minimum check: a maximum below the current minimum is refused, and an equal
    ''' value is accepted.
    ''' </summary>
    Private Sub TXT_RED_DP_Max_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DpMax.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            Dim min As Double = Me.TXT_RED_DPmin.Text

            ' Because each box checks the other, lowering the maximum is blocked until the minimum
            ' has been lowered first.
            If current < min Then
                Dim msg As String = "Maximum pipe diameter must be greater than minimum diameter"
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_RED_TP_Min_Validated(sender As Object, e As EventArgs) Handles TXT_RED_TpMin.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

    End Sub

    ''' <summary>
    ''' Same min/max rule as the diameters, applied to the wall thickness pair TXT_RED_TpMin and
    ''' TXT_RED_TpMax.
    ''' </summary>
    Private Sub TXT_RED_TP_Min_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_TpMin.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            Dim max As Double = Me.TXT_RED_TpMax.Text

            If current > max Then
                Dim msg As String = "Minimum pipe wall thickness must be smaller than maximum wall thickness"
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_RED_TP_Max_Validated(sender As Object, e As EventArgs) Handles TXT_RED_TpMax.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

    End Sub

    ''' <summary>
    ''' A maximum wall thickness below the current minimum is refused. An equal value passes.
    ''' </summary>
    Private Sub TXT_RED_TP_Max_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_TpMax.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            Dim min As Double = Me.TXT_RED_TpMin.Text

            If current < min Then
                Dim msg As String = "Maximum pipe wall thickness must be greater than minimum wall thickness"
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_RED_DTP_Validated(sender As Object, e As EventArgs) Handles TXT_RED_Dtp.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

    End Sub

    ''' <summary>
    ''' The thickness step may not exceed the span between maximum and minimum thickness.
    ''' </summary>
    Private Sub TXT_RED_DTP_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Dtp.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            Dim tpmax As Double = Me.TXT_RED_TpMax.Text
            Dim tpmin As Double = Me.TXT_RED_TpMin.Text
            ' For example, with max 12 and min 6 the span is 6. A step of 7 is refused with
            ' "smaller than 6", while 6 itself passes.
            Dim max As Double = tpmax - tpmin

            ' If max equals min the span is 0. Any positive step, which ValidatePositiveNumber
            ' already requires, is then refused.
            If current > max Then
                Dim msg As String = "Wall thickness step increase must be smaller than " & Math.Round(max, 3)
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_RED_DR_Validated(sender As Object, e As EventArgs) Handles TXT_RED_DR.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim text As String = sender.text

    End Sub

    ''' <summary>
    ''' Same span rule for the diameter step, using TXT_RED_DpMax minus TXT_RED_DPmin. The message
    ''' rounds the span to three decimals.
    ''' </summary>
    Private Sub TXT_RED_DR_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DR.Validating

        Try
            ValidatePositiveNumber(sender)

            Dim current As Double = sender.text
            Dim dmax As Double = Me.TXT_RED_DpMax.Text
            Dim dmin As Double = Me.TXT_RED_DPmin.Text
            ' Example: dmax 600 and dmin 200 give a span of 400, so a step of 450 is refused.
            Dim max As Double = dmax - dmin

            If current > max Then
                Dim msg As String = "Pipe diameter step increase must be smaller than " & Math.Round(max, 3)
                Beep()
                MsgBox(msg, vbOKOnly, ModMain.MyProgName & ": Invalid Value")
                Throw New Exception(msg)
            End If

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub
#End Region

#Region "Material Selection"

    ''' <summary>
    ''' Writes the typed or chosen concrete strength into the selected working strut. Econc is set
    ''' separately by the selection handler.
    ''' </summary>
    Private Sub CBX_Fc_Validated(sender As Object, e As EventArgs) Handles CBX_Fc.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text
        Dim index As Integer = Me.LST_Struts.SelectedIndex
        MyST1(index).FcConc = sender.Text

    End Sub

    ''' <summary>
    ''' Concrete strength follows the same positive-number and reset-confirmation rules as the
    ''' section properties.
    ''' </summary>
    Private Sub CBX_Fc__Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_Fc.Validating
        Try
            ValidatePositiveNumber(sender)

            If ModMain.IsCalculated Then
                Dim index = Me.LST_Struts.SelectedIndex
                ' The reference value is FcConc of the calculated strut in Project3D, not the
                ' working copy in MyST1.
                Dim original = MOD_3D_Project.Project3D.Struts(index).FcConc
                Dim current As Double = sender.text
                If original <> current Then
                    Dim a As Boolean = MSG_ResetCalculation(ModMain.IsCalculated)

                    If a = False Then
                        e.Cancel = True
                    Else
                        ModMain.IsCalculated = False

                        Dim lastItem As Integer = Me.LST_Struts.Items.Count - 1

                    End If

                End If
            End If


        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fires on list selection. It sets FcConc and derives Econc from ConcreteE, then shows Econc
    ''' in TXT_Econc.
    ''' </summary>
    Private Sub CBX_Fc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Fc.SelectedIndexChanged
        Dim index As Integer = 0
        Dim c1 As Integer = Me.CBX_Fc.SelectedIndex
        ' A selection cleared to -1 does nothing.
        If c1 < 0 Then Exit Sub
        Try
            index = Me.LST_Struts.SelectedIndex
            ' With no strut selected the value goes to the first strut, index 0.
            index = Math.Max(index, 0)
            Dim cf As Double = Me.CBX_Fc.SelectedItem
            ' The unit system comes from the first design section. For value 1, cf is passed to
            ' ConcreteE directly and the result is rounded to a whole number.
            If MOD_3D_Project.Project3D.DesignSections(0).MyInfo.UnitSystem = 1 Then
                MyST1(index).FcConc = cf
                MyST1(index).Econc = Math.Round(ConcreteE(cf), 0)
            End If
            ' For unit system 2 or higher, cf is multiplied by 0.145 before ConcreteE and the
            ' result divided by 0.145. Any other unit value leaves the strut unchanged.
            If MOD_3D_Project.Project3D.DesignSections(0).MyInfo.UnitSystem >= 2 Then
                MyST1(index).FcConc = cf
                MyST1(index).Econc = Math.Round(ConcreteE(cf * 0.145) / 0.145, 0)
            End If

            ' The textbox shows the strut's current Econc even when neither branch ran. Any
            ' exception is silently ignored.
            TXT_Econc.Text = MyST1(index).Econc

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_Econc_Validated(sender As Object, e As EventArgs) Handles TXT_Econc.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text

    End Sub

    ''' <summary>
    ''' Econc is only checked for being a positive number. It does not trigger a reset prompt or
    ''' store anything.
    ''' </summary>
    Private Sub TXT_Econc_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Econc.Validating
        Try
            ValidatePositiveNumber(sender)

            Dim value As Double = sender.text

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the checkbox state to the selected working strut. Errors such as no selection are
    ''' ignored.
    ''' </summary>
    Private Sub CHK_FillConc_Validated(sender As Object, e As EventArgs) Handles CHK_FillWithConcrete.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim value As String = sender.text
        Try
            Dim index As Integer = Me.LST_Struts.SelectedIndex
            MyST1(index).FillWithConcrete = Me.CHK_FillWithConcrete.Checked
        Catch ex As Exception

        End Try

    End Sub
#End Region


    Private Sub CBX_SteelSection_RegionChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.RegionChanged
    End Sub

    ''' <summary>
    ''' Runs only when the user commits a choice, not when the code sets the selection. All errors
    ''' are swallowed.
    ''' </summary>
    Private Sub CBX_SteelSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.SelectionChangeCommitted

        Try
            Dim a As Boolean
            Dim ix As Integer = Me.LST_Struts.SelectedIndex
            Dim section As String = CBX_SteelSection.SelectedItem
            If ModMain.IsCalculated = True Then
                Dim LMember As Integer = Me.LST_Struts.SelectedIndex
                ' Sections are compared case-insensitively through StrComp with
                ' CompareMethod.Text, so "w12x26" equals "W12X26".
                Dim original As String = MOD_3D_Project.Project3D.Struts(LMember).BM.Section.ToUpper
                Dim current As String = section.ToUpper
                ' An identical section skips the prompt but is still reloaded below.
                If StrComp(original, current, CompareMethod.Text) <> 0 Then
                    a = MSG_ResetCalculation(ModMain.IsCalculated)
                    If a = False Then
                        ' On refusal the combo box shows the calculated strut's section again, and
                        ' nothing is loaded.
                        CBX_SteelSection.Text = MOD_3D_Project.Project3D.Struts(LMember).BM.Section
                        Exit Sub
                    Else
                        ModMain.IsCalculated = False

                        Dim a1 As Integer
                        For a1 = 0 To Me.LST_Struts.Items.Count - 1
                        Next

                    End If

                End If
            End If

            ' Loaded only after the check, so a refused change leaves MyST1 as it was.
            BeamSectionEnterNew(section)
            ' After loading, the list entry and name box are refreshed, since BeamSectionEnterNew
            ' may have renamed the strut.
            If ix >= 0 Then
                Me.LST_Struts.Items(ix) = MyST1(ix).Name
                TXT_Name.Text = MyST1(ix).Name
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' KeyPress fires before the typed character reaches the text. So the text read here does not
    ''' yet contain the key just pressed.
    ''' </summary>
    Private Sub CBX_SteelSection_keypressed(Sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CBX_SteelSection.KeyPress
        Dim section As String = Sender.text

        section = section.ToUpper
        ' A comma is swallowed (Handled) and any earlier commas are stripped, so a section name
        ' cannot contain one. The text is written back in upper case.
        If CStr(e.KeyChar) = "," Then
            section = section.Replace(",", "")
            Sender.Text = section
            e.Handled = True
        ElseIf e.KeyChar = Chr(13) Then
            CBX_SteelSection.Text = section
            BeamSectionEnterNew(section)
        Else
            section = section
        End If
    End Sub

    ''' <summary>
    ''' Looks up a steel section by name and copies it into the selected working strut, keeping the
    ''' strut's own material and type settings.
    ''' </summary>
    Private Sub BeamSectionEnterNew(Beamdesignation As String)

        Dim bm1 As New SteelBeam
        ' The lookup uses the general project unit system. When it returns False, the strut is
        ' left untouched.
        Dim f As Boolean = GetSteelBeamFromDataBaseNew(Beamdesignation, bm1, ReadMetricSteelMemberDatabase, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem, True)

        If f = True Then

            Dim index As Integer = Me.LST_Struts.SelectedIndex
            ' E, Fy, IsFlat and Type are saved because Pass_Beam_To_Strut overwrites BM. They are
            ' restored afterwards, so only the geometry comes from the database.
            Dim saveE As Double = MyST1(index).BM.E
            Dim saveFy As Double = MyST1(index).BM.Fy
            Dim savelogic As Boolean = MyST1(index).BM.IsFlat
            Dim oldtype As Integer = MyST1(index).BM.Type

            ' Section is then set from the database designation DES, not from the typed text.
            Pass_Beam_To_Strut(bm1, MyST1(index))
            MyST1(index).BM.Section = bm1.DES
            MyST1(index).BM.E = saveE
            MyST1(index).BM.Fy = saveFy
            MyST1(index).BM.IsFlat = savelogic
            MyST1(index).BM.Type = oldtype

            ' Fmax uses factor 0.9 and Fall uses 0.6, both times area, Fy and the ConvE and ConvAE
            ' factors of design section nDesignSection, rounded to one decimal. Example: A 10, Fy
            ' 50, both factors 1 give Fmax 450 and Fall 300.
            MyST1(index).Fmax = Math.Round(0.9 * MyST1(index).BM.A * MyST1(index).BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)
            MyST1(index).Fall = Math.Round(0.6 * MyST1(index).BM.A * MyST1(index).BM.Fy * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvE * Project3D.DesignSections(nDesignSection).ProjectInfo.ConvAE, 1)

            ' Renaming is optional. Answering No keeps the old strut name while the section still
            ' changes.
            If MsgBox(MsgRenameStrut & Beamdesignation, vbYesNo, ModMain.MyProgName & ":  Rename strut") = MsgBoxResult.Yes Then
                MyST1(index).Name = Beamdesignation
            End If

            ' The whole form is refreshed from the strut, then the list entry is set to its
            ' possibly new name.
            UpdateStrutForm(MyST1(index))
            Me.LST_Struts.Items(index) = MyST1(index).Name

        End If
    End Sub

    ''' <summary>
    ''' Unlike the steel handler, a pipe change asks for no reset confirmation here.
    ''' </summary>
    Private Sub CBX_Pipe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Pipe.SelectionChangeCommitted

        Dim section As String = CBX_Pipe.SelectedItem
        Try
            Dim index As Integer = Me.LST_Struts.SelectedIndex
            If index >= 0 Then
                ' A pipe is loaded only when it differs from the current designation. The strut's
                ' list entry and name are then always set to the pipe name, with no rename prompt.
                If section <> MyST1(index).BM.DES Then
                    PipeSectionEnter(section, True)
                    Me.LST_Struts.Items(index) = section
                    TXT_Name.Text = section
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
