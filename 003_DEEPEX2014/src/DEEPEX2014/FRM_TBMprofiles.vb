' Runs a modal editor over a list of TBM profiles. It works on private deep copies, so the
' caller's list changes only if the user confirms with OK. The constructor clones the caller's
' list into `val` and fills `LST` with the names. It then picks a starting selection, shows the
' dialog and, after it returns, either copies the edited profiles back or restores the static tag
' counter. `val` and `LST.Items` stay aligned by index. Choosing an item loads that profile into
' the text boxes through `UpdateFRM`. Each box's Validated handler writes its text back into the
' selected profile and marks conversion failures with `ErrorProvider1`.
Imports System.ComponentModel
Namespace DEEPEX2014
Public Class FRM_TBMprofiles
     
    ''' <summary>
    ''' Set to True only by the OK button. The constructor reads it after `ShowDialog` returns to
    ''' decide whether to copy the edits back. Closing the window any other way leaves it False,
    ''' which counts as a cancel.
    ''' </summary>
    Public GetVals As Boolean

    ''' <summary>
    ''' Working copies of the profiles, index-aligned with `LST.Items`. Every add, delete, clone and
    ''' rename changes both at the same position so that `LST.SelectedIndex` can index straight into
    ''' this list.
    ''' </summary>
    Dim val As New List(Of TBMprofile)
     

    ''' <summary>
    ''' Blocks until the dialog closes. `L` is cleared and refilled in place only on OK. `n` is the
    ''' preferred starting selection, clamped to the last item. A negative `n` selects the first
    ''' item when there is one.
    ''' </summary>
    Friend Sub New(ByRef L As List(Of TBMprofile), ByRef n As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateMyUnits(Project3D.GeneralInfo)
        For Each i As TBMprofile In L

            ' Cloning keeps every edit made in the dialog away from the caller's objects until OK
            ' is pressed.
            val.Add(i.Clone(True))
            Me.LST.Items.Add(i.Name)

        Next


        ' Delete and Clone are enabled here only when the incoming list has items.
        If L.Count > 0 Then
            Me.BTN_DELETE.Enabled = True
            Me.BTN_Clone.Enabled = True

        End If
        ' The counter is saved before any Add or Clone can advance it, so that Cancel can roll it
        ' back.
        Dim cc As Integer = TBMprofile.CounterNextItem
        If n >= 0 Then
            ' Example: with 3 items and `n` = 5 this selects index 2. With an empty list,
            ' `Math.Min(n, -1)` gives -1, which leaves nothing selected.
            Me.LST.SelectedIndex = Math.Min(n, Me.LST.Items.Count - 1)
        Else
            If LST.Items.Count > 0 Then
                Me.LST.SelectedIndex = 0
            End If
        End If
        ' Both buttons only hide the form, so `ShowDialog` returns and the code below still runs
        ' on the same instance.
        Me.ShowDialog()

        If GetVals Then
            ' The caller's list object is kept and refilled. Cloning again stops the caller
            ' sharing objects with this form's `val`.
            L.Clear()
            For Each i As TBMprofile In val
                L.Add(i.Clone(True))
            Next
        Else
            ' On cancel, the counter goes back to its value before the dialog, undoing tags taken
            ' by `GetNextTag` during the session.
            TBMprofile.CounterNextItem = cc
        End If


    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hiding ends `ShowDialog`. The copy-back happens in the constructor, not here.
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click
        Dim tmp As New TBMprofile(True)
        ' The name uses the count before adding. Example: with 2 profiles the new one is called
        ' "TBM2".
        tmp.Name = "TBM" & val.Count
        val.Add(tmp)
        ' `LST` and `GRB` may have been disabled by deleting the last item. Setting
        ' `SelectedIndex` below raises `SelectedIndexChanged`, which turns `GRB` back on and loads
        ' the new profile.
        LST.Enabled = True
        Me.LST.Items.Add(tmp.Name)
        Me.LST.SelectedIndex = Me.LST.Items.Count - 1
        BTN_DELETE.Enabled = True
        BTN_Clone.Enabled = True
        Exit Sub
    End Sub

    Private Sub BTN_DELETE_Click(sender As Object, e As EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = Me.LST.SelectedIndex

        ' Does nothing when no item is selected.
        If i < 0 Then Exit Sub
        ' Removing the same index from both collections keeps them aligned.
        val.RemoveAt(i)
        Me.LST.Items.RemoveAt(i)
        If Me.LST.Items.Count > 0 Then
            ' Example: deleting index 3 selects index 2. Deleting index 0 selects the item that
            ' moved up into index 0.
            Me.LST.SelectedIndex = Math.Max(i - 1, 0)
        Else
            ' With no profiles left, only Add or the defaults button can bring the editor back.
            BTN_DELETE.Enabled = False
            BTN_Clone.Enabled = False
            Me.LST.Enabled = False
            Me.GRB.Enabled = False
        End If
        Exit Sub
    End Sub

    Private Sub BTN_Clone_Click(sender As Object, e As EventArgs) Handles BTN_Clone.Click
        Dim i As Integer = Me.LST.SelectedIndex

        If i < 0 Then Exit Sub
        If val.Count = 0 Then Exit Sub
        Dim tmp As New TBMprofile(False)
        tmp = Me.val(i).Clone(False)
        ' The copy gets a fresh tag from `GetNextTag` rather than the source's tag. This advances
        ' the counter, which Cancel later restores.
        tmp.TAG = TBMprofile.GetNextTag
        ' Example: with 3 profiles the copy is named "TBM4". Note that Add would name its new item
        ' "TBM3" from the same count.
        tmp.Name = "TBM" & val.Count + 1
        val.Add(tmp)
        Me.LST.Items.Add(tmp.Name)
        Me.LST.SelectedIndex = Me.LST.Items.Count - 1

        Exit Sub

    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged

        ' Removing the selected item also ends up here with -1, which disables the edit group.
        Dim i As Integer = Me.LST.SelectedIndex

        If i < 0 Then
            Me.GRB.Enabled = False
            Exit Sub
        Else
            Me.GRB.Enabled = True
        End If
        ' Filling the boxes does not raise their Validated events, so switching profiles writes
        ' nothing back.
        UpdateFRM(val(i))

    End Sub


    Private Sub UpdateMyUnits(ByRef MyI As ProjectInformation)
        ' The area caption is the length unit with "2" appended, for example "m" becomes "m2".
        Me.LAB_A1.Text = MyI.UnitL & "2"

        Me.LAB_DX1.Text = MyI.UnitD
        Me.LAB_DX2.Text = MyI.UnitD
        Me.LAB_DX3.Text = MyI.UnitD
        Me.LAB_DX4.Text = MyI.UnitD
        Me.LAB_DX5.Text = MyI.UnitD
        Me.LAB_DX6.Text = MyI.UnitD
        Me.LAB_DX7.Text = MyI.UnitD
        Me.LAB_DX8.Text = MyI.UnitD


        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L2.Text = MyI.UnitL
        Me.LAB_L3.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL

        Me.LAB_M1.Text = MyI.UnitM
        Me.LAB_M2.Text = MyI.UnitM

        Me.LAB_F1.Text = MyI.UnitF
        Me.LAB_F2.Text = MyI.UnitF

        Me.LAB_S1.Text = MyI.UnitS
        Me.LAB_S2.Text = MyI.UnitS

        Exit Sub
    End Sub

    ''' <summary>
    ''' Each property is converted implicitly to text for its box. Setting `CHK_HasEPB.Checked`
    ''' raises `CheckedChanged`, which shows or hides the EPB panel. It does not raise `Click`, so
    ''' loading never writes `HasEPB` back.
    ''' </summary>
    Private Sub UpdateFRM(ByRef o As TBMprofile)

        Me.TXT_AppliedPressureUnderPadArea.Text = o.AppliedPressureUnderPadArea
        Me.TXT_BreakthroughTorque.Text = o.BreaktrhoughTorque
        Me.TXT_EccentricityMaxSegmentAndRamShoeContactArea.Text = o.EccentricityMaxSegmentAndRamShoeContactArea
        Me.TXT_EccentricitySegmentToBearingArea.Text = o.EccentricitySegmentToBearingArea
        Me.TXT_EccentricitySegmentToRamShoe.Text = o.EccentricitySegmentToRamShoe
        Me.TXT_EffectiveRamShoeHeight.Text = o.EffectiveRamShoeHeight
        Me.TXT_EffectiveRamShoeWidth.Text = o.EffectiveRamShoeWidth
        Me.TXT_EPB_Pressure.Text = o.EPBpressure
        Me.TXT_Excavation_Diameter.Text = o.ExcavationDiameter
        Me.TXT_ForcePerPadShoe.Text = o.ForcePerPadShoe
        Me.TXT_manufacturer.Text = o.Manufacturer
        Me.TXT_MaxPadThrust.Text = o.MaxPadThrust
        Me.TXT_Name.Text = o.Name
        Me.TXT_NominalTorque.Text = o.NominalTorque
        Me.TXT_NumberOfPads.Text = o.NumberOfPads
        Me.TXT_PadArea.Text = o.PadArea
        Me.TXT_RamShoeInnerWidth.Text = o.RamShoeInnerWidth
        Me.TXT_RamShoeOutsideWidth.Text = o.RamShoeOutsideWidth
        Me.TXT_RamShoeThickness.Text = o.RamShoeThickness
        Me.TXT_ShieldLength.Text = o.ShieldLength
        Me.TXT_TBM_Diameter.Text = o.TBMdiameter
        Me.TXT_TotalLength.Text = o.TotalLength
        Me.CHK_HasEPB.Checked = o.HasEPB
        Me.TXT_mFriction.Text = o.mFriction


    End Sub

    Private Sub CHK_HasEPB_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_HasEPB.CheckedChanged
        ' Runs for both user clicks and programmatic changes, so the panel always follows the
        ' loaded profile.
        Me.PAN_EBP.Visible = CHK_HasEPB.Checked
    End Sub

    ''' <summary>
    ''' Only a user click writes `HasEPB` into the profile. With no selection, `val(-1)` throws and
    ''' the exception is ignored.
    ''' </summary>
    Private Sub CHK_HasEPB_Clicked(sender As Object, e As EventArgs) Handles CHK_HasEPB.Click
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).HasEPB = CHK_HasEPB.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_TOTAL_L_Validated(sender As Object, e As EventArgs) Handles TXT_TotalLength.Validated
        ' The earlier error is cleared first, so a valid entry leaves no marker on the box.
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' sender.Text is converted to the property's type at run time. Text that does not
            ' convert throws, the profile keeps its old value and the box is marked with the error.
            val(i).TotalLength = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_mFriction_Validated(sender As Object, e As EventArgs) Handles TXT_mFriction.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' Same pattern as `TotalLength`: a failed conversion leaves the friction value
            ' unchanged and shows the error on the box.
            val(i).mFriction = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_TBM_Diam_Validated(sender As Object, e As EventArgs) Handles TXT_TBM_Diameter.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' With nothing selected, `val(-1)` throws and its message is shown on the box,
            ' although the disabled group normally prevents editing then.
            val(i).TBMdiameter = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub


    Private Sub TXT_ShieldLength_Validated(sender As Object, e As EventArgs) Handles TXT_ShieldLength.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).ShieldLength = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_RamShoeThick_Validated(sender As Object, e As EventArgs) Handles TXT_RamShoeThickness.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).RamShoeThickness = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_RamShoeOuterWidth_Validated(sender As Object, e As EventArgs) Handles TXT_RamShoeOutsideWidth.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).RamShoeOutsideWidth = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_RamShoeInnerWidth_Validated(sender As Object, e As EventArgs) Handles TXT_RamShoeInnerWidth.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).RamShoeInnerWidth = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_PadArea_Validated(sender As Object, e As EventArgs) Handles TXT_PadArea.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).PadArea = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_NominalTorque_Validated(sender As Object, e As EventArgs) Handles TXT_NominalTorque.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' The text is converted to the property's type on assignment. A rejected value stays
            ' visible in the box until another profile is loaded.
            val(i).NominalTorque = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_MaxPadThrust_Validated(sender As Object, e As EventArgs) Handles TXT_MaxPadThrust.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).MaxPadThrust = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_manufacturer_Validated(sender As Object, e As EventArgs) Handles TXT_manufacturer.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' Unlike the numeric boxes, a failure here is swallowed and no error is shown.
            val(i).Manufacturer = sender.Text
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_ForcePerPadShoe_Validated(sender As Object, e As EventArgs) Handles TXT_ForcePerPadShoe.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).ForcePerPadShoe = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Excavation_Diameter_Validated(sender As Object, e As EventArgs) Handles TXT_Excavation_Diameter.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).ExcavationDiameter = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EPB_Pressure_Validated(sender As Object, e As EventArgs) Handles TXT_EPB_Pressure.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' This box sits in the EPB panel, which is visible only while `CHK_HasEPB` is checked.
            val(i).EPBpressure = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EffectiveRamShoeWidth_Validated(sender As Object, e As EventArgs) Handles TXT_EffectiveRamShoeWidth.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).EffectiveRamShoeWidth = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EffectiveRamShoeHeight_Validated(sender As Object, e As EventArgs) Handles TXT_EffectiveRamShoeHeight.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).EffectiveRamShoeHeight = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EccentricitySegmentToRamShoe_Validated(sender As Object, e As EventArgs) Handles TXT_EccentricitySegmentToRamShoe.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).EccentricitySegmentToRamShoe = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EccentricitySegmentToBearingArea_Validated(sender As Object, e As EventArgs) Handles TXT_EccentricitySegmentToBearingArea.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).EccentricitySegmentToBearingArea = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_EccentricityMaxSegmentAndRamShoeContactArea_Validated(sender As Object, e As EventArgs) Handles TXT_EccentricityMaxSegmentAndRamShoeContactArea.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).EccentricityMaxSegmentAndRamShoeContactArea = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_BreakthroughTorque_Validated(sender As Object, e As EventArgs) Handles TXT_BreakthroughTorque.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            ' Writes the text box value into the property spelled `BreaktrhoughTorque`, the same
            ' property that `UpdateFRM` reads.
            val(i).BreaktrhoughTorque = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_AppliedPressureUnderPadArea_Validated(sender As Object, e As EventArgs) Handles TXT_AppliedPressureUnderPadArea.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            val(i).AppliedPressureUnderPadArea = sender.Text
            Exit Sub
        Catch ex As Exception
            ErrorProvider1.SetError(CType(sender, Control), ex.Message)
        End Try
    End Sub

    Private Sub TXT_Name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(CType(sender, Control), "")
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            Dim tmp As String
            ' An empty box stores a single space as the name, so the list entry is set to " "
            ' rather than to an empty string.
            If TXT_Name.Text <> "" Then
                tmp = TXT_Name.Text
                val(i).Name = tmp
            Else
                val(i).Name = " "
            End If

            ' Replacing the list item's text at the same index keeps `LST` in step with the
            ' renamed profile.
            LST.Items(i) = val(i).Name
            Exit Sub
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends two preset profiles, one EPB and one hard rock, each filled from the project
    ''' settings.
    ''' </summary>
    Private Sub BTN_GenDefault_Click(sender As Object, e As EventArgs) Handles BTN_GenDefault.Click


        Dim tmp As New TBMprofile(True)
        tmp.SetTypicalEPB(Project3D.GeneralInfo)
        ' The count is read before each add. Example: with 2 profiles the names are "EPB TBM 3"
        ' and then "Hard Rock TBM 4".
        tmp.Name = "EPB TBM " & val.Count + 1
        val.Add(tmp)


        Dim tmp1 As New TBMprofile(True)
        tmp1.SetTypicalHardRock(Project3D.GeneralInfo)
        tmp1.Name = "Hard Rock TBM " & val.Count + 1
        val.Add(tmp1)
        ' Re-enables the list in case deleting the last item had disabled it.
        LST.Enabled = True
        Me.LST.Items.Add(tmp.Name)
        Me.LST.Items.Add(tmp1.Name)
        ' Selects the hard rock profile, the last one added. The selection change enables the edit
        ' group and loads that profile.
        Me.LST.SelectedIndex = Me.LST.Items.Count - 1
        ' Both buttons are enabled because the list now holds at least two items.
        BTN_Clone.Enabled = True
        BTN_DELETE.Enabled = True

    End Sub
End Class
End Namespace
