Namespace DEEPEX2014
Module MOD_UNDO
#Region "DEEPEX UndoRedo Support"
    ''' <summary>
    ''' One shared history for the module. Every backup and restore goes through this instance.
    ''' </summary>
    Public MyBackUp As New DeepEXUndoRedo
    ''' <summary>
    ''' Keeps a list of partial project snapshots, oldest first. CurrentLevel points at the entry
    ''' the next undo restores.
    ''' </summary>
    Public Class DeepEXUndoRedo
        'Main Class for undo/redo functionality.
        Public P As List(Of DeepEXProjectState) 'This is the list of project states that contains the final levels.
        ''' <summary>
        ''' Stays -1 while the history is empty. BackUpProject sets it to the index of the newest
        ''' entry.
        ''' </summary>
        Public CurrentLevel As Integer 'This is the current level applied to P.
        ''' <summary>
        ''' BackUpProject trims the list to MaxLevel + 1 entries, which is 3 with the default of 2.
        ''' RestoreFromPreviousLevel may grow it to MaxLevel + 2 entries (4) when it stores the
        ''' present state.
        ''' </summary>
        Public MaxLevel As Integer = 2 'This is the maximum level that we are saving. Total levels will be MaxLevel+1, with a max level indicating 0 (beginning of list).
        Public IsActive As Boolean = True
        '____________________
        Public Sub New()
            P = New List(Of DeepEXProjectState)
            CurrentLevel = -1
        End Sub
        '____________________
        Public Sub BackUpProject(ByRef P3 As Project3D_Deep, ByRef ItemChanged As Integer, ByVal ItemSingleIndex As Object) 'Object, so that a Nothing argument takes the list form below
            ' While inactive the history is discarded rather than recorded. After reactivation,
            ' undo cannot reach states saved before this point.
            If IsActive = False Then
                P.Clear()
                Exit Sub
            End If
            Dim o As New PairItemSelection
            o.Index1 = ItemChanged
            o.Index1Items = New List(Of Integer)
            o.Index1Items.Add(ItemSingleIndex)
            BackUpProject(P3, o)
        End Sub
        Public Sub BackUpProject(ByRef P3 As Project3D_Deep, ByRef ItemChanged As Integer, Optional ByVal ItemList As List(Of Integer) = Nothing)
            If IsActive = False Then
                P.Clear()
                Exit Sub
            End If
            Dim o As New PairItemSelection
            o.Index1 = ItemChanged
            ' A null or empty list leaves Index1Items as Nothing, so the state is recorded for
            ' Index1 with no sub-item list.
            If ItemList IsNot Nothing Then
                If ItemList.Count > 0 Then
                    o.Index1Items = New List(Of Integer)
                    o.Index1Items.AddRange(ItemList)
                End If
            End If
            BackUpProject(P3, o)
        End Sub
        Public Sub BackUpProject(ByRef P3 As Project3D_Deep, ByRef ItemChanged As PairItemSelection)
            'This adds the supplied state to the fundamental list.
            'That is "fundamental", meaning that we are removing all defunct levels
            'above it, which are no longer applicable.
            Dim PN As Integer = P.Count - 1
            ' CurrentLevel is raised to at least -1 and then advanced. The result is the slot the
            ' new state takes, compared against the newest index PN.
            CurrentLevel = Math.Max(Me.CurrentLevel, -1)
            CurrentLevel += 1
            If PN < 0 Then
                'We have no defaults in the list.
                'This is the first save to add to the collection.
                Dim P1 As New DeepEXProjectState
                P1.BackUpProject(P3, ItemChanged)
                P.Add(P1)
                CurrentLevel = 0
                Exit Sub
            End If
            '_________________
            If CurrentLevel > PN Then
                Dim P1 As New DeepEXProjectState
                P1.BackUpProject(P3, ItemChanged)
                P.Add(P1)
                'Keep the size of P below the maximum.
                If (P.Count - 1) > MaxLevel Then
                    'Remove the first item of the list (the oldest).
                    P.RemoveAt(0)
                End If
                CurrentLevel = P.Count - 1
                Exit Sub
            ElseIf CurrentLevel = PN Then
                'Remove the current element, and replace.
                P.RemoveAt(PN)
                ' Reached when CurrentLevel was one below the newest entry, for example right
                ' after a redo to the newest entry. The top entry is replaced, so the list does not
                ' grow.
                Dim P1 As New DeepEXProjectState
                P1.BackUpProject(P3, ItemChanged)
                P.Add(P1)
                CurrentLevel = P.Count - 1
                Exit Sub
            Else
                'This level is less than the defined max.
                'Delete all items up and including this level, then place this one in.
                For i = P.Count - 1 To CurrentLevel Step -1
                    P.RemoveAt(i)
                Next
                Dim P1 As New DeepEXProjectState
                P1.BackUpProject(P3, ItemChanged)
                P.Add(P1)
                CurrentLevel = P.Count - 1
                Exit Sub
            End If
        End Sub
        Public Sub RestoreFromPreviousLevel(ByRef P3 As Project3D_Deep)
            Dim PN As Integer = P.Count - 1
            If PN < 0 Then Exit Sub 'There are no items to restore.
            ' CurLevel is read before any entry is added below, so the restore uses the level that
            ' was current on entry, shifted down when the oldest entry is dropped. A negative level
            ' is treated as 0.
            Dim CurLevel As Integer = Me.CurrentLevel
            'Move the current level down one, if we have items to drop to.
            If CurLevel < 0 Then CurLevel = 0
            'This level will always be a new state following a wipe on a copy of the current project.
            If CurrentLevel = PN And PN > 0 Then
                'We are one step backward of the options which were removed in the previous call of BackUpProject().
                'However, we must save the current state to the current level.
                Dim p1 As New DeepEXProjectState
                ' Runs only when undo starts from the newest of several entries. The present
                ' project is stored as a new top entry covering the same tables, so a later redo
                ' can return to it.
                Me.P(PN).CloneItemSelections(p1)
                p1.SetProject3D(P3)
                'Now, add this as a new highr level, above the current.
                Me.P.Add(p1)
                ' Allows one entry more than BackUpProject keeps. With MaxLevel 2, four entries
                ' stay and a fifth drops entry 0.
                If Me.P.Count - 1 > MaxLevel + 1 Then
                    Me.P.RemoveAt(0)
                    CurLevel -= 1
                End If
                'Readjust the level.
                CurrentLevel = Me.P.Count - 1
                'We have saved the last state, then we can allow an undo to that last state.
            End If
            'Restore from current level.
            P(CurLevel).RestoreToProject(P3)
            'Move the current level backward.
            ' It points at the entry the next undo restores, so the entry shown is CurrentLevel + 1.
            ' It may reach -1 after the oldest entry is restored; repeated undo then keeps
            ' restoring entry 0. Example: entries 0 to 2 with CurrentLevel 2 add entry 3, restore
            ' entry 2 and leave CurrentLevel at 1.
            CurrentLevel = CurLevel - 1
        End Sub
        Public Sub RestoreFromNextLevel(ByRef P3 As Project3D_Deep)
            Dim PN As Integer = P.Count - 1
            If PN < 0 Then Exit Sub 'There are no items to restore.
            If Me.CurrentLevel > PN Then Exit Sub
            Dim CurLevel As Integer = Me.CurrentLevel
            ' The entry shown is CurrentLevel + 1, so redo restores the one after it.
            CurLevel += 2
            ' Held at the newest index, so redo at the top re-applies that entry. Example: PN 3
            ' with CurrentLevel 1 restores entry 3, and a further redo restores entry 3 again.
            CurLevel = Math.Min(CurLevel, PN)
            CurrentLevel = CurLevel - 1
            P(CurLevel).RestoreToProject(P3)
        End Sub
    End Class
    ''' <summary>
    ''' One history entry. P3 holds copies of only the tables listed in ItemsChanged. The rest of P3
    ''' stays as New Project3D_Deep left it and is never restored.
    ''' </summary>
    Public Class DeepEXProjectState
        Public P3 As Project3D_Deep
        Public ItemsChanged As List(Of PairItemSelection) 'The list of project items to change.
        Public Sub New()
            P3 = New Project3D_Deep
            ItemsChanged = New List(Of PairItemSelection)
        End Sub
        '____________________
        Public Sub CloneItemSelections(ByRef o As DeepEXProjectState)
            o.ItemsChanged.Clear()
            For Each P1 In ItemsChanged
                o.ItemsChanged.Add(P1.Clone)
            Next
        End Sub
        ''' <summary>
        ''' Builds ItemsChanged from o.Index1: the selected table plus the tables an edit to it also
        ''' changes. It then copies each of them from P into this state's P3. Tables added as
        ''' dependents carry no Index1Items. An Index1 with no Case here leaves ItemsChanged as it
        ''' was, which for a new state is empty, so nothing is captured.
        ''' </summary>
        Public Sub BackUpProject(ByRef P As Project3D_Deep, ByRef o As PairItemSelection)
            'Key is a single item selection to serve as the only change item (unless more sub-items are selected, the items surrounding the current item may be selected).
            'This procedures is called to ALWAYS consider a row selected. Therefore, we are backing up the index1 of the row selected if no sub-items are selected.
            'Within the key, if sub-items are selected, multiple trackers of data are passed in the key2 and key3 values.
            'In the main dialog, these parameters are defined as variables to Index1, Index2, and Index3, respectively.
            'CASES           GRID INDEX
            '1               geometry.ConstantSelection.Table1.SelectedCells 
            '2               geometry.ConstantSelection.Table2.SelectedCells 
            '3               geometry.ConstantSelection.Table3.SelectedCells 
            '4               geometry.LockDefinitions.Table1.SelectedCells 
            '5               geometry.LockDefinitions.Table2.SelectedCells 
            '6               geometry.LockProperties.Table1.SelectedCells
            '7               geometry.LockProperties.Table2.SelectedCells
            '8               geometry.geometry.Table1.SelectedCells (not needed, because of the LockProperties)
            '9               geometry.geometry.Table2.SelectedCells (not needed, because of the LockProperties)
            '10              geometry.Materials.Table1.SelectedCells
            '11              geometry.Materials.Table2.SelectedCells
            '12              geometry.Materials.Table3.SelectedCells
            '13              geometry.Stages.Table1.SelectedCells
            '14              geometry.Stages.Table2.SelectedCells
            '15              geometry.Stages.Table3.SelectedCells
            '20              wall.Properties.Table1.SelectedCells
            '21              wall.Properties.Table2.SelectedCells
            '22              wall.Segments.Table1.SelectedCells
            '23              wall.Segments.Table2.SelectedCells
            '24              wall.ReinforcementPerimeters.Table1.SelectedCells
            '25              wall.ReinforcementPerimeters.Table2.SelectedCells
            '26              wall.ReinforcementLocations.Table1.SelectedCells
            '27              wall.ReinforcementLocations.Table2.SelectedCells
            '100             geometry.GroundWaterPosition.Table1.SelectedCells
            '101             geometry.ExtraLoads.TableLoads.SelectedCells
            '102             geometry.ExtraLoads.TableLoads.SelectedCells
            Select Case o.Index1
                Case 1
                    'geometry.ConstantSelection.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 2
                    'geometry.ConstantSelection.Table2.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    'Layers and materials are also affected!
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 24})
                Case 10
                    'geometry.Materials.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    'Layers and materials are also affected!
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 24})
                Case 15
                    'geometry.Stages.Table3.SelectedCells - properties.
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 11
                    'geometry.Materials.Table2.SelectedCells - connd properties
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 6})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                Case 6
                    'geometry.LockProperties.Table1.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                Case 4
                    'geometry.LockDefinitions.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 40})
                Case 7
                    'geometry.LockProperties.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 3
                    'geometry.LockDefinitions.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 1})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 34})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 40})
                Case 8
                    'geometry.geometry.Table1.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 20
                    'wall.Properties.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 24})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 34})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 35})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 23})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 26})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 22})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 38})
                Case 21
                    'wall.Properties.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 22})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 23})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 26})
                Case 22
                    'wall.Segments.Table1.
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 24})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 34})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 35})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 23})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 26})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 38})
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 40})
                Case 23
                    'wall.Segments.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 26
                    'wall.ReinforcementLocations.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                Case 34
                    'wall.ReinforcementPerimeters.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 38})
                Case 28
                    'geometry.GroundwaterPosition.Table1.SelectedCells
                    ItemsChanged.Clear()
                    ' Cases 28, 37, 40, 41 and 31 store fixed entries instead of o, so any
                    ' Index1Items in the selection are dropped.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28})
                Case 37
                    'extra loads table only.
                    ItemsChanged.Clear()
                    ' Code 37 itself is not stored. Only codes 28 and 24 are captured for it.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28}) 'labs
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 24}) 'layers
                Case 24
                    'ReinforcementPerimeterDefinitions.Table1.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 34}) 'Affects the wall segments based on tag matching.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28}) 'affects the ground water table, where the 3rd column must be shifted up or down based on lowest position of a wall.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 36}) 'affects the ReinforcementPerimeterDefinitions's GWT3D list.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 38}) 'affects the wall Reinforcement Location table              
                Case 36
                    'geometry.ReinforcementPerimeterDefinitions.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(o.Clone)
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 34}) 'Affects the wall segments based on tag matching.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 28}) 'affects the ground water table, but no shifts.
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 38}) 'affects the wall Reinforcement Location table    
                Case 40
                    'wall.ReinforcementPerimeters.Table1.SelectedCells. Every item in the list will be reformed.
                    ItemsChanged.Clear()
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 40})
                Case 41 'Should not use.
                    'geometry.LockProperties.Table2.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 41})
                Case 31
                    'wall.ReinforcementPerimeters.Table1.SelectedCells 
                    ItemsChanged.Clear()
                    ItemsChanged.Add(New PairItemSelection With {.Index1 = 31})
            End Select
            ' Backup calls CopyItemToProject on the live project with P3 as the argument.
            ' RestoreToProject makes the same call with the two roles swapped.
            For Each O1 In ItemsChanged
                P.CopyItemToProject(P3, O1.Index1, O1.Index1Items)
            Next
        End Sub
        ''' <summary>
        ''' Applies the stored tables back to P in the order they appear in ItemsChanged.
        ''' </summary>
        Public Sub RestoreToProject(ByRef P As Project3D_Deep)
            For Each o In ItemsChanged
                P3.CopyItemToProject(P, o.Index1, o.Index1Items)
            Next
        End Sub
        ''' <summary>
        ''' Same copy direction as BackUpProject, but it reuses the current ItemsChanged instead of
        ''' building one from a selection. With an empty ItemsChanged nothing is copied.
        ''' </summary>
        Public Sub SetProject3D(ByRef P As Project3D_Deep)
            'This function fills in P3 with the elements stated in ItemsChanged.
            For Each o In ItemsChanged
                P.CopyItemToProject(P3, o.Index1, o.Index1Items)
            Next
        End Sub
    End Class
#End Region
End Module
End Namespace
