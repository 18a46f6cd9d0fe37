' Validates and stores what the user edits for the tieback selected in LST_Tiebacks, writing each
' value into the MyTB1 entry at the list's selected index. Each text box pairs a Validating
' handler with a Validated handler. The Validating handler checks the text and, on failure,
' cancels the focus change and shows an ErrorProvider message. The Validated handler runs only
' after that check passes; it clears the error, stores the value and recomputes the dependent
' values. Area, strength and factor edits recompute Fmax and Fall through TiebackFmax and refresh
' TXT_Fmax and TXT_Fall, while direct Fmax and Fall edits keep Fall from exceeding Fmax.
Namespace DEEPEX2014
Partial Public Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

#Region "Format the User Interface Controls"
    'Check the user input data the data is the correct format and value
    Private Sub ValidatePositiveNumber(sender As Object)
        ' An empty box fails first, so the numeric test below never sees blank text; each thrown
        ' message becomes the ErrorProvider text in the calling Validating handler.
        If sender.Text.Length = 0 Then Throw New System.Exception("This is a required field")
        Dim temp As String = sender.Text
        ' IsNumeric guards the late-bound Double conversion below, so text such as "abc" fails
        ' with a message instead of a cast error.
        Dim bIsNumber As Boolean = IsNumeric(temp)
        If bIsNumber = False Then Throw New System.Exception("Enter a numeric value")
        If bIsNumber = True Then
            Dim X As Double = sender.Text
            ' Zero is accepted; only values strictly below 0.0, such as "-2", are rejected.
            If X < 0.0 Then Throw New System.Exception("Enter a positive value")
        End If
    End Sub
    'Check the user input data the data is the correct format and value
    Private Sub ValidateNumber(sender As Object)
        ' Unlike ValidatePositiveNumber, a blank box is filled with "0" instead of failing, and
        ' negative numbers are not rejected.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim temp As String = sender.Text
            Dim bIsNumber As Boolean = IsNumeric(temp)
            If bIsNumber = False Then Throw New System.Exception("Enter a numeric value")
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Runs only after TXT_name_Validating accepts the name. It writes the name into both the
    ''' selected list item and the MyTB1 entry at the same index, so list order and array order must
    ''' stay aligned. Any exception is shown beside the text box.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyTiebackName As String
        MyTiebackName = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        Dim SizeC As String
        Dim kk As Integer
        Dim j As Integer
        Try
            For kk = 0 To LST_Tiebacks.Items.Count - 1
                If StrComp(MyTiebackName, SizeC, vbTextCompare) = 0 Then
                    Throw New System.Exception("This tieback name already exists. Enter another name.")
                End If
            Next
            'If error does not occur, set the tieback name the new value
            LST_Tiebacks.Items(nLSelected) = MyTiebackName
            ' Reselects the saved index after the item text is replaced, so the list and the text
            ' boxes still refer to the edited tieback.
            LST_Tiebacks.SelectedIndex = nLSelected
            TXT_Name.Text = MyTiebackName
            ' With no list selection nLSelected is -1, so the indexed assignments throw and
            ' control lands in the Catch below.
            MyTB1(nLSelected).Name = MyTiebackName

        Catch ex As System.Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#Region "Tieback List"
    'Make sure all the names of the tiebacks are different
    Private Sub TXT_name_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        ' Rejects a name that matches any other list entry, ignoring case. The selected entry is
        ' skipped because it holds the tieback's current name. For example, with items "TB1" and
        ' "TB2" and index 0 selected, typing "tb2" matches item 1 and is rejected. Typing "TB1"
        ' matches only the skipped item and is accepted.
        Dim cnt As Integer
        Dim kk As Integer
        cnt = LST_Tiebacks.Items.Count
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex

        Try
            Dim MyTiebackName As String = sender.Text
            Dim SizeC As String
            ' kk runs from 1 to the item count and the list is read at kk - 1; an empty list makes
            ' no passes, so any name is accepted.
            For kk = 1 To cnt
                SizeC = LST_Tiebacks.Items.Item(kk - 1)
                If StrComp(MyTiebackName.ToUpper, SizeC.ToUpper, vbTextCompare) = 0 And nLSelected <> kk - 1 Then Throw New System.Exception("Tieback name must be unique.")
            Next

        Catch ex As System.Exception
            ' Cancelling keeps focus in the box and stops TXT_name_Validated from running, so
            ' neither the list nor MyTB1 gets the duplicate name.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
