' Backs the soil form's working soil list. The Validating handlers pass each property text box to
' GetTextBox together with the matching field of the soil selected in SoilList1. When that call
' throws, they cancel the focus change and show the message through ErrorProvider1, and the
' Validated handlers clear that message again. MySoils(k + 1) backs list item k, and
' MyOriginalSoilNumber runs parallel to MySoils, so the New, Clone and Delete buttons change all
' three together. Selecting a list item loads that soil into the panel through
' TransferSoiltoPanel, and GetSoils copies the finished list into Project3D.Soils.
Imports System.ComponentModel
Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every Validating handler below follows this pattern. The soil is picked as
    ''' SoilList1.SelectedIndex + 1 because list item k is shown for MySoils(k + 1). Any exception
    ''' from GetTextBox becomes a cancelled validation, which in WinForms keeps focus in the box,
    ''' with the exception text shown beside it.
    ''' </summary>
    Private Sub TXT_DR_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_DR.Validating
        Try
            ' With nothing selected, SelectedIndex is -1 and n becomes 0, so the edit goes to
            ' MySoils(0), which no list item shows.
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).DR, True)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each Validated handler clears the message left by a failed Validating pass; Validated is
    ''' raised only when validation was not cancelled.
    ''' </summary>
    Private Sub TXT_D50_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_D50.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_D50_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_D50.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).D50, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_SVtot_Validated(sender As Object, e As EventArgs) Handles TXT_SVtot.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_SVtot_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SVtot.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).SVtot, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_SVeff_Validated(sender As Object, e As EventArgs) Handles TXT_SVeff.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_SVeff_Validating(sender As Object, e As CancelEventArgs) Handles TXT_SVeff.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).SVeff, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_PI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PIindex.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_PI_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_PIindex.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).PIindex, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_nHAMMER_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_nHammer.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_nHammer_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_nHammer.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).nHammer, True)
            ' After GetTextBox, nHammer is capped at 100 and the capped value is written back into
            ' the box, so typing 150 leaves 100 in both the soil and the text box, while values at
            ' or below 100 pass through unchanged.
            MySoils(n).nHammer = Math.Min(MySoils(n).nHammer, 100)
            TXT_nHammer.Text = CStr(MySoils(n).nHammer)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)

        End Try

    End Sub

    Private Sub TXT_PL_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PL.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_PL_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_PL.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).PL, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Cu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cu.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_Cu_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_Cu.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).Cu, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Ccc_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ccc.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Ccc_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_Ccc.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).Ccc, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_D10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_D10.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_D10_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_D10.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).D10, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_D30_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_D30.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_D30_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_D30.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).D30, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_D60_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_D60.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_D60_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_D60.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).D60, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_eVoid_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_eVoid.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_eVoid_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_eVoid.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).eVoid, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_gSolids_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_gSolids.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub


    Private Sub TXT_gSolids_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_gSolids.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).gSolids, False)

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PLLIMIT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_PLlimit.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_PLLIMT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PLlimit.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).PLlimit, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_LLIMIT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_LLimit.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_LLIMT_Validating(sender As Object, e As CancelEventArgs) Handles TXT_LLimit.Validating
        Try
            Dim n As Integer = SoilList1.SelectedIndex + 1
            GetTextBox(sender, 0.0#, True, MySoils(n).LLlimit, False)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the form's working soils into Project3D.Soils, replacing entries 1 through N with
    ''' fresh Soil objects filled by CopyTo, where N is the number of list items, so the project's
    ''' soils follow SoilList1 in list order.
    ''' </summary>
    Public Sub GetSoils(i As Integer)
        Dim N As Integer = SoilList1.Items.Count
        ' The array is resized before the loop because the loop writes indices 1 through N.
        MODsoils.Soil.RedimPreserve(Project3D.Soils, N, False)
        MODsoils.Nsoils = N
        For j = 1 To MODsoils.Nsoils
            Project3D.Soils(j) = New MODsoils.Soil(False)
            MySoils(j).CopyTo(Project3D.Soils(j), True, False)
            Project3D.Soils(j).SetNextDBIDNegative()
        Next
        ' Slot 0 is created only if absent and always takes the colour of soil 1, so at least one
        ' soil must be in the list; with an empty list the loop builds no Soils(1).
        If Project3D.Soils(0) Is Nothing Then Project3D.Soils(0) = New MODsoils.Soil(False)
        Project3D.Soils(0).Color = Project3D.Soils(1).Color
    End Sub

    ''' <summary>
    ''' Adds a soil with fixed defaults for the project's unit system, appends it to the list and
    ''' selects it. With MySoils holding indices 0 to 3, the new soil lands at index 4, is named
    ''' "New-Soil-4" and becomes list item 3.
    ''' </summary>
    Private Sub BTNNewSoil_Click(sender As Object, e As EventArgs) Handles BTN_New.Click
        'first add 1 to the number of soils
        Dim n As Integer = MySoils.Count() - 1
        ' MyNsoils becomes the number of shown soils after the add, which equals the old Count
        ' because index 0 is not shown.
        MyNsoils = n + 1
        n = MyNsoils
        MySoils.Add(New MODsoils.Soil(False))
        n = MySoils.Count() - 1
        ' MyOriginalSoilNumber is kept the same length as MySoils; -1 is what this form stores for
        ' soils created by New or Clone.
        MyOriginalSoilNumber.Add(-1)
        If Project3D.GeneralInfo.UnitSystem = eUnitSystem.English Then

            MySoils(n).Name = "New-Soil-" & CStr(n)
            MySoils(n).FR = 30.0
            MySoils(n).yAngle = 0.0
            MySoils(n).c = 0.0
            MySoils(n).gt = 120.0
            MySoils(n).gd = 120.0
            MySoils(n).Color = GetSystemColor(n)
            ' UseInVariation is inherited from the soil just before the new one, so MySoils must
            ' already hold an element before this one.
            MySoils(n).UseInVariation = MySoils(n - 1).UseInVariation
            MySoils(n).SoilType = eSoilType.Sand
            MySoils(n).Kx = 0.1
            MySoils(n).Kz = 0.1
            MySoils(n).Model = eSoilModel.HardeningSoilModel
            MySoils(n).IsDrained = True
            MySoils(n).IsUndrained = False
            MySoils(n).E = 300
            MySoils(n).rEur = 3
            MySoils(n).m = 0.5
            MySoils(n).v = 0.35
            MySoils(n).vur = 0.2
            MySoils(n).Pref = 2.0
            MySoils(n).Eoed = 300
            MySoils(n).Cv = 100.0
            MySoils(n).Ch = 300.0
            MySoils(n).Cc = 0.5
            MySoils(n).Cr = 0.05
            MySoils(n).e0 = 0.5
            MySoils(n).kReese = 30.0
            MySoils(n).e50 = 0.0
            MySoils(n).f = 20.0
            MySoils(n).rKur = 3.0
            MySoils(n).Kwu = 10.0
            MySoils(n).KaP = 0.333
            MySoils(n).KaCV = 0.333
            MySoils(n).KpP = 3.0
            MySoils(n).KpCV = 0.333

        ElseIf Project3D.GeneralInfo.UnitSystem >= eUnitSystem.metric Then
            MySoils(n).Name = "New-Soil-" & CStr(n)
            MySoils(n).FR = 30.0
            MySoils(n).yAngle = 0.0
            MySoils(n).c = 0.0
            MySoils(n).gt = 19.0
            MySoils(n).gd = 16.0
            MySoils(n).Color = GetSystemColor(n)
            MySoils(n).UseInVariation = MySoils(n - 1).UseInVariation
            MySoils(n).SoilType = eSoilType.Sand
            MySoils(n).Kx = 0.1
            MySoils(n).Kz = 0.1
            MySoils(n).Model = eSoilModel.HardeningSoilModel
            MySoils(n).IsDrained = True
            MySoils(n).IsUndrained = False
            MySoils(n).E = 10000
            MySoils(n).rEur = 3
            MySoils(n).m = 0.5
            MySoils(n).v = 0.35
            MySoils(n).vur = 0.2
            MySoils(n).Pref = MySoils(n - 1).Pref
            MySoils(n).Eoed = 10000
            MySoils(n).Cv = 10.0
            MySoils(n).Ch = 30.0
            MySoils(n).Cc = 0.5
            MySoils(n).Cr = 0.05
            MySoils(n).e0 = 0.5
            MySoils(n).kReese = 10.0
            MySoils(n).e50 = 0.0
            MySoils(n).f = 100.0
            MySoils(n).rKur = 3.0
            MySoils(n).Kwu = 30.0
            MySoils(n).KaP = 0.333
            MySoils(n).KaCV = 0.333
            MySoils(n).KpP = 3.0
            MySoils(n).KpCV = 0.333


            ' For systems ordered after metric, the metric defaults just written are converted in
            ' place by ModifyUnits_Soil, using a convertor built from UnitConvert(1) and the entry
            ' one below the current unit system's value.
            If Project3D.GeneralInfo.UnitSystem > eUnitSystem.metric Then
                Dim convertor = DetermineUnitConvertor(UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
                ModifyUnits_Soil(MySoils(n), convertor, True)
            End If
        End If
        ' These settings apply to every unit system; FRcv and FRpeak are taken from the previous
        ' soil.
        MySoils(n).Coefh = 1.0
        MySoils(n).Coefv = 0.0
        MySoils(n).KoNC = 0.5
        MySoils(n).nOCR = 0.8
        MySoils(n).nHammer = 65.0
        MySoils(n).FRcv = MySoils(n - 1).FRcv
        MySoils(n).FRpeak = MySoils(n - 1).FRpeak
        MySoils(n).UseClaySVEslope = False
        MySoils(n).SuStart = 0
        MySoils(n).fClaySVEslope = 0
        ' The item must be added before SelectedIndex is set so that n - 1 is a valid list index.
        ' Changing the selection raises SelectedIndexChanged, which loads soil n through
        ' TransferSoiltoPanel, and UpdateIndexToSoils then writes the main fields directly.
        SoilList1.Items.Add(MySoils(n).Name.ToString)
        SoilList1.SelectedIndex = n - 1
        UpdateIndexToSoils(n)
    End Sub

    ''' <summary>
    ''' Appends a copy of the selected soil. With MySoils holding indices 0 to 2, n ends as 3, the
    ''' old Count, which is the index the Add creates, and the copy becomes list item 2.
    ''' </summary>
    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click
        'first add 1 to the number of soils
        Dim n As Integer = MySoils.Count() - 1
        MyNsoils = n + 1
        n = MyNsoils
        MySoils.Add(New MODsoils.Soil(False))
        MyOriginalSoilNumber.Add(-1)
        Dim t As Integer
        t = SoilList1.SelectedIndex + 1
        MySoils(t).CopyTo(MySoils(n), False, False)
        ' The prefix goes in front of whatever name the copy holds after CopyTo, so cloning a
        ' clone adds a second "Clone ".
        MySoils(n).Name = "Clone " & MySoils(n).Name
        ' The panel is first loaded from the source soil t; selecting n - 1 after the item is
        ' added then raises SelectedIndexChanged and loads the clone.
        TransferSoiltoPanel(t)
        'Add soil to the listbox
        SoilList1.Items.Add(MySoils(n).Name)
        SoilList1.SelectedIndex = n - 1

    End Sub

    ''' <summary>
    ''' Deletes the selected soil after a Yes/No prompt, but only while more than one shown soil
    ''' remains, since MyNsoils counts shown soils as Count - 1.
    ''' </summary>
    Private Sub BTNdeleteSoil_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click
        Dim i, n As Integer
        i = SoilList1.SelectedIndex
        n = MsgBox("This action will delete the selected soil type." & vbCrLf & "Do you want to proceed?", MsgBoxStyle.YesNo, "DeepEX: Warning")
        MyNsoils = MySoils.Count() - 1
        If MyNsoils > 1 And n = MsgBoxResult.Yes Then
            SoilList1.Items.RemoveAt(i)
            ' List item i maps to MySoils(i + 1), and MyOriginalSoilNumber is removed at the same
            ' index so the two lists stay aligned.
            MySoils.RemoveAt(i + 1)
            MyOriginalSoilNumber.RemoveAt(i + 1)
            MyNsoils -= 1
            ' The selection keeps its position or moves to the new last item: deleting item 2 of 3
            ' leaves MyNsoils at 2 and selects Math.Min(2, 1) = 1.
            SoilList1.SelectedIndex = Math.Min(i, MyNsoils - 1)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into UseInVariation of the selected soil; sender.Checked is resolved by
    ''' late binding, so the sender must expose a Checked property.
    ''' </summary>
    Private Sub CHKvary_CheckedChanged(sender As Object, e As EventArgs)
        Dim i As Integer = SoilList1.SelectedIndex + 1
        If sender.Checked = True Then
            MySoils(i).UseInVariation = True
        Else
            MySoils(i).UseInVariation = False
        End If
    End Sub
    ''' <summary>
    ''' Handles Click rather than CheckedChanged. A CheckBox with AutoCheck toggles Checked before
    ''' raising Click, so the new state is read here, and setting Checked from code raises no Click
    ''' and writes nothing back.
    ''' </summary>
    Private Sub CHK_UseSuSVe_Clicked(sender As Object, e As EventArgs) Handles CHK_UseSuSVE.Click
        Dim i As Integer = SoilList1.SelectedIndex + 1
        If sender.Checked = True Then
            MySoils(i).UseClaySVEslope = True
        Else
            MySoils(i).UseClaySVEslope = False
        End If
    End Sub
    ''' <summary>
    ''' Fills the main panel controls from MySoils(n), with numeric properties going into Text by
    ''' implicit conversion. CBX_SoilType and LST_Model take the enum values as list positions, so
    ''' those enums' numbers must follow the item order of the lists.
    ''' </summary>
    Private Sub UpdateIndexToSoils(n As Integer)
        ' Any exception stops the filling at the failing control and is discarded, so controls set
        ' before it show soil n while the rest keep their previous values.
        Try
            CBX_SoilType.SelectedIndex = MySoils(n).SoilType
            TXTname.Text = MySoils(n).Name
            TXTc.Text = MySoils(n).c
            TXT_Su.Text = MySoils(n).Su
            TXTfr.Text = MySoils(n).FR
            TXT_FRcv.Text = MySoils(n).yAngle
            TXTgd.Text = MySoils(n).gd
            TXTgt.Text = MySoils(n).gt
            BTNColor.BackColor = MySoils(n).Color
            CHKvary.Checked = MySoils(n).UseInVariation
            TXT_kx.Text = MySoils(n).Kx
            TXT_Ky.Text = MySoils(n).Kz
            LST_Model.SelectedIndex = MySoils(n).Model
            If MySoils(n).IsUndrained Then
                CHK_Undrained.Checked = True
            Else
                CHK_Undrained.Checked = False
            End If
            TXT_Eload.Text = MySoils(n).E
            TXT_rEur.Text = MySoils(n).rEur
            TXT_Eoed.Text = MySoils(n).Eoed
            TXT_v.Text = MySoils(n).v
            TXT_vur.Text = MySoils(n).vur
            TXT_m.Text = MySoils(n).m
            TXT_Cc.Text = MySoils(n).Cc
            TXT_Cr.Text = MySoils(n).Cr
            TXT_Cv.Text = MySoils(n).Cv
            TXT_Ch.Text = MySoils(n).Ch
            TXT_Kreese.Text = MySoils(n).kReese
            TXT_e50.Text = MySoils(n).e50
            TXT_f.Text = MySoils(n).f
            TXT_Kwu.Text = MySoils(n).Kwu
            TXT_rKur.Text = MySoils(n).rKur
            TXT_Pref.Text = MySoils(n).Pref
            TXT_SPTave.Text = MySoils(n).nSPT
            TXT_ConeN.Text = MySoils(n).qNK
            TXT_ConeQshaft.Text = MySoils(n).qS
            TXT_ConeQtip.Text = MySoils(n).qC

        Catch ex As Exception
        End Try


    End Sub


    ''' <summary>
    ''' Keeps the panel in step with the list, since list item i shows MySoils(i + 1); with no
    ''' selection the index is -1 and soil 0 is transferred.
    ''' </summary>
    Private Sub SoilList1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SoilList1.SelectedIndexChanged
        Dim i As Integer = SoilList1.SelectedIndex
        i += 1
        TransferSoiltoPanel(i)
    End Sub

End Class

End Namespace
