' Edits the helical anchor sections held in the Htemp array, always acting on the entry at
' LST_Tiebacks.SelectedIndex. Handlers save every section to a chosen folder, load one section
' from a manufacturer folder, manage the external casing or concrete option, and maintain the list
' of saved plate configurations. In that list, combo index 0 is not a stored configuration, so
' each index is offset by one. Where a Validating handler exists, it cancels leaving the box and
' sets an ErrorProvider message on bad input. The matching Validated handler clears that message
' and writes the converted value into the selected section.
Imports System.ComponentModel
Imports System.IO
Imports Geometry
Imports DEEPEX2014.MOD_Helical
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_3D_Project.Project3D

Namespace DEEPEX2014
Partial Public Class FRM_Helical
    Inherits System.Windows.Forms.Form

#Region "Functionality buttons"

    Private Sub BTN_Save_ALL_ToDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Save_ALL_ToDatabase.Click
        Dim dir3 As String
        ' ParentDirectory is joined to the relative folder with no separator added, so it must
        ' already end with one.
        dir3 = ParentDirectory & "TXTdata\HelicalSections"

        Dim CasingsDialog As New FolderBrowserDialog
        CasingsDialog.Description = "Save all helical sections to database"
        CasingsDialog.SelectedPath = dir3
        Dim i As Integer
        If CasingsDialog.ShowDialog = DialogResult.OK Then
            Try
                Dim Folder As String = CasingsDialog.SelectedPath
                Dim file As String
                ' An empty Htemp (upper bound -1) makes the loop run zero times, so nothing is
                ' written.
                For i = 0 To Htemp.GetUpperBound(0)

                    ' Each file is named after the section's Name, placed directly in the chosen
                    ' folder.
                    file = CasingsDialog.SelectedPath & "\" & Htemp(i).Name
                    Htemp(i).SaveXMLFile(file)
                Next
            Catch ex As Exception
                ' The loop counter is declared outside the Try, so the Catch can still name the
                ' section whose save threw.
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error saving file " & Htemp(i).Name & " to database")
            End Try
        End If
    End Sub

    Private Sub CHK_HasMechanicalConnection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasMechanicalConnection.CheckedChanged
        ' CheckedChanged also fires when the form sets Checked in code, so the panel always
        ' follows the box, even while a section is being loaded.
        PAN_MECHANICAL_QU.Visible = CHK_HasMechanicalConnection.Checked
    End Sub

    Private Sub CHK_HasMechanicalConnection_Clicked(sender As Object, e As EventArgs) Handles CHK_HasMechanicalConnection.Click
        Dim tbid As Integer
        tbid = LST_Tiebacks.SelectedIndex
        ' Click fires only for user action and runs after AutoCheck has toggled the box, so this
        ' stores the new state without writing back during programmatic updates.
        Htemp(tbid).HasMechanicalConnection = CHK_HasMechanicalConnection.Checked
    End Sub

    ''' <summary>
    ''' Loads a section file from the manufacturer's subfolder, then either appends it as a new
    ''' section or overwrites the currently selected one. On Yes, the array and the list grow
    ''' together. On No, the copy goes into the slot at the current selection, so a section must be
    ''' selected.
    ''' </summary>
    Private Sub OpenStandardManufacturer(ByRef MyManName As String)
        Dim dir3 As String
        dir3 = ParentDirectory & "TXTdata\HelicalSections\" & MyManName

        Dim midx As Integer
        Dim OpenFD As New OpenFileDialog
        midx = LST_Tiebacks.SelectedIndex

        OpenFD.AddExtension = True
        ' With AddExtension on, a name typed without an extension gets .HELS appended.
        OpenFD.DefaultExt = ".HELS"
        OpenFD.Title = "Open helical section from database"
        OpenFD.InitialDirectory = dir3
        OpenFD.RestoreDirectory = True
        If OpenFD.ShowDialog = DialogResult.OK Then

            Dim BA As New Helical_Anchor()

            ' Nothing in the array or list changes unless OpenFromXML reports success.
            If BA.OpenFromXML(OpenFD.FileName) Then

                'Ask if this should be added as a new section to the lsit
                Dim DR As DialogResult
                Dim mymessage As String
                mymessage = "Would you like to add this as a new helical section?"
                DR = MsgBox(mymessage, MsgBoxStyle.YesNo, MyProgName & ": Add as new section?")
                If DR = Windows.Forms.DialogResult.Yes Then
                    ' The new slot is one past the old upper bound. For example, with 3 sections
                    ' (upper bound 2) the new index is 3.
                    midx = Htemp.GetUpperBound(0) + 1
                    ReDim Preserve Htemp(midx)
                    Htemp(midx) = New Helical_Anchor
                    ' A placeholder item is added so that list index midx exists before it is
                    ' renamed below.
                    LST_Tiebacks.Items.Add("new helical")
                Else
                End If

                ' The loaded anchor's data is copied into the array slot, so the array never holds
                ' BA itself.
                BA.Copy(BA, Htemp(midx))

                LST_Tiebacks.Items(midx) = Htemp(midx).Name

                ' The list is reselected before the form is refreshed, so the selection-driven UI
                ' points at the loaded section.
                LST_Tiebacks.SelectedIndex = midx

                UpdateHelicalForm(Htemp(midx), 0)

            Else
                'do nothing

            End If

        End If

    End Sub

    Private Sub BTN_CHANCE_Click(sender As Object, e As EventArgs) Handles BTN_Chance.Click

        Dim MyManufacturerName As String = "Chance"

        OpenStandardManufacturer(MyManufacturerName)

    End Sub

