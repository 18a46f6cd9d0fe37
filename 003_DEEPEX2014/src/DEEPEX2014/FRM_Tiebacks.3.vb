' Validation handlers for the tieback editing form, plus helpers that fill its labels, list and
' fields. Each text box has a Validating handler that checks the text and, on any exception,
' cancels the focus change and shows the message through ErrorProvider1. A paired Validated
' handler clears that message and, for some boxes, writes the parsed number into MyTB1 at the slot
' picked in LST_Tiebacks. Validated fires only when Validating was not cancelled, so stored values
' have already passed the checks. UpdateTBlist, UpdateTBform and UpdateBasicParam copy tieback
' records into the controls, and UpdateMyUnits and UpdateUnitLists adapt captions and lists to the
' project's unit system.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Math

Namespace DEEPEX2014
Partial Public Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

#Region "FORM methods"

    ' ----------------------------------------------------------------------------------------------------------------
    '  Preparare calcul adeziune in cazul tirantilor de altura 
    ' ----------------------------------------------------------------------------------------------------------------
    Private Sub TXT_CDENS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cdens.Validated

        ' Validating already accepted the text, so any earlier error marker on this box is cleared
        ' before the value is stored.
        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        ' The selected list position is used directly as the MyTB1 index. UpdateTBlist adds names
        ' in array order from 0, which is what lets a list position map to an array slot.
        Dim i As Integer = LST_Tiebacks.SelectedIndex

        ' If the conversion fails, the exception is swallowed and the stored Cmult keeps its
        ' previous value.
        Try
            Dim enteredValue As Double = CDbl(sender.Text)
            MyTB1(i).Cmult = enteredValue
        Catch ex As Exception
            'To nothing
        End Try

    End Sub

    Private Sub TXT_CDENS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Cdens.Validating

        Dim xMessage As String
        Dim r As Integer

        Try
            ' Any exception raised here lands in the Catch below, so non-positive or non-numeric
            ' text cancels validation before the range check runs.
            ValidatePositiveNumber(sender)
            Dim MyValue As Double = CDbl(sender.Text)
            ' Values above 3 need confirmation. For example, 3.5 prompts and Cancel throws, while
            ' exactly 3 passes silently.
            If (MyValue > 3) Then
                xMessage = "Typical densification factors are less than 3" & vbCrLf
                xMessage = xMessage & "Do you want to keep " & MyValue & "?"
                r = MsgBox(xMessage, MsgBoxStyle.OkCancel, MyProgName & ": Unreasonable densification factor")
                If r <> MsgBoxResult.Ok Then
                    ' The prompt text becomes the exception message, so the Catch shows it beside
                    ' the box as the error.
                    Throw New Exception(xMessage)
                End If
            End If
        Catch ex1 As Exception
            ' Cancelling keeps focus in the box and stops Validated from firing, so MyTB1 is not
            ' updated with the rejected value.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try

    End Sub

    ' ---------------------
    '  Clim1 
    ' ----------------------------------------------------------------------
    ' Preparare calcul adeziune in cazul tirantilor de altura 
    ' ----------------------------------------------------------------------
    Private Sub TXT_Clim1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Clim1.Validated

        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex

        Try
            Dim enteredValue As Double = CDbl(sender.Text)
            MyTB1(i).Clim1 = enteredValue
        Catch ex As Exception
            'To nothing
        End Try

    End Sub
    ''' <summary>
    ''' Clim1 is cross-checked against the current Clim2 text. Equal values pass: Clim1 5 with Clim2
    ''' 5 is accepted, but 6 with 5 is rejected.
    ''' </summary>
    Private Sub TXT_Clim1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Clim1.Validating

        Dim xMessage As String
        Dim MyValue2 As Double = 0.0
        Try
            ' Clim2 is parsed first, so non-numeric text in Clim2 also cancels validation of
            ' Clim1.
            MyValue2 = CDbl(TXT_Clim2.Text)
            ValidatePositiveNumber(sender)
            Dim MyValue As Double = CDbl(sender.Text)
            If (MyValue > MyValue2) Then
                xMessage = "Limite Clim1 must be smaller than " & MyValue2
                Throw New Exception(xMessage)
            End If
        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try
    End Sub

    ' ---------------------
    '  Clim2  
    ' ----------------------------------------------------------------------
    ' Preparare calcul adeziune in cazul tirantilor de altura 
    ' ----------------------------------------------------------------------
    Private Sub TXT_Clim2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Clim2.Validated

        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex

        Try
            Dim enteredValue As Double = CDbl(sender.Text)
            MyTB1(i).Clim2 = enteredValue
        Catch ex As Exception
            'To nothing
        End Try

    End Sub
    Private Sub TXT_Clim2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Clim2.Validating

        Dim xMessage As String
        Dim MyValue2 As Double = 0.0
        Try
            ' This mirrors the Clim1 check from the other side: Clim2 may equal Clim1 but not fall
            ' below it, and a non-numeric Clim1 cancels it.
            MyValue2 = CDbl(TXT_Clim1.Text)
            ValidatePositiveNumber(sender)
            Dim MyValue As Double = CDbl(sender.Text)
            If (MyValue < MyValue2) Then
                xMessage = "Limit Clim2 must be greater than " & MyValue2
                Throw New Exception(xMessage)
            End If
        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try
    End Sub

    ' ---------------------
    '  Red Lmax
    ' ----------------------------------------------------------------------
    Private Sub TXT_RED_LMax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_Lmax.Validated

        ' Only the error marker is cleared here; this handler does not store the length in MyTB1.
        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text


    End Sub
    Private Sub TXT_RED_LMax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Lmax.Validating
        Dim SmallValue, BigValue As Double
        Dim xMessage As String
        Dim MaxReasonable As Double = 0.0
        Dim MinReasonable As Double = 0.0
        Dim Xunit As String = ""
        Dim Ravel As Integer

        Try
            ValidatePositiveNumber(sender)
            ' BigValue holds Lmax and SmallValue holds Lmin. Equal lengths pass, and a non-numeric
            ' Lmin box cancels validation.
            BigValue = CDbl(sender.text)    'lmax
            SmallValue = CDbl(TXT_RED_Lmin.text)    'lmin
            If BigValue < SmallValue Then
                xMessage = "Maximum tieback length must be greater than minimum length"
                Beep()
                MsgBox(xMessage, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New Exception(xMessage)
            End If

            ' Unit system 1 gives feet bounds of 8 to 50 and system 2 gives metre bounds of 2.5 to
            ' 18. Any other value leaves both bounds at 0 and Xunit empty.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MaxReasonable = 50.0
                MinReasonable = 8.0
                Xunit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 2 Then
                MaxReasonable = 18.0
                MinReasonable = 2.5
                Xunit = "m"
            End If
            ' The cap is offered only when it is not below Lmin, so accepting it cannot make Lmax
            ' smaller than Lmin. In metres, Lmin 3 with Lmax 20 offers 18, but Lmin 19 gets no
            ' prompt.
            If BigValue > MaxReasonable AndAlso MaxReasonable >= SmallValue Then
                xMessage = "Typically tiebacks are shorter than " & MaxReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MaxReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    ' Yes rewrites the box text and validation still succeeds, because no
                    ' exception is thrown. No keeps the entered value, and the replacement text is
                    ' not checked again in this call.
                    sender.text = MaxReasonable
                End If
            End If
            ' Raising Lmax to the minimum keeps the order, since Lmin ≤ Lmax < minimum. In feet,
            ' Lmax 6 offers 8.
            If BigValue < MinReasonable Then
                xMessage = "Typically tiebacks are longer than " & MinReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MinReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    sender.text = MinReasonable
                End If
            End If
        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try


    End Sub

    ' ---------------------
    '  Red Lmin 
    ' ----------------------------------------------------------------------
    Private Sub TXT_RED_LMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_Lmin.Validated

        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_RED_LMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_Lmin.Validating
        Dim SmallValue, BigValue As Double
        Dim MaxReasonable As Double = 0.0
        Dim MinReasonable As Double = 0.0
        Dim Xunit As String = ""
        Dim Ravel As Integer
        Dim xMessage As String = ""

        Try
            ValidatePositiveNumber(sender)
            ' Here the names are reversed: BigValue holds the entered Lmin and SmallValue holds
            ' the current Lmax.
            BigValue = CDbl(sender.text)    'lmin
            SmallValue = CDbl(TXT_RED_Lmax.text)    'lmax
            If BigValue > SmallValue Then
                xMessage = "Minimum tieback length must be smaller than maximum length"
                Beep()
                MsgBox(xMessage, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New Exception(xMessage)
            End If

            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MaxReasonable = 50.0
                MinReasonable = 8.0
                Xunit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 2 Then
                MaxReasonable = 18.0
                MinReasonable = 2.5
                Xunit = "m"
            End If
            ' Lowering Lmin to the cap keeps Lmin ≤ Lmax, because Lmax ≥ Lmin > cap at this point.
            If BigValue > MaxReasonable Then
                xMessage = "Typically tiebacks are shorter than " & MaxReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MaxReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    sender.text = MaxReasonable
                End If
            End If
            ' Raising Lmin is offered only if the minimum does not exceed Lmax. In metres, Lmin 1
            ' with Lmax 2 gives no prompt, while Lmax 10 offers 2.5.
            If BigValue < MinReasonable AndAlso MinReasonable <= SmallValue Then
                xMessage = "Typically tiebacks are longer than " & MinReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MinReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    sender.text = MinReasonable
                End If
            End If
        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try


    End Sub

    ' ---------------------
    '  Red deltaL
    ' ----------------------------------------------------------------------
    Private Sub TXT_RED_DL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_RED_DL.Validated

        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text


    End Sub
    ''' <summary>
    ''' The length increment is validated against the span between the current Lmax and Lmin boxes,
    ''' then against unit-based typical bounds.
    ''' </summary>
    Private Sub TXT_RED_DL_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_RED_DL.Validating
        Dim SmallValue, BigValue As Double
        Dim xMessage As String
        Dim MaxReasonable As Double = 0.0
        Dim MinReasonable As Double = 0.0
        Dim Xunit As String = ""
        Dim Ravel As Integer
        Dim MAx, Min As Double

        Try
            ValidatePositiveNumber(sender)
            BigValue = CDbl(sender.text)
            MAx = CDbl(TXT_RED_Lmax.Text)
            Min = CDbl(TXT_RED_Lmin.Text)
            ' The allowed increment is the whole span. Lmax 12 and Lmin 6 give 6, so 7 is rejected
            ' and 6 passes. Non-numeric length boxes cancel validation.
            SmallValue = MAx - Min
            If BigValue > SmallValue Then
                xMessage = "Maximum tieback length increase must be smaller than" & SmallValue
                Beep()
                MsgBox(xMessage, MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value")
                Throw New Exception(xMessage)
            End If


            ' Typical increments are 1 to 10 ft or 0.5 to 4 m. Any other unit system leaves both
            ' bounds at 0.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MaxReasonable = 10.0
                MinReasonable = 1.0
                Xunit = "ft"
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 2 Then
                MaxReasonable = 4.0
                MinReasonable = 0.5
                Xunit = "m"
            End If

            If BigValue > MaxReasonable Then
                xMessage = "Recommended tieback increases must be smaller than " & MaxReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MaxReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    ' As with the lengths, accepting replaces the text without a new check and
                    ' lets validation succeed.
                    sender.text = MaxReasonable
                End If
            End If


            If BigValue < MinReasonable Then
                xMessage = "Recommended tieback increases must be greater than " & MinReasonable & " " & Xunit & vbCrLf
                xMessage = xMessage & "Do you want to use " & MinReasonable & " " & Xunit & "?"
                Ravel = MsgBox(xMessage, MsgBoxStyle.YesNo, MyProgName & ": Non typical value")
                If Ravel = vbYes Then
                    sender.text = MinReasonable
                End If
            End If

        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try


    End Sub

    ' ---------------------
    ' -- 2022-07-26 update of geometric properties
    ' ----------------------------------------------------------------------
    Private Sub TXT_Ixx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ixx.Validated

        ' Unlike the adhesion handlers, these geometric Validated handlers convert without a Try.
        ' They rely on the shared Validating handler having accepted the text.
        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        MyTB1(i).Ixx = CDbl(sender.Text)

    End Sub
    Private Sub TXT_Sxx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Sxx.Validated

        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        MyTB1(i).Sxx = CDbl(sender.Text)

    End Sub
    Private Sub TXT_Zxx_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Zxx.Validated

        ErrorProvider1.SetError(sender, "")
        Dim itextvalue As String = sender.text
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        MyTB1(i).Zxx = CDbl(sender.Text)

    End Sub
    ''' <summary>
    ''' One handler serves Ixx, Zxx and Sxx; sender identifies the box being checked, so each gets
    ''' its own error marker.
    ''' </summary>
    Private Sub TXT_Ixx_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles TXT_Ixx.Validating, TXT_Zxx.Validating, TXT_Sxx.Validating

        Try
            ValidatePositiveNumber(sender)
        Catch ex1 As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex1.Message)
        End Try

    End Sub

#End Region

    ' --------------------------------------------------------------------------------------------
    Private Sub UpdateUnitLists(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim i As Integer
        Dim V As Double
        ' Unit system values below 2 leave the lists as they are; only higher values trigger the
        ' conversion below.
        If (MyI.UnitSystem < 2) Then Exit Sub

        ' Each fy item is converted in place by UnitConvert(1).fc and rounded to a whole number. A
        ' second call would convert the already converted values again.
        For i = 0 To TXT_fy.Items.Count - 1
            V = TXT_fy.Items(i)
            TXT_fy.Items(i) = Math.Round(V * UnitConvert(1).fc, 0)      '[kPa]
        Next

        ' The strand diameter choices are rebuilt as 11 entries, from 0.5 (i = 0) to 3.0 (i = 10)
        ' in steps of 0.25.
        CBX_Dstrand.Items.Clear()
        For i = 0 To 10
            CBX_Dstrand.Items.Add(0.5 + i * 0.25)
        Next

    End Sub

    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)

        Dim zUnitD, zUnitI, zUnitSxx, zUnitA, zUnitFy, zUnite As String

        zUnitD = MyI.UnitD
        zUnitI = MyI.UnitI
        zUnitSxx = MyI.UnitSxx

        zUnitA = MyI.UnitA

        zUnitFy = MyI.UnitFy

        zUnite = MyI.UnitE

        ' The base caption is kept in Tag, so each call rebuilds the label from it instead of
        ' adding another unit suffix.
        LAB_COH.Text = LAB_COH.Tag & " (" & MyI.UnitS & ")"
        LAB_Bond.Text = MyI.UnitQ
        LAB_A1.Text = zUnitA
        LAB_A2.Text = zUnitA
        LAB_L1.Text = zUnitD
        LAB_L2.Text = zUnitD
        LAB_DX10.Text = zUnitD
        LAB_F1.Text = MyI.UnitF
        LAB_F2.Text = MyI.UnitF
        LAB_F3.Text = MyI.UnitF
        LAB_F4.Text = MyI.UnitF
        LAB_Fc1.Text = zUnitFy
        LAB_Fc2.Text = zUnitFy
        LAB_E1.Text = zUnite
        LAB_E2.Text = zUnite
        LAB_IX1.Text = zUnitI
        LAB_SX2.Text = zUnitSxx
        LAB_SX3.Text = zUnitSxx
    End Sub


    ' --------------------------------------------------------------------------------------------------
    '   Update the tieback list
    ' --------------------------------------------------------------------------------------------------
    Private Sub UpdateTBlist(ByVal MyT() As MOD_Tiebacks.Tieback)

        ' The list is rebuilt from the array passed in, so list positions match array indices.
        Dim i As Integer
        Dim j As Integer

        'Get array dimensions
        j = MyT.GetUpperBound(0)

        ' Clearing first keeps repeated calls from adding duplicate names. An array with an upper
        ' bound of -1 leaves the list empty.
        LST_Tiebacks.Items.Clear()

        For i = 0 To j
            LST_Tiebacks.Items.Add(MyT(i).Name)
        Next i

    End Sub
    ''' <summary>
    ''' Copies every field of one tieback record into the form's controls, including radio buttons,
    ''' check boxes and panel visibility derived from the record.
    ''' </summary>
    Private Sub UpdateTBform(ByVal MyT As MOD_Tiebacks.Tieback)

        TXT_Name.Text = MyT.Name
        TXT_Afix.Text = MyT.Afix
        TXT_Efix.Text = MyT.Efix
        TXT_Dfix.Text = MyT.Dfix
        TXT_Fc.Text = MyT.Fc
        CHK_Pressure.Checked = MyT.IsPressured
        TXT_Pressure.Text = MyT.Pressure
        CBX_Dstrand.Text = MyT.Dstrand
        UpdateBasicParam(MyT)

        ' Removing the selection before setting Text lets the stored Fy show even when it matches
        ' no list entry. BeginUpdate and EndUpdate wrap the change.
        TXT_fy.BeginUpdate()
        TXT_fy.SelectedIndex = -1
        TXT_fy.Text = MyT.Fy
        TXT_fy.EndUpdate()

        TXT_Allfactor.Text = MyT.AllSTR
        TXT_Efree.Text = MyT.Efree
        TXT_Fmax.Text = MyT.Fmax
        TXT_Fall.Text = MyT.Fall
        BTN_FixColor.BackColor = MyT.FixColor
        BTN_FreeColor.BackColor = MyT.StrandColor

        ' ----------------------------------------------------
        TXT_FallGeo.Text = MyT.FallGEO
        TXT_FmaxGeo.Text = MyT.FmaxGEO
        TXT_FSgeotech.Text = MyT.FSgeo
        ' The user capacity flag both ticks the check box and decides whether the two capacity
        ' boxes can be edited.
        If MyT.UserGeoCap Then
            CHK_UserGeoCap.Checked = True
            TXT_FallGeo.Enabled = True
            TXT_FmaxGeo.Enabled = True
        Else
            CHK_UserGeoCap.Checked = False
            TXT_FallGeo.Enabled = False
            TXT_FmaxGeo.Enabled = False
        End If

        TXT_Ca1.Text = MyT.aC1
        TXT_Ca2.Text = MyT.aC2

        TXT_Cdens.Text = MyT.Cmult
        TXT_DFR_dens.Text = MyT.DFRmult
        TXT_Clim1.Text = MyT.Clim1
        TXT_Clim2.Text = MyT.Clim2
        CHK_Cdens.Checked = MyT.UseC_mult
        CHK_FRdens.Checked = MyT.UseDFR_mult
        CHK_UseAdhesion.Checked = MyT.UseAdhesionFactors
        CHK_UseWire.Checked = MyT.UseWire

        CBX_ConcMat.SelectedIndex = MyT.ConcMatIndex
        CBX_RebarMat.SelectedIndex = MyT.RebarMatIndex

        ' An empty bar name is replaced with a single space before it is shown. Any error from
        ' setting the combo text is ignored, leaving the combo as it was.
        Try
            If MyT.BarName = "" Then MyT.BarName = " "
            CBX_Rtop.Text = MyT.BarName
        Catch EX As Exception
            'leave it alone
        End Try

        ' Types 0 to 4 each select one radio button. Any other value leaves the radio buttons in
        ' their previous state.
        Select Case MyT.Type
            Case 0
                RB_Type_0.Checked = True
            Case 1
                RB_Type_1.Checked = True
            Case 2
                RB_Type_2.Checked = True
            Case 3
                RB_Pipe.Checked = True
            Case 4
                RB_BeamMicropile.Checked = True
        End Select

        ' The same designation goes to both the pipe and steel section combos, with an empty value
        ' shown as a single space.
        If MyT.BeamDes = "" Then MyT.BeamDes = " "
        CBX_Pipe.Text = MyT.BeamDes
        CBX_SteelSection.Text = MyT.BeamDes

        ' The strand efficiency panel shows only for type 0 tiebacks whose Fy is above FyLim;
        ' every other case hides it.
        If MyT.Type = 0 Then
            If FyLim < MyT.Fy Then
                PAN_STRAND_EFF.Visible = True
            Else
                PAN_STRAND_EFF.Visible = False
            End If
        Else
            PAN_STRAND_EFF.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Fills the section property and strand boxes. UpdateTBform calls it, and it can also refresh
    ''' these boxes on their own.
    ''' </summary>
    Private Sub UpdateBasicParam(ByVal MyT As MOD_Tiebacks.Tieback)

        TXT_Ixx.Text = MyT.Ixx
        TXT_Sxx.Text = MyT.Sxx
        TXT_Zxx.Text = MyT.Zxx

        TXT_Dinternal.Text = MyT.Dinternal
        TXT_Afree.Text = MyT.Afree
        ' The strand count appears in two boxes, so both are set from the same field to keep them
        ' in step.
        TXT_Nstrands.Text = MyT.Nstrands
        TXT_Nstrands2.Text = MyT.Nstrands


    End Sub

End Class
End Namespace
