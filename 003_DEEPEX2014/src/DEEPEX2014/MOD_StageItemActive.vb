' Tracks whether an item is active at each construction stage, using a list S of breakpoints. Each
' ItemStageActiveState sets the state from its stage number onward until the next breakpoint, and
' stages before the first breakpoint, or every stage when S is empty, take DefaultValue. IsActive
' resolves a stage through FindItemIndexFromStageNumber, while the Set, Insert, Delete and
' RemoveDuplicate methods edit S. The editing methods place breakpoints by position in the sorted
' list from ReturnListOfStages and use those positions as indexes into S, so S must stay ordered
' by ascending stage number.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_StageItemActive
    'contains current active state and other pieces of data
    Public Class ItemActiveStateManager
        ''' <summary>
        ''' Returned by IsActive for any stage below the first breakpoint; after SetActiveAll adds a
        ''' breakpoint at stage 0, it only affects negative stages.
        ''' </summary>
        Public DefaultValue As Boolean = True
        Public S As New List(Of ItemStageActiveState)
        ''' <summary>
        ''' Direction codes read by SetActiveGeneral; the -1 value also reaches SetActiveValToStage
        ''' as nStageMax, where any negative value means no upper stage limit.
        ''' </summary>
        Public Const DIR_FROM_STAGE0_TO_THISSTAGE As Integer = -1
        Public Const DIR_THIS_STAGE As Integer = 0
        Public Const DIR_FROM_THIS_STAGE As Integer = 1
        Public Const DIR_ALL_STAGES As Integer = 2
        ''' <summary>
        ''' Example: with S as [0 True, 4 False], stage 2 resolves to index 0 and gives True, and
        ''' stage 9 resolves to index 1 and gives False; with S empty, every stage gives
        ''' DefaultValue.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            Dim myposition As Integer = ItemStageActiveState.FindItemIndexFromStageNumber(MyN, S)
            If myposition < 0 Then Return DefaultValue
            Return S(myposition).ActiveState
        End Function
        ''' <summary>
        ''' Deep copy: each breakpoint is cloned, so editing the copy leaves this manager's list
        ''' untouched.
        ''' </summary>
        Public Function Clone() As ItemActiveStateManager
            Dim A As New ItemActiveStateManager
            A.DefaultValue = DefaultValue
            For Each itm In S
                A.S.Add(itm.Clone)
            Next
            Return A
        End Function
        ''' <summary>
        ''' Each breakpoint is written with its list position as ID and the default element name
        ''' ItemStageActiveState, which is the name ReadXML looks for; Booleans go out as CStr text
        ''' that CBool reads back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ItemActiveStageManager")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("DefaultValue", CStr(DefaultValue))

            Dim i As Integer = -1
            For Each itm In S
                i += 1
                itm.WriteToXML(w, CStr(i))
            Next

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' S is emptied first and breakpoints are appended in document order, so the saved order
        ''' must already be ascending; DefaultValue keeps its current value if the element is
        ''' absent.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            S.Clear()
            For Each xnode As XmlNode In wn
                Dim tstring As String = xnode.LocalName
                Select Case tstring
                    Case "DefaultValue"
                        DefaultValue = CBool(xnode.InnerText)
                    Case "ItemStageActiveState"
                        Dim itm As New ItemStageActiveState
                        itm.ReadXML(xnode.ChildNodes)
                        S.Add(itm)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Any DIR value other than the four constants changes nothing; the from-stage-0 case
        ''' passes -1 as nStageMax, so no upper stage limit suppresses the closing breakpoint at
        ''' MyN+1.
        ''' </summary>
        Public Sub SetActiveGeneral(ByRef MyN As Integer, ByRef DIR As Integer, ByRef tempB As Boolean)
            Select Case DIR
                Case DIR_FROM_STAGE0_TO_THISSTAGE
                    SetActiveValToStage(MyN, tempB, DIR_FROM_STAGE0_TO_THISSTAGE)
                Case DIR_THIS_STAGE
                    SetActiveOnStage(MyN, tempB)
                Case DIR_FROM_THIS_STAGE
                    SetActiveValFromStage(MyN, tempB)
                Case DIR_ALL_STAGES
                    SetActiveAll(tempB)
            End Select
        End Sub
        ''' <summary>
        ''' Replaces every breakpoint with a single one at stage 0, so all stages from 0 onward
        ''' share tempB.
        ''' </summary>
        Public Sub SetActiveAll(ByRef tempB As Boolean)
            S.Clear()
            S.Add(New ItemStageActiveState With {.StageNumber = 0, .ActiveState = tempB})

        End Sub
        ''' <summary>
        ''' Does nothing when the stage already resolves to val. A new breakpoint governs MyN and
        ''' every later stage up to the next existing breakpoint. Example: DefaultValue True, S
        ''' empty, MyN 3 and val False give [3 False], so stages 0 to 2 stay True and stage 3 onward
        ''' is False.
        ''' </summary>
        Public Sub SetActiveOnStage(ByRef MyN As Integer, ByRef val As Boolean)
            If IsActive(MyN) = val Then Exit Sub
            If S.Count = 0 Then
                'this item has always been active	(just add deactivation time)
                Dim itm As New ItemStageActiveState With {.StageNumber = MyN, .ActiveState = val}
                S.Add(itm)
            Else
                Dim exactpos As Integer
                ' An existing breakpoint at MyN is overwritten in place rather than duplicated.
                exactpos = ItemStageActiveState.FindItemExactStageNumber(MyN, S)

                If exactpos >= 0 Then
                    S(exactpos).ActiveState = val
                    Exit Sub
                End If

                'there are no breaks at this stage
                'add new breaks
                Dim LSTAGES As List(Of Integer) = ItemStageActiveState.ReturnListOfStages(S)
                Dim itm As New ItemStageActiveState With {.StageNumber = MyN, .ActiveState = val}
                ' Equality cannot occur here because an exact match already returned above, so
                ' this is the case where MyN comes before the first breakpoint.
                If MyN <= LSTAGES(0) Then
                    S.Insert(0, itm)
                    Exit Sub
                End If
                Dim lastitem As Integer = LSTAGES.Count - 1
                If MyN > LSTAGES(lastitem) Then
                    S.Add(itm)
                    Exit Sub
                End If
                ' Finds the gap between neighbours; for example, stages [1, 5] with MyN 3 insert
                ' at index 1, giving [1, 3, 5].
                For i = 0 To lastitem - 1
                    If MyN > LSTAGES(i) And MyN < LSTAGES(i + 1) Then
                        S.Insert(i + 1, itm)
                        Exit Sub
                    End If
                Next
                Exit Sub
            End If
        End Sub
        ''' <summary>
        ''' Convenience wrappers: the From forms set val for MyN onward, and the To forms set it for
        ''' stages 0 to MyN, passing nStageMax through to limit the closing breakpoint.
        ''' </summary>
        Public Sub ActivateFromStage(ByRef MyN As Integer)
            SetActiveValFromStage(MyN, True)
        End Sub
        Public Sub DeactivateFromStage(ByRef MyN As Integer)
            SetActiveValFromStage(MyN, False)
        End Sub
        Public Sub ActivateToStage(ByRef MyN As Integer, Optional ByRef nStageMax As Integer = -1)
            SetActiveValToStage(MyN, True, nStageMax)
        End Sub
        Public Sub DeactivateToStage(ByRef MyN As Integer, Optional ByRef nStageMax As Integer = -1)
            SetActiveValToStage(MyN, False, nStageMax)
        End Sub
        ''' <summary>
        ''' Makes MyN and later stages take val. The cases are checked in order: a single earlier
        ''' breakpoint, an exact breakpoint, an empty list, MyN before the first breakpoint, MyN
        ''' after the last, and MyN between two.
        ''' </summary>
        Public Sub SetActiveValFromStage(ByRef MyN As Integer, ByRef val As Boolean)
            Dim exactpos As Integer = ItemStageActiveState.FindItemExactStageNumber(MyN, S)
            '
            Dim lastitem As Integer = S.Count - 1
            ' With a single breakpoint below MyN, appending keeps both the earlier state and the
            ' new one; this check runs before the exact-match check.
            If lastitem = 0 AndAlso S(0).StageNumber < MyN Then
                'one item only is present
                Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = MyN}
                S.Add(itm)
                Exit Sub
            End If
            '
            If exactpos >= 0 Then
                'exist procede
                If exactpos < lastitem Then
                    'there is another after use this to start setting value and delete the following
                    RemoveToItemFromMaxTo(exactpos + 1)
                    ' Breakpoints after exactpos have just been removed, so val now holds from MyN
                    ' to the last stage. Example: [0 True, 2 False, 5 True] with MyN 2 and val
                    ' True gives [0 True, 2 True].
                    S(exactpos).ActiveState = val
                Else
                    'is the last item set active state
                    S(exactpos).ActiveState = val
                End If
                Exit Sub
            End If
            '
            'add items
            Dim L As List(Of Integer) = ItemStageActiveState.ReturnListOfStages(S)
            ' Empty S: builds breakpoints 0 to MyN-1 as False and MyN as val, so earlier stages
            ' become inactive whatever DefaultValue is. Example: MyN 3 and val True give [0 F, 1
            ' F, 2 F, 3 T], while MyN 0 gives just [0 val].
            If L.Count = 0 Then
                'qui non c'è niente dopo quindi aggiungi all'indietro uno set default a false che viene settato a true se myn<nst
                S = New List(Of ItemStageActiveState)
                For i = 0 To MyN - 1
                    Dim itm As New ItemStageActiveState With {.ActiveState = False, .StageNumber = i}
                    S.Add(itm)
                Next
                For i = MyN To MyN
                    Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = MyN}
                    S.Add(itm)
                Next
                Exit Sub
            End If
            '
            'check if it's before first
            If MyN <= L(0) Then
                'add it at beginning
                S.Clear()
                ' MyN lies before every breakpoint and all of them are dropped, so val holds from
                ' MyN on and lower stages fall back to DefaultValue.
                Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = MyN}
                S.Add(itm)
                Exit Sub
            End If
            'check if it's after last
            Dim lastitemindex As Integer = L.Count - 1
            ' Past the last breakpoint, appending keeps the list ascending.
            If MyN > L(lastitemindex) Then
                Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = MyN}
                S.Add(itm)
                Exit Sub
            End If
            'add it in the mid
            For i = 0 To lastitemindex - 1
                ' Inserted at its sorted position between neighbours i and i+1; the breakpoints
                ' after it stay in place.
                If MyN > L(i) And MyN < L(i + 1) Then
                    'add it mid
                    Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = MyN}
                    S.Insert(i + 1, itm)
                    Exit Sub
                End If
            Next
        End Sub
        ''' <summary>
        ''' Makes stages 0 to MyN inclusive take val; where a closing breakpoint is added at MyN+1
        ''' it gets Not val, and a non-negative nStageMax drops that breakpoint when MyN+1 exceeds
        ''' it.
        ''' </summary>
        Public Sub SetActiveValToStage(ByRef MyN As Integer, ByRef val As Boolean, Optional ByRef nStageMax As Integer = -1)
            Dim exactpos As Integer = ItemStageActiveState.FindItemExactStageNumber(MyN, S)
            'MyN is intended inclusive
            '
            Dim lastitem As Integer = S.Count - 1
            ' A single breakpoint at or before MyN is replaced by [0 val, MyN+1 Not val]. Example:
            ' S [2 True], MyN 4, val False and nStageMax -1 give [0 False, 5 True]; with nStageMax
            ' 4 the stage-5 breakpoint is skipped and False holds to the end.
            If lastitem = 0 AndAlso S(0).StageNumber <= MyN Then
                'one item only is present
                Dim itm As New ItemStageActiveState With {.ActiveState = val, .StageNumber = 0}
                S.Clear()
                S.Add(itm)
                If nStageMax < 0 Then
                    Dim itm2 As New ItemStageActiveState With {.ActiveState = Not val, .StageNumber = MyN + 1}
                    S.Add(itm2)
                    Exit Sub
                Else
                    If MyN + 1 > nStageMax Then
                        'nothing do not terminate stage is out of scope
                    Else
                        Dim itm2 As New ItemStageActiveState With {.ActiveState = Not val, .StageNumber = MyN + 1}
                        S.Add(itm2)
                    End If
                End If
                Exit Sub
            End If
            '
            If exactpos >= 0 Then
                'exist procede
                If exactpos > 0 Then
                    'this is different from the 0
                    Dim itm0 As New ItemStageActiveState With {.ActiveState = val, .StageNumber = 0}

                    ' Exact match past index 0: every breakpoint up to MyN takes val, then a
                    ' stage-0 breakpoint is put in front; breakpoints after MyN keep their states,
                    ' and no closing breakpoint is added here.
                    For i = 0 To exactpos
                        S(i).ActiveState = val
                    Next
                    S.Insert(0, itm0)
                Else
                    'is the first item set active state
                    S(0).ActiveState = val
                End If
            Else
                'exact pos<0: the vector is jumping tthe stageterm
                'define the item 0
                Dim itm0 As New ItemStageActiveState With {.ActiveState = val, .StageNumber = 0}
                ' Handles the case where no breakpoint sits at MyN, which includes an empty S.
                ' Trace with S [1 True, 6 True], MyN 3 and val False: the front insert gives [0 F,
                ' 1 T, 6 T]; stage 1 is below 3, so index 1 is removed; the closing breakpoint
                ' goes to index 1, giving [0 F, 4 T, 6 T]. An empty S with MyN 2 and val True
                ' gives [0 T, 3 F].
                S.Insert(0, itm0)
                'set all the items with stage below MyN to act state =val
                Dim lastDeletedItm As Integer = -1
                For i = 1 To S.Count - 1 'index 0 is left to item number 0 defined just on the line above!
                    If S(i).StageNumber < MyN Then
                        S(i).ActiveState = val
                        lastDeletedItm = i
                    End If
                Next
                'delete the items with IDX=>(i=1 because idx 0 was created) until lastdeleted index
                If lastDeletedItm > 0 Then
                    ' Removes indexes lastDeletedItm down to 1 in reverse so the remaining indexes
                    ' stay valid; with S ascending, these are exactly the breakpoints below MyN.
                    For i = lastDeletedItm To 1 Step -1
                        S.RemoveAt(i)
                    Next
                End If
                'add the item on the bottnm to build at the end the stagetm
                If nStageMax < 0 Then
                    Dim itm2 As New ItemStageActiveState With {.ActiveState = Not val, .StageNumber = MyN + 1}
                    ' Index 1 is the sorted place for MyN+1: after the stage-0 breakpoint and
                    ' before the remaining ones, which all lie above MyN.
                    S.Insert(1, itm2)
                Else
                    If MyN + 1 > nStageMax Then
                        'nothing do not terminate stage is out of scope
                    Else
                        Dim itm2 As New ItemStageActiveState With {.ActiveState = Not val, .StageNumber = MyN + 1}
                        S.Insert(1, itm2)
                    End If
                End If
                'if jumping return to false and than new state on toStage+1 is required
            End If
        End Sub
        ''' <summary>
        ''' Removes from the end down to ItemIndx inclusive; an index at or past Count removes
        ''' nothing.
        ''' </summary>
        Public Sub RemoveToItemFromMaxTo(ByRef ItemIndx As Integer)
            Dim stopVAL As Integer = S.Count - 1
            For i = stopVAL To ItemIndx Step -1
                S.RemoveAt(i)
            Next
        End Sub
        ''' <summary>
        ''' Removes indexes ItemIndx down to 0; ItemIndx must be below Count, or RemoveAt throws.
        ''' </summary>
        Public Sub RemoveToItemFromZero(ByRef ItemIndx As Integer)
            For i = ItemIndx To 0 Step -1
                S.RemoveAt(i)
            Next
        End Sub
        ''' <summary>
        ''' Exits early when the stage list passed through ListRemoveDuplicates keeps its length.
        ''' Otherwise each stage number is cleaned, and repeated numbers in LSTAGES find nothing
        ''' left to remove on their second call.
        ''' </summary>
        Public Sub RemoveDuplicate()
            If S.Count <= 1 Then Exit Sub

            Dim LSTAGES As List(Of Integer) = ItemStageActiveState.ReturnListOfStages(S)
            Dim myList2 As New List(Of Integer)
            myList2.AddRange(LSTAGES)
            ListRemoveDuplicates(myList2)
            'if not duplicated exit
            If myList2.Count = LSTAGES.Count Then Exit Sub
            For Each investitm As Integer In LSTAGES
                RemoveDuplicateStageNumber(investitm)
            Next
        End Sub
        Public Sub RemoveDuplicateStageNumber(ByRef MyN As Integer)
            If S.Count <= 1 Then Exit Sub

            Dim DupNodeIndx As New List(Of Integer)
            For i = 0 To S.Count - 1
                'I found an item with that stage number
                If S(i).StageNumber = MyN Then
                    DupNodeIndx.Add(i)
                End If
            Next
            'if does not have a duplicate return
            If DupNodeIndx.Count <= 1 Then Exit Sub
            'delete all the duplicates but the first
            For i As Integer = DupNodeIndx.Count - 1 To 1 Step -1
                ' Indexes were collected in ascending order and are removed from the highest down,
                ' so earlier ones stay valid; the lowest-index breakpoint for MyN survives, and
                ' its state wins.
                S.RemoveAt(DupNodeIndx(i))
            Next
        End Sub
        ''' <summary>
        ''' Removes breakpoints at MyN and shifts later ones down by one so they stay on the same
        ''' stages after renumbering; the loop runs backward because of RemoveAt. Example: stages
        ''' [0, 3, 5] with 3 deleted give [0, 4], and the stages that followed the deleted one now
        ''' take the stage-0 state.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            For i = S.Count - 1 To 0 Step -1
                If S(i).StageNumber = MyN Then
                    S.RemoveAt(i)
                Else
                    If S(i).StageNumber > MyN Then S(i).StageNumber -= 1
                End If
            Next
        End Sub
        Public Sub InsertStage(ByRef MyN As Integer)
            'cloning and inserting the state at ActiveStateATStagei
            Try
                ' MyN is a stage number. The breakpoint that applies at MyN is cloned before the
                ' shift and placed at MyN+1, so the inserted stage keeps the state of stage MyN.
                Dim pos As Integer = ItemStageActiveState.FindItemIndexFromStageNumber(MyN, S)
                ' Example: S [0 True, 3 False] with InsertStage(1) gives pos 0; stage 3 shifts to
                ' 4, and a copy of the stage-0 breakpoint goes in at stage 2, giving [0 T, 2 T, 4
                ' F]. With pos -1 (MyN below every breakpoint, or S empty) only the shift runs.
                For Each itm In S
                    If itm.StageNumber > MyN Then
                        itm.StageNumber += 1
                    End If
                Next
                If pos >= 0 Then
                    Dim x As ItemStageActiveState = S(pos).Clone
                    x.StageNumber = MyN + 1
                    S.Insert(pos + 1, x)
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Scans stages 0 to nST inclusive through IsActive and returns the first active one, or -1
        ''' when none is active; DefaultValue decides any stage below the first breakpoint.
        ''' </summary>
        Public Function GetFirstActiveStage(ByRef nST As Integer) As Integer
            For i = 0 To nST
                If IsActive(i) Then Return i
            Next
            Return -1
        End Function
    End Class
    ''' <summary>
    ''' One breakpoint: ActiveState applies from StageNumber until the next breakpoint.
    ''' ValueParameter1 is cloned and persisted but is not read by the manager.
    ''' </summary>
    Public Class ItemStageActiveState
        Public StageNumber As Integer
        Public ActiveState As Boolean
        Public ValueParameter1 As Double
        Public Function Clone() As ItemStageActiveState
            Dim A As New ItemStageActiveState
            A.StageNumber = StageNumber
            A.ActiveState = ActiveState
            A.ValueParameter1 = ValueParameter1
            Return A

        End Function
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ItemStageActiveState")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("StageNumber", CStr(StageNumber))
            w.WriteElementString("ActiveState", CStr(ActiveState))
            w.WriteElementString("ValueParameter1", CStr(ValueParameter1))

            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xnode As XmlNode In wn
                Dim tstring As String = xnode.LocalName
                Select Case tstring
                    Case "StageNumber"
                        StageNumber = CInt(xnode.InnerText)
                    Case "ActiveState"
                        ActiveState = CBool(xnode.InnerText)
                    Case "ValueParameter1"
                        ValueParameter1 = CDbl(xnode.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Resolves a stage to the breakpoint that governs it: an exact match first, then the last
        ''' breakpoint when MyN is at or past its stage, otherwise the last index whose stage is not
        ''' above MyN. Example: stages [0, 4, 7] with MyN 5 give index 1; MyN below every stage, or
        ''' an empty list, gives -1.
        ''' </summary>
        Public Shared Function FindItemIndexFromStageNumber(ByRef MyN As Integer, ByRef L As List(Of ItemStageActiveState)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim lastitem As Integer = L.Count - 1
            Dim lastStage As Integer
            Dim myposition As Integer
            For i = 0 To lastitem
                If L(i).StageNumber = MyN Then
                    'the item is exactly there
                    Return i
                End If
            Next
            'exact match not found procede to find the nearest and return the higher
            lastStage = L(lastitem).StageNumber
            If MyN >= lastStage Then Return lastitem
            myposition = -1
            'the loop keeps the last item with a stage not higher than MyN
            For i = 0 To lastitem
                If L(i).StageNumber <= MyN Then myposition = i
            Next
            Return myposition
        End Function
        ''' <summary>
        ''' Returns the first index with exactly this stage, or -1; with duplicates the earliest
        ''' wins, matching what RemoveDuplicateStageNumber keeps.
        ''' </summary>
        Public Shared Function FindItemExactStageNumber(ByRef MyN As Integer, ByRef L As List(Of ItemStageActiveState)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim lastitem As Integer = L.Count - 1
            For i = 0 To lastitem
                If L(i).StageNumber = MyN Then
                    'the item is exactly there
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns a sorted copy of the stage numbers; the editing methods use its positions as
        ''' indexes into S, which matches only while S is ascending.
        ''' </summary>
        Public Shared Function ReturnListOfStages(ByRef L As List(Of ItemStageActiveState)) As List(Of Integer)
            Dim K As New List(Of Integer)
            For i = 0 To L.Count - 1
                K.Add(L(i).StageNumber)
            Next
            K.Sort()
            Return K
        End Function

    End Class
End Module
End Namespace