#End Region 'Functionality buttons done

#Region "Pipe"


    Private Sub CHK_HasExternalPipe_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasExternalPipe.CheckedChanged

        GRB_Casing.Enabled = CHK_HasExternalPipe.Checked


    End Sub

    Private Sub CHK_HasExternalPipe_Click(sender As Object, e As EventArgs) Handles CHK_HasExternalPipe.Click
        Dim tbid As Integer
        tbid = LST_Tiebacks.SelectedIndex
        Htemp(tbid).HasExternalPipe = CHK_HasExternalPipe.Checked
        ' An external pipe and an external concrete section are treated as alternatives, so
        ' picking either clears the concrete flag. CHK_UseRC_Click does the reverse.
        Htemp(tbid).HasExternalRC = False


    End Sub

    Private Sub TXT_PIPE_Dp_Validating(sender As Object, e As CancelEventArgs) Handles TXT_PIPE_D.Validating
        Dim message As String

        Try

            ValidatePositiveNumber(sender)


        Catch ex As Exception

            message = ex.Message()
            e.Cancel = True
            ErrorProvider1.SetError(sender, message)
        End Try
    End Sub
    Private Sub TXT_PIPE_Dp_Validated(sender As Object, e As EventArgs) Handles TXT_PIPE_D.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim myid As Integer


        myvalue = sender.text
        myid = LST_Tiebacks.SelectedIndex
        Dim oldvalue As Double = Htemp(myid).ExternalPipe.Dp
        ' The box text is converted to Double on assignment. This runs only after Validating has
        ' passed.
        Htemp(myid).ExternalPipe.Dp = sender.Text

        Dim Tp As Double
        ' Thickness is clamped to at most half the new diameter. For example, Dp = 10 with Tp = 6
        ' gives Tp = 5, which keeps Tp inside the range checked by TXT_PIPE_tp_Validating.
        Tp = Htemp(myid).ExternalPipe.Dp / 2
        Tp = System.Math.Min(Tp, Htemp(myid).ExternalPipe.Tp)
        Htemp(myid).ExternalPipe.Tp = Tp

        ' Validated fires every time focus leaves a valid box, so the recalculation prompt appears
        ' only when the stored diameter really changed.
        If oldvalue <> Htemp(myid).ExternalPipe.Dp Then
            Dim DR As DialogResult
            Dim mymessage As String
            mymessage = "External casing diameter changed. Would you like to recalculate the properties?"
            DR = MsgBox(mymessage, MsgBoxStyle.YesNo, Title:="Option: Evaluate property?")
            If DR = Windows.Forms.DialogResult.Yes Then
                RecalcAndUpdateExternalCasingProperties(Htemp(myid))
            End If
        End If

    End Sub
    Private Sub TXT_PIPE_tp_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_PIPE_Tp.Validated

        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        Dim oldvalue As Double = Htemp(midx).ExternalPipe.Tp
        Htemp(midx).ExternalPipe.Tp = sender.Text

        If oldvalue <> Htemp(midx).ExternalPipe.Tp Then
            Dim DR As DialogResult
            Dim mymessage As String
            mymessage = "External casign thickness changed. Would you like to recalculate the shaft area and other properties?"
            DR = MsgBox(mymessage, MsgBoxStyle.YesNo, Title:="Option: Evaluate property?")
            If DR = Windows.Forms.DialogResult.Yes Then
                RecalcAndUpdateExternalCasingProperties(Htemp(midx))
            End If
        End If

    End Sub
    Private Sub TXT_PIPE_tp_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_PIPE_Tp.Validating
        Dim message As String

        Try
            Dim midx As Integer
            midx = LST_Tiebacks.SelectedIndex
            ' The allowed thickness runs from 0.0001 up to half the current casing diameter. For
            ' example, Dp = 8 allows at most 4.
            ValidateNumber(sender, 0.0001, 0.5 * Htemp(midx).ExternalPipe.Dp, Project3D.GeneralInfo.UnitD)

        Catch ex As Exception
            message = ex.Message()
            e.Cancel = True
            ErrorProvider1.SetError(sender, message)
        End Try
    End Sub

    Private Sub TXT_PIPE_Ap_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_PIPE_Ap.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        Dim oldvalue As Double
        oldvalue = Htemp(midx).ExternalPipe.A
        ' A manually entered area is stored as is; unlike diameter and thickness, no recalculation
        ' is offered.
        Htemp(midx).ExternalPipe.A = sender.Text
    End Sub
    Private Sub TXT_PIPE_Ap_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_PIPE_Ap.Validating
        Dim message As String

        Try
            Dim midx As Integer
            midx = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            message = ex.Message()
            e.Cancel = True
            ErrorProvider1.SetError(sender, message)
        End Try
    End Sub

    Private Sub TXT_PIPE_Ixx_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_PIPE_Ixx.Validated
        ErrorProvider1.SetError(sender, "")

        Dim midx As Integer

        midx = LST_Tiebacks.SelectedIndex


        ' Moment of inertia is stored directly from the text, with no dependent properties
        ' updated.
        Htemp(midx).ExternalPipe.I = sender.Text


    End Sub
    Private Sub TXT_PIPE_Ixx_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TXT_PIPE_Ixx.Validating
        Dim message As String

        Try
            Dim midx As Integer
            midx = LST_Tiebacks.SelectedIndex
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            message = ex.Message()
            e.Cancel = True
            ErrorProvider1.SetError(sender, message)
        End Try
    End Sub
    Private Sub TXT_PIPE_Sxx_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_PIPE_Sxx.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        ' The section modulus is written straight from the box text, converted on assignment.
        Htemp(midx).ExternalPipe.Sxx = sender.Text

    End Sub

    Private Sub TXT_PIPE_Zxx_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TXT_PIPE_Zxx.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        ' Zxx is written straight from the box text, converted on assignment.
        Htemp(midx).ExternalPipe.Zxx = sender.Text

    End Sub

    Private Sub TXT_PIPE_J_Validated(sender As Object, e As EventArgs) Handles TXT_PIPE_J.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        Dim oldvalue As Double
        oldvalue = Htemp(midx).ExternalPipe.J
        ' J is written straight from the box text, converted on assignment.
        Htemp(midx).ExternalPipe.J = sender.Text

    End Sub

    Private Sub TXT_PIPE_r_Validated(sender As Object, e As EventArgs) Handles TXT_PIPE_rx.Validated
        ErrorProvider1.SetError(sender, "")

        Dim myvalue As String
        Dim midx As Integer

        myvalue = sender.text
        midx = LST_Tiebacks.SelectedIndex
        ' r is written straight from the box text, converted on assignment.
        Htemp(midx).ExternalPipe.r = sender.Text

    End Sub

