' Edits a UtilityDamageCost in a modal dialog and hands the edited copy back to the caller only
' when OK is pressed. The constructor clones the passed object, copies its scalar fields into text
' boxes, and fills five grids through LoadValues. update writes the grids back through SaveValues
' and the text boxes through remove_letters, then reloads the grids from the clone. OK, mouse
' clicks on the text boxes and clicks on the tab control all run update, so the clone is refreshed
' repeatedly while the dialog is open. Code-to-label tables in LoadValues and SaveValues must stay
' in step, or values are lost on the round trip.
Imports System.Diagnostics.Eventing
Imports RenveVoCloud.renvevo_cloud

Namespace DEEPEX2014
Public Class FRM_UtilityDamageCost

    ''' <summary>
    ''' Set to True only by the OK button; the constructor reads it after ShowDialog returns to
    ''' decide whether to write the result back.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working copy that every edit goes into; the constructor replaces this initial instance with
    ''' the clone of the caller's object.
    ''' </summary>
    Dim obj As New UtilityDamageCost(False)
    ''' <summary>
    ''' Replaced in the constructor by the first column of DGV_UtilityTypes.
    ''' </summary>
    Dim UtilityColumn As New DataGridViewComboBoxColumn
    ''' <summary>
    ''' ByRef, so assigning o after the dialog closes replaces the caller's variable itself.
    ''' </summary>
    Friend Sub New(ByRef o As UtilityDamageCost)
        InitializeComponent()
        ' The form works on a clone, so Cancel leaves the caller's object as it was.
        obj = o.Clone
        UtilityColumn = DGV_UtilityTypes.Columns(0)
        TXT_DmgCost_Name.Text = obj.NAME
        TXT_DmgCost_Tag.Text = obj.TAG
        TXT_DmgCost_ReplacementCostPerUnitL.Text = obj.ReplacementCostPerUnitL
        TXT_DmgCost_DistributionCost.Text = obj.DisruptionCost
        TXT_DmgCost_DistributionMultiplier.Text = obj.DisruptionCostMult
        TXT_DmgCost_MinimumCostForRepair.Text = obj.MinDamageCategoryForRepair
        TXT_DmgCost_MobilizationCost.Text = obj.MobilizationCostPerIncident
        TXT_DmgCost_RepairDays.Text = obj.RepairDelayDays
        TXT_DmgCost_ReplacementCostPerUnitL.Text = obj.ReplacementCostPerUnitL
        ' Appends the project's unit to the designer header text, so a header "Size" with UnitD
        ' "u" reads "Size (u)"; reopening the form starts again from the designer text.
        Me.SizeCostX.HeaderText = Me.SizeCostX.HeaderText & " (" & Project3D.GeneralInfo.UnitD & ")"
        Me.ExcavationCostX.HeaderText = Me.ExcavationCostX.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
        ' Each key must match a Case label in LoadValues exactly; an unmatched key fills nothing.
        LoadValues("Material_Types")
        LoadValues("Size_Costs")
        LoadValues("VALS")
        LoadValues("Excavation_Cost")
        LoadValues("Utility_Cost")

        ' Blocks until the form is hidden; both buttons call Hide, which ends the modal loop and
        ' returns here.
        Me.ShowDialog()
        If GetVals = True Then
            ' Hands back a fresh clone rather than obj, so the caller does not share the form's
            ' working object.
            o = obj.Clone
        End If

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        ' Runs before GetVals is set so the clone holds the final grid and text box contents when
        ' the constructor copies it back.
        update()
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Rebuilds one grid from obj: clears it, then adds one row per list element. val tracks the
    ''' index of the row just added, which works because Rows.Add places new rows before any new-row
    ''' placeholder.
    ''' </summary>
    Public Sub LoadValues(ByRef Name As String)

        Dim val As Integer = Nothing
        val = 0
        Select Case Name

            Case "Material_Types"
                DGV_MatTypes.Rows.Clear()
                For Each v In obj.MatTypes
                    Me.DGV_MatTypes.Rows.Add()
                    ' Turns a material code into its label, e.g. MatTypes {2, 10} gives rows
                    ' "Reinforced Concrete Pipe (RCP)" and "PVC". A code outside 1 to 10 leaves
                    ' the row's cell empty, and SaveValues then skips that row.
                    Select Case v
                        Case 1
                            DGV_MatTypes.Item(0, val).Value = "Undefined"
                        Case 2
                            DGV_MatTypes.Item(0, val).Value = "Reinforced Concrete Pipe (RCP)"
                        Case 3
                            DGV_MatTypes.Item(0, val).Value = "Brick"
                        Case 4
                            DGV_MatTypes.Item(0, val).Value = "Welded Steel Pipe (WSP)"
                        Case 5
                            DGV_MatTypes.Item(0, val).Value = "Cast In Place concrete (CIP)"
                        Case 6
                            DGV_MatTypes.Item(0, val).Value = "Terra Cotta Pipe (TCP)"
                        Case 7
                            DGV_MatTypes.Item(0, val).Value = "Vitrified Clay Pipe (VCP)"
                        Case 8
                            DGV_MatTypes.Item(0, val).Value = "Ductile Iron Pipe (DIP)"
                        Case 9
                            DGV_MatTypes.Item(0, val).Value = "Cast Iron Pipe"
                        Case 10
                            DGV_MatTypes.Item(0, val).Value = "PVC"
                    End Select
                    val += 1
                Next

            Case "Size_Costs"
                DGV_SizeCost.Rows.Clear()
                For Each v In obj.SizeCosts
                    Me.DGV_SizeCost.Rows.Add()
                    ' Column 0 holds the point's X and column 1 its Y; SaveValues reads them back
                    ' in the same positions.
                    DGV_SizeCost.Item(0, val).Value = v.X
                    DGV_SizeCost.Item(1, val).Value = v.Y
                    val += 1
                Next

            Case "VALS"
                DGV_VALS.Rows.Clear()
                For Each v In obj.VALS
                    Me.DGV_VALS.Rows.Add()
                    DGV_VALS.Item(0, val).Value = v.X
                    DGV_VALS.Item(1, val).Value = v.Y
                    val += 1
                Next

            Case "Excavation_Cost"
                DGV_ExcavationCost.Rows.Clear()
                For Each v In obj.ExcavationCost
                    Me.DGV_ExcavationCost.Rows.Add()
                    DGV_ExcavationCost.Item(0, val).Value = v.X
                    DGV_ExcavationCost.Item(1, val).Value = v.Y
                    val += 1
                Next

            Case "Utility_Cost"
                DGV_UtilityTypes.Rows.Clear()
                For Each v In obj.UtilityTypes
                    Me.DGV_UtilityTypes.Rows.Add()
                    ' Utility codes start at 0, unlike material codes, which start at 1.
                    Select Case v
                        Case 0
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY NOT DEFINED"
                        Case 1
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY GAS"
                        Case 2
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY WATER"
                        Case 3
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY SEWER"
                        Case 4
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY ELECTRICAL"
                        Case 5
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY COMMUNICATION"
                        Case 6
                            DGV_UtilityTypes.Item(0, val).Value = "UTILITY OTHER"
                    End Select
                    val += 1
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Reverse of LoadValues: clears the matching list in obj and refills it from the grid. Rows
    ''' whose first cell is empty, including a new-row placeholder, are skipped. A label with no
    ''' Case here is dropped.
    ''' </summary>
    Public Sub SaveValues(ByRef Name As String)

        Dim val As Integer = Nothing
        val = 0
        Select Case Name

            Case "Material_Types"
                obj.MatTypes.Clear()
                For r = 0 To DGV_MatTypes.Rows.Count - 1
                    If DGV_MatTypes.Item(0, r).Value Is Nothing Then Continue For
                    Select Case DGV_MatTypes.Item(0, r).Value
                        Case "Undefined"
                            obj.MatTypes.Add(1)
                        Case "Reinforced Concrete Pipe (RCP)"
                            obj.MatTypes.Add(2)
                        Case "Brick"
                            obj.MatTypes.Add(3)
                        Case "Welded Steel Pipe (WSP)"
                            obj.MatTypes.Add(4)
                        Case "Cast In Place concrete (CIP)"
                            obj.MatTypes.Add(5)
                        Case "Terra Cotta Pipe (TCP)"
                            obj.MatTypes.Add(6)
                        Case "Vitrified Clay Pipe (VCP)"
                            obj.MatTypes.Add(7)
                        Case "Ductile Iron Pipe (DIP)"
                            obj.MatTypes.Add(8)
                        Case "Cast Iron Pipe"
                            obj.MatTypes.Add(9)
                        Case "PVC"
                            obj.MatTypes.Add(10)
                    End Select
                Next

            Case "Size_Costs"
                obj.SizeCosts.Clear()
                Dim mypoint As Dpoint
                ' Exchange sort by column 0: for each row r, every later row b with a smaller X
                ' swaps both cells with r. For X values 8, 2, 5: r=0 swaps with the 2, giving 2,
                ' 8, 5; r=1 swaps with the 5, giving 2, 5, 8. b starts at r, and a row compared
                ' with itself never swaps.
                For r = 0 To DGV_SizeCost.Rows.Count - 1
                    For b = r To DGV_SizeCost.Rows.Count - 1
                        ' Continue For skips only this comparison, so a row with an empty X cell
                        ' stays where it is and is never swapped.
                        If DGV_SizeCost.Item(0, r).Value Is Nothing Then Continue For
                        If DGV_SizeCost.Item(0, b).Value Is Nothing Then Continue For
                        Dim valB As Double = remove_letters(DGV_SizeCost.Item(0, b).Value)
                        If valB < CDbl(remove_letters(DGV_SizeCost.Item(0, r).Value)) Then
                            mypoint = Nothing
                            mypoint.x = remove_letters(DGV_SizeCost.Item(0, b).Value)
                            mypoint.y = remove_letters(DGV_SizeCost.Item(1, b).Value)
                            ' Swapped cells are written back as Doubles with letters stripped, so
                            ' the grid itself is cleaned and reordered, not only the list.
                            DGV_SizeCost.Item(0, b).Value = CDbl(remove_letters(DGV_SizeCost.Item(0, r).Value))
                            DGV_SizeCost.Item(1, b).Value = CDbl(remove_letters(DGV_SizeCost.Item(1, r).Value))
                            DGV_SizeCost.Item(0, r).Value = mypoint.x
                            DGV_SizeCost.Item(1, r).Value = mypoint.y
                        End If
                    Next
                Next

                ' Second pass copies the now sorted grid into SizeCosts, so the list is in
                ' ascending X order.
                For r = 0 To DGV_SizeCost.Rows.Count - 1
                    If DGV_SizeCost.Item(0, r).Value Is Nothing Then Continue For
                    mypoint = Nothing
                    mypoint.x = remove_letters(DGV_SizeCost.Item(0, r).Value)
                    mypoint.y = remove_letters(DGV_SizeCost.Item(1, r).Value)

                    obj.SizeCosts.Add(mypoint)
                Next

            ' Same sort-then-copy procedure as Size_Costs, applied to DGV_VALS and obj.VALS.
            Case "VALS"
                obj.VALS.Clear()
                Dim mypoint As Dpoint
                For r = 0 To DGV_VALS.Rows.Count - 1
                    For b = r To DGV_VALS.Rows.Count - 1
                        If DGV_VALS.Item(0, r).Value Is Nothing Then Continue For
                        If DGV_VALS.Item(0, b).Value Is Nothing Then Continue For
                        Dim valB As Double = remove_letters(DGV_VALS.Item(0, b).Value)
                        If valB < CDbl(remove_letters(DGV_VALS.Item(0, r).Value)) Then
                            mypoint = Nothing
                            mypoint.x = remove_letters(DGV_VALS.Item(0, b).Value)
                            mypoint.y = remove_letters(DGV_VALS.Item(1, b).Value)
                            DGV_VALS.Item(0, b).Value = CDbl(remove_letters(DGV_VALS.Item(0, r).Value))
                            DGV_VALS.Item(1, b).Value = CDbl(remove_letters(DGV_VALS.Item(1, r).Value))
                            DGV_VALS.Item(0, r).Value = mypoint.x
                            DGV_VALS.Item(1, r).Value = mypoint.y
                        End If
                    Next
                Next

                For r = 0 To DGV_VALS.Rows.Count - 1
                    If DGV_VALS.Item(0, r).Value Is Nothing Then Continue For
                    mypoint = Nothing
                    mypoint.x = remove_letters(DGV_VALS.Item(0, r).Value)
                    mypoint.y = remove_letters(DGV_VALS.Item(1, r).Value)

                    obj.VALS.Add(mypoint)
                Next

            ' Same sort-then-copy procedure again, for DGV_ExcavationCost and obj.ExcavationCost.
            Case "Excavation_Cost"
                obj.ExcavationCost.Clear()
                Dim mypoint As Dpoint
                For r = 0 To DGV_ExcavationCost.Rows.Count - 1
                    For b = r To DGV_ExcavationCost.Rows.Count - 1
                        If DGV_ExcavationCost.Item(0, r).Value Is Nothing Then Continue For
                        If DGV_ExcavationCost.Item(0, b).Value Is Nothing Then Continue For
                        Dim valB As Double = remove_letters(DGV_ExcavationCost.Item(0, b).Value)
                        If valB < CDbl(remove_letters(DGV_ExcavationCost.Item(0, r).Value)) Then
                            mypoint = Nothing
                            mypoint.x = remove_letters(DGV_ExcavationCost.Item(0, b).Value)
                            mypoint.y = remove_letters(DGV_ExcavationCost.Item(1, b).Value)
                            DGV_ExcavationCost.Item(0, b).Value = CDbl(remove_letters(DGV_ExcavationCost.Item(0, r).Value))
                            DGV_ExcavationCost.Item(1, b).Value = CDbl(remove_letters(DGV_ExcavationCost.Item(1, r).Value))
                            DGV_ExcavationCost.Item(0, r).Value = mypoint.x
                            DGV_ExcavationCost.Item(1, r).Value = mypoint.y
                        End If
                    Next
                Next

                For r = 0 To DGV_ExcavationCost.Rows.Count - 1
                    If DGV_ExcavationCost.Item(0, r).Value Is Nothing Then Continue For
                    mypoint = Nothing
                    mypoint.x = remove_letters(DGV_ExcavationCost.Item(0, r).Value)
                    mypoint.y = remove_letters(DGV_ExcavationCost.Item(1, r).Value)

                    obj.ExcavationCost.Add(mypoint)
                Next

            Case "Utility_Cost"
                ' Labels map back to codes 0 to 6, matching the table in LoadValues.
                obj.UtilityTypes.Clear()
                For r = 0 To DGV_UtilityTypes.Rows.Count - 1
                    If DGV_UtilityTypes.Item(0, r).Value Is Nothing Then Continue For
                    Select Case DGV_UtilityTypes.Item(0, r).Value
                        Case "UTILITY NOT DEFINED"
                            obj.UtilityTypes.Add(0)
                        Case "UTILITY GAS"
                            obj.UtilityTypes.Add(1)
                        Case "UTILITY WATER"
                            obj.UtilityTypes.Add(2)
                        Case "UTILITY SEWER"
                            obj.UtilityTypes.Add(3)
                        Case "UTILITY ELECTRICAL"
                            obj.UtilityTypes.Add(4)
                        Case "UTILITY COMMUNICATION"
                            obj.UtilityTypes.Add(5)
                        Case "UTILITY OTHER"
                            obj.UtilityTypes.Add(6)
                    End Select
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Keeps only digits, '.', ',' and '/' and drops every other character: "12.5 m" gives "12.5"
    ''' and "$1,200" gives "1,200". The result has no declared type. It is a String, or Nothing when
    ''' the input is Nothing, and callers rely on implicit conversion to Double when they assign it.
    ''' </summary>
    Public Function remove_letters(ByRef mytext As String)
        Dim _val
        If mytext IsNot Nothing Then
            Dim letters As String = "0123456789.,/"
            Dim result As String = ""
            ' Grid cell values arrive here as Objects and are converted to String by the ByRef
            ' parameter before being split into characters.
            Dim lt As Char() = mytext.ToCharArray
            For Each c As Char In lt
                If letters.Contains(c) Then
                    result += c
                Else
                    'Skip letter
                End If
            Next
            _val = result
        End If

        Return _val
    End Function

    ''' <summary>
    ''' Writes all of the form into obj, then reloads the grids from obj. Because of the reload, the
    ''' sorted order, the stripped text and any dropped rows show up in the grids straight away.
    ''' </summary>
    Public Sub update()
        SaveValues("Material_Types")
        SaveValues("Size_Costs")
        SaveValues("VALS")
        SaveValues("Excavation_Cost")
        SaveValues("Utility_Cost")
        ' NAME and TAG are copied as typed; only the numeric boxes go through remove_letters.
        obj.NAME = Me.TXT_DmgCost_Name.Text
        obj.TAG = Me.TXT_DmgCost_Tag.Text
        obj.ReplacementCostPerUnitL = remove_letters(TXT_DmgCost_ReplacementCostPerUnitL.Text)

        obj.DisruptionCost = remove_letters(Me.TXT_DmgCost_DistributionCost.Text)
        obj.DisruptionCostMult = remove_letters(Me.TXT_DmgCost_DistributionMultiplier.Text)
        obj.MinDamageCategoryForRepair = remove_letters(Me.TXT_DmgCost_MinimumCostForRepair.Text)
        obj.MobilizationCostPerIncident = remove_letters(Me.TXT_DmgCost_MobilizationCost.Text)
        obj.ReplacementCostPerUnitL = remove_letters(TXT_DmgCost_ReplacementCostPerUnitL.Text)
        obj.RepairDelayDays = remove_letters(Me.TXT_DmgCost_RepairDays.Text)

        ' Reload must come after every SaveValues call; otherwise the grids would keep rows that
        ' obj no longer holds.
        LoadValues("Material_Types")
        LoadValues("Size_Costs")
        LoadValues("VALS")
        LoadValues("Excavation_Cost")
        LoadValues("Utility_Cost")
    End Sub

    ''' <summary>
    ''' Wired to MouseClick, not TextChanged, so obj is refreshed each time the user clicks into
    ''' this box, not on each keystroke. The handlers below follow the same pattern.
    ''' </summary>
    Private Sub TXT_DmgCost_MinimumCostForRepair_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_MinimumCostForRepair.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_RepairDays_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_RepairDays.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_ReplacementCostPerUnitL_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_ReplacementCostPerUnitL.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_MobilizationCost_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_MobilizationCost.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_DistributionCost_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_DistributionCost.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_DistributionMultiplier_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_DistributionMultiplier.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_Tag_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_Tag.MouseClick
        update()
    End Sub

    Private Sub TXT_DmgCost_Name_TextChanged(sender As Object, e As EventArgs) Handles TXT_DmgCost_Name.MouseClick
        update()
    End Sub

    ''' <summary>
    ''' Fires on a mouse click on the tab control, which commits all grids and text boxes through
    ''' update.
    ''' </summary>
    Private Sub DGV_VALS_CellContentClick(sender As Object, e As MouseEventArgs) Handles TabControl_Items.MouseClick
        update()
    End Sub
End Class
End Namespace