#Region "TiebackData"

    'Set the area of the fixed length in the selected tieback
    Private Sub TXT_Afix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Afix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' Afix is stored before the Try, so the new area is kept even if the capacity
        ' recomputation below fails.
        MyTB1(nLSelected).Afix = sender.Text
        ' Errors from the material, steel-code or capacity lookups are swallowed; TXT_Fmax and
        ' TXT_Fall then keep their earlier values.
        Try
            ' Fy is reloaded from the tieback's rebar material (its first Ft value) before both
            ' capacities are computed.
            MyTB1(nLSelected).Fy = Project3D.RebarSteel(MyTB1(nLSelected).RebarMatIndex).Ft(0)
            ' Fmax uses the Rtb of the support steel code for design section nDesignSection, while
            ' Fall uses the tieback's own AllSTR factor; both are rounded to two decimals, e.g.
            ' 123.456 becomes 123.46.
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            MyTB1(nLSelected).Fall = Math.Round(MyTB1(nLSelected).Fall, 2)
            MyTB1(nLSelected).Fmax = Math.Round(MyTB1(nLSelected).Fmax, 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the area the fixed length is the correct value (positive number)
    Private Sub TXT_Afix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Afix.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            ' Cancelling blocks the Validated handler, so MyTB1 is not changed by invalid input
            ' until the user corrects it.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the area of the free length in the selected tieback
    Private Sub TXT_Afree_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Afree.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' Same flow as the fixed-length area: store Afree, reload Fy, then recompute and show Fmax
        ' and Fall.
        MyTB1(nLSelected).Afree = sender.Text
        Try
            MyTB1(nLSelected).Fy = Project3D.RebarSteel(MyTB1(nLSelected).RebarMatIndex).Ft(0)
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the area the free length is the correct value (positive number)
    Private Sub TXT_Afree_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Afree.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the description of allowable stresses in the selected tieback
    Private Sub TXT_AllSTR_Validated(sender As Object, e As System.EventArgs) Handles TXT_Allfactor.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' AllSTR feeds only the Fall computation below; Fmax still uses the steel code's Rtb.
        MyTB1(nLSelected).AllSTR = sender.Text
        Try
            MyTB1(nLSelected).Fy = Project3D.RebarSteel(MyTB1(nLSelected).RebarMatIndex).Ft(0)
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the description of allowable tensile stresses in selected tieback
    Private Sub TXT_AllSTR_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Allfactor.Validating
        Try
            ValidatePositiveNumber(sender)
            ' The conversion cannot fail here, because ValidatePositiveNumber has already thrown
            ' on blank or non-numeric text.
            Dim X As Double = sender.text
            Dim MyMessage As String
            ' VR is the warning threshold: 0.65, or 0.91 when LangNumber is 1. For example, 0.8
            ' triggers the prompt at 0.65 but passes silently at 0.91, and any value above 1, such
            ' as 1.2, is always rejected.
            Dim VR As Double = 0.65
            If LangNumber = 1 Then VR = 0.91
            If X > 1 Then Throw New System.Exception("Factor must be less than 1")
            If X > VR Then
                MyMessage = "Typical allowable stress factors for SERVICE designs are smaller than " & VR & Chr(13) & Chr(10)
                MyMessage = MyMessage & "Typical ultimate stress factors for LRFD designs can be as high as 0.91" & Chr(13) & Chr(10)
                MyMessage = MyMessage & "Do you want to use " & VR & "?"
                Dim MyCaption As String = MyProgName & ":  " & "WARNING HIGH ALLOWABLE STRESS FACTOR"

                ' With LangNumber 1 both caption and message are replaced by the Italian text,
                ' which drops the two explanatory English lines.
                If LangNumber = 1 Then
                    MyCaption = MyProgName & ":  " & "Avviso. Coefficiente verifiche STR troppo alto"
                    MyMessage = MyProgName & ":  " & "Avviso. Coefficiente verifiche STR troppo alto" & " " & VR & Chr(13) & Chr(10)
                    MyMessage = MyMessage & "Si desidera utilizzare il valore " & VR & "?"
                End If

                If MsgBox(MyMessage, vbYesNo, MyCaption) = vbYes Then
                    ' Text changed inside Validating is what the Validated handler later stores,
                    ' so answering Yes saves VR instead of the typed factor.
                    sender.TEXT = VR
                End If
            End If
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the diameter of the fixed length area in the selected  tieback
    Private Sub TXT_Dfix_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Dfix.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' The diameter drives the fixed area as PI * D^2 / 4, rounded to two decimals; for
        ' example, Dfix 10 gives Afix 78.54.
        MyTB1(nLSelected).Dfix = sender.Text
        MyTB1(nLSelected).Afix = Math.Round(Math.PI * MyTB1(nLSelected).Dfix ^ 2 / 4, 2)
        ' Writing TXT_Afix.Text here does not run that box's Validating or Validated handlers, so
        ' Afix is set directly on the tieback above.
        TXT_Afix.Text = Math.Round(MyTB1(nLSelected).Afix, 2)
        Try
            MyTB1(nLSelected).Fy = Project3D.RebarSteel(MyTB1(nLSelected).RebarMatIndex).Ft(0)
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the diameter of the fixed length area in the selected tieback is correct (positive number)
    Private Sub TXT_Dfix_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Dfix.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the concrete compressive strength in the selected tieback
    Private Sub TXT_Fc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Fc.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' Efix is derived from Fc by ConcreteE, and only unit systems 1 and 2 recompute it; for
        ' any other value, TXT_Efix shows the stored Efix unchanged.
        MyTB1(nLSelected).Fc = sender.Text

        ' The unit system is read from design section nSectionCur, while the capacity lines below
        ' use nDesignSection.
        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
            MyTB1(nLSelected).Fc = sender.Text
            MyTB1(nLSelected).Efix = Math.Round(ConcreteE(MyTB1(nLSelected).Fc), 0)
        End If

        If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 2 Then
            MyTB1(nLSelected).Fc = sender.Text
            ' In unit system 2, Fc is scaled by 0.145 before ConcreteE and the result is divided
            ' by 0.145 afterwards; for example, Fc 30 gives ConcreteE(4.35) / 0.145, rounded to a
            ' whole number.
            MyTB1(nLSelected).Efix = Math.Round(ConcreteE(MyTB1(nLSelected).Fc * 0.145) / 0.145, 0)
        End If

        TXT_Efix.Text = MyTB1(nLSelected).Efix
        ' Unlike the area handlers, this handler does not reload Fy from the rebar material; it
        ' uses the Fy already stored.
        Try
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the concrete compressive strength in the selected tieback is correct (positive number)
    Private Sub TXT_Fc_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Fc.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the tensile strength of the rebar anchor in the selected tieback
    Private Sub TXT_Fy_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' Fy comes from the typed text here instead of the rebar material, and then Fmax and Fall
        ' are recomputed from it.
        MyTB1(nLSelected).Fy = sender.Text
        Try
            MyTB1(nLSelected).Fmax = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(nLSelected).Fall = Math.Round(TiebackFmax(MyTB1(nLSelected), Project3D.GeneralInfo, MyTB1(nLSelected).AllSTR), 2)
            TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            TXT_Fall.Text = MyTB1(nLSelected).Fall
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the tensile strength is correct (positive number)
    Private Sub TXT_Fy_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the total pullout check load in the selected tieback
    Private Sub TXT_Fall_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Fall.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' A typed Fall replaces the computed one; if it exceeds Fmax, Fmax is raised to match, so
        ' Fall never ends above Fmax.
        MyTB1(nLSelected).Fall = sender.Text
        Try
            If MyTB1(nLSelected).Fall > MyTB1(nLSelected).Fmax Then
                ' For example, Fall 150 with Fmax 120 sets Fmax to 150 and updates TXT_Fmax.
                MyTB1(nLSelected).Fmax = MyTB1(nLSelected).Fall
                TXT_Fmax.Text = MyTB1(nLSelected).Fmax
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the total pullout check load is correct (positive number)
    Private Sub TXT_Fall_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Fall.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    'Set the load test that yields the Structural Effects value that is  used in the allowable stress checks in the selected tieback 
    Private Sub TXT_Fmax_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_FmaxGeo.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        ' This handler is attached to TXT_FmaxGeo, and it stores that box's text as Fmax.
        MyTB1(nLSelected).Fmax = sender.Text
        Try
            If MyTB1(nLSelected).Fall > MyTB1(nLSelected).Fmax Then
                ' If the new Fmax is below the current Fall, Fall is rebuilt by TiebackFall from
                ' AllSTR and the new Fmax, rounded to two decimals, and shown in TXT_Fall.
                MyTB1(nLSelected).Fall = Math.Round(TiebackFall(MyTB1(nLSelected).AllSTR, MyTB1(nLSelected).Fmax), 2)
                TXT_Fall.Text = MyTB1(nLSelected).Fall
            End If
        Catch ex As System.Exception
        End Try
    End Sub
    'Check check that the load test value is correct (positive number)
    Private Sub TXT_Fmax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FmaxGeo.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Pressure_Validated(sender As Object, e As System.EventArgs) Handles TXT_Pressure.Validated
        ErrorProvider1.SetError(sender, "")
        Dim MyData As String = sender.text
        Dim nLSelected As Integer = LST_Tiebacks.SelectedIndex
        Try
            ' Pressure is stored as typed, with no dependent recomputation; a failed assignment is
            ' ignored, so the previous pressure remains.
            MyTB1(nLSelected).Pressure = MyData
        Catch ex As System.Exception
        End Try
    End Sub
    'Check that the calibration pressure is correct (positive number)
    Private Sub TXT_Pressure_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Pressure.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As System.Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
#End Region
End Class
End Namespace