#End Region


#Region "Platee configuration"

    Private Sub TXT_Dp_TextChanged(sender As Object, e As EventArgs) Handles TXT_Dp.TextChanged

    End Sub

    Private Sub BTN_SelectConfig_Click(sender As Object, e As EventArgs) Handles BTN_SelectConfig.Click

        Dim myid As Integer
        myid = LST_Tiebacks.SelectedIndex
        Dim mycid As Integer = CBX_Configs.SelectedIndex
        ' Index 0 is not a stored configuration, so it is skipped. Combo index 2, for example,
        ' maps to HelicalPlateConfigs(1).
        If mycid > 0 Then
            mycid -= 1
            Htemp(myid).HelicalPlateConfigs(mycid).PassConfigurationToPile(Htemp(myid))
            UpdateDGV(Htemp(myid))
            ' Once a configuration's plates have been applied to the pile, the different-plates
            ' option is switched on.
            CHK_UseDifferentPlates.Checked = True
        End If


    End Sub

    Private Sub BTN_SaveConfig_Click(sender As Object, e As EventArgs) Handles BTN_SaveConfig.Click
        Dim mycfg As New HelicalPlateConfiguration(Project3D.GeneralInfo.UnitSystem)
        Dim myid As Integer
        Dim Cidx As Integer

        myid = LST_Tiebacks.SelectedIndex


        'update text boxes with what is on the plates
        mycfg.PassPileSectionPlatesToConfig(Htemp(myid), Project3D.GeneralInfo, 1)

        ' With no saved configurations, the current plates are added as the first one whatever the
        ' combo shows. Otherwise the selected configuration is replaced.
        Cidx = Htemp(myid).HelicalPlateConfigs.Count 'don't rest on the drop down

        If Cidx <= 0 Then
            Htemp(myid).HelicalPlateConfigs.Add(mycfg)
            Cidx = Htemp(myid).HelicalPlateConfigs.Count

        Else
            Dim dictidx As Integer
            dictidx = CBX_Configs.SelectedIndex - 1
            If dictidx >= 0 Then
                Htemp(myid).HelicalPlateConfigs(dictidx) = mycfg
                ' The combo index is the list index plus one. For example, replacing
                ' HelicalPlateConfigs(1) selects combo item 2.
                Cidx = dictidx + 1

            Else
                Dim str As String = "Please select another configuration to save. Otherwise select add configuration."
                MsgBox(str, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                Exit Sub

            End If
        End If

        ' The combo is rebuilt before it is reselected, so index Cidx exists when it is set.
        UpdatePlateConfigList(Htemp(myid))
        CBX_Configs.SelectedIndex = Cidx

    End Sub

    Private Sub BTN_AddConfig_Click(sender As Object, e As EventArgs) Handles BTN_AddConfig.Click
        Dim mycfg As New HelicalPlateConfiguration(Project3D.GeneralInfo.UnitSystem)
        Dim myid As Integer
        myid = LST_Tiebacks.SelectedIndex

        'update text boxes with what is on the plates
        mycfg.PassPileSectionPlatesToConfig(Htemp(myid), Project3D.GeneralInfo, 1)


        ' The new configuration goes at the end of the list.
        Htemp(myid).HelicalPlateConfigs.Add(mycfg)


        UpdatePlateConfigList(Htemp(myid))
        ' Because of the one-item offset, the new last configuration's combo index equals the new
        ' count. For example, with 3 stored configurations, index 3 selects the one just added.
        CBX_Configs.SelectedIndex = Htemp(myid).HelicalPlateConfigs.Count


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim mycid As Integer
        Dim myid As Integer
        myid = LST_Tiebacks.SelectedIndex
        mycid = CBX_Configs.SelectedIndex
        ' Index 0 is never removed. Any higher index removes the configuration one position lower
        ' in the list.
        If mycid >= 1 Then
            Htemp(myid).HelicalPlateConfigs.RemoveAt(mycid - 1)
        End If


        UpdatePlateConfigList(Htemp(myid))
        ' After rebuilding, the combo returns to index 0 because the removed entry's index may no
        ' longer exist.
        CBX_Configs.SelectedIndex = 0


    End Sub

#End Region

    Private Sub BTN_Ideal_Click(sender As Object, e As EventArgs) Handles BTN_Ideal.Click
        Dim MyManufacturerName As String = "Ideal"

        OpenStandardManufacturer(MyManufacturerName)

    End Sub

    Private Sub CBX_PlateShape_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles CBX_PlateShape.SelectedIndexChanged
        'determine which column to show
        'if selected shape does not require Dh tehn  hide the column

        Select Case CBX_PlateShape.SelectedIndex
            ' Shapes 0 and 1 show only Dh, shape 2 shows Dh and B, and shape 3 shows B and Bext.
            ' Any other index leaves the columns as they were.
            Case 0, 1
                COL_Dh.Visible = True
                COL_B.Visible = False
                COL_Bext.Visible = False
            Case 2
                COL_Dh.Visible = True
                COL_B.Visible = True
                COL_Bext.Visible = False
            Case 3
                COL_Dh.Visible = False
                COL_B.Visible = True
                COL_Bext.Visible = True
        End Select

    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user picks an item, unlike
    ''' SelectedIndexChanged, so loading a section never triggers the area recalculation.
    ''' </summary>
    Private Sub CBX_PlateShape_SelecttionCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_PlateShape.SelectionChangeCommitted

        'This is what has to be done when user clicks on the cbx
        'requires revising 2d areas

        Dim CasingID As Integer
        CasingID = LST_Tiebacks.SelectedIndex
        If CasingID < 0 Then Exit Sub

        Dim OldPlateShape As Integer
        OldPlateShape = Htemp(CasingID).PlateShape


        ' Plates are rewritten only when the shape really changes, so reselecting the same shape
        ' does not recompute areas.
        If OldPlateShape <> CBX_PlateShape.SelectedIndex Then
            Htemp(CasingID).PlateShape = CBX_PlateShape.SelectedIndex

            ' The full shaft area is computed once and passed to every plate's area calculation.
            Dim FullShaftArea As Double = Htemp(CasingID).ReturnFullShaftArea

            For Each myplate In Htemp(CasingID).MyPlates
                myplate.Shape = Htemp(CasingID).PlateShape
                ' Each plate takes the new shape before its effective area is recalculated from
                ' the pile diameter Dp.
                myplate.AhelixEffective = myplate.RecalculateArea(Htemp(CasingID).Dp, Project3D.GeneralInfo, FullShaftArea)

            Next

            ' The grid is refreshed so that it shows the recalculated effective areas.
            UpdateDGV(Htemp(CasingID))

        End If

    End Sub

    Private Sub BTN_EditRC_Click(sender As Object, e As EventArgs) Handles BTN_EditRC.Click
        Dim CasingID As Integer
        CasingID = LST_Tiebacks.SelectedIndex
        If CasingID < 0 Then Exit Sub
        Dim disablesection As Boolean = False 'do not disable the dropdown menu that allows sleection of the average section
        ' The concrete section editor is built around the selected section's RC object.
        Dim frmfcline As New FRM_ConcreteSectionsNew(1, Htemp(CasingID).RC, disablesection)
    End Sub

    Private Sub CHK_UseRC_Click(sender As Object, e As EventArgs) Handles CHK_UseRC.Click
        Dim CasingID As Integer = LST_Tiebacks.SelectedIndex
        If CasingID < 0 Then Exit Sub
        ' Choosing the concrete option clears the external pipe flag, the mirror of
        ' CHK_HasExternalPipe_Click.
        Htemp(CasingID).HasExternalRC = CHK_UseRC.Checked
        Htemp(CasingID).HasExternalPipe = False
    End Sub

End Class
End Namespace
