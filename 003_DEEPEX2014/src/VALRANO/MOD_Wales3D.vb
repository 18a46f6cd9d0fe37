' Reads one waler segment back from a delimited text record, rescales its lengths for a change of
' units, and gathers the library indices used by a list of segments of a given section type.
' FromString and the helpers it calls share a single cursor n into the text. Each field is read at
' the position left by the read before it, so the field order must match the order in which the
' record was written. Version checks on MyVER decide which trailing blocks exist in the text;
' where a block is absent, a default is assigned. The three GenerateList routines pick segments by
' WalerSectionType: 0 for the plain library, 1 for the HYD channel and 2 for timber. Each appends
' their WL_Index values into iUsed and then prunes the array.
Imports DEEPEX2014.MOD_DeepExcavations_Module1
Imports DEEPEX2014.MOD_DeepExcavations_Module2
Imports DEEPEX2014.MOD_Perimeters3D
Imports DEEPEX2014.MOD_XSections3D
Imports DEEPEX2014.MOD_DXF_Input
Imports DeepEx
Imports DEEPEX2014.MOD_2Dsections
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_Message
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.mod_GW
Imports DEEPEX2014.MOD_UI_Waler_Editor
Imports DEEPEX2014.MOD_Walers
Imports DEEPEX2014.MOD_Waler_Modeler_Interaction
Imports DEEPEX2014.Mod_Walers_Numerical
Imports DEEPEX2014.MOD_Dispatcher
Imports DEEPEX2014.MOD_Message_Csharp
Imports DEEPEX2014.MOD_Messages
Imports DEEPEX2014.My.Resources
Imports DEEPEX2014.WindowsApplication1.MyResources
Imports DEEPEX2014.Mod_3DLines
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.Mod_WalerHydrosys



Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment

        ''' <summary>
        ''' e is the whole text and n is the index where this record begins; on return n points just
        ''' past the data consumed. DIVS separates fields, and MyVER is the format version of the
        ''' text. The fields from Name through RV1 each end at DIVS, and RV2 ends the first line. If
        ''' a terminator is not found, IndexOf gives -1 and Substring throws.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double, ByRef P3 As Project3D_Deep)
            Dim j As Integer
            Dim k As Integer
            Dim ss As String
            '                NAME               DIVS
            j = e.IndexOf(DIVS, n)
            ' Substring(n, j - n) takes the text between the cursor and the next separator. Adding
            ' ss.Length + 1 steps over both the field and the separator, which assumes DIVS is a
            ' single character.
            ss = e.Substring(n, j - n)
            Me.Name = ss
            n = n + ss.Length + 1        'increase n
            '                                 Z_LEVEL                     DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.Z = CDbl(ss)
            n = n + ss.Length + 1        'increase n
            '                                     USE_DS                     DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.UseWallSegment = CBool(ss)
            n = n + ss.Length + 1        'increase n
            '                                     SP_Index (Deep Excavation : SP section Index   )                   DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.SP_Index = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                                     WL_Index        (Waler Lib connectivity)                  DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.WL_Index = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                                     WP_Index       (Waler Property Connectivity)               DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.WP_Index = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             WS_Index       (Waler Section Connectivity)                        DIVS
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.WS_Index = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             Use Automatic Assignment of Z_Auto
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.AutoZ = CBool(ss)
            n = n + ss.Length + 1        'increase n
            '                             NP1_Start_Point_Perimeter point to which is assignrd          
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.StartPT.N1 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             NP1_End_Point_Perimeter point to which is assignrd          
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.EndPT.N1 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             RM1
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.RM1 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             RM2 
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.RM2 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             RP1
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.RP1 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             RV1
            j = e.IndexOf(DIVS, n)
            ss = e.Substring(n, j - n)
            Me.RV1 = CInt(ss)
            n = n + ss.Length + 1        'increase n
            '                             RV2 
            j = e.IndexOf(vbCrLf, n)
            ss = e.Substring(n, j - n)
            Me.RV2 = CInt(ss)
            n = n + ss.Length + 2        'increase n
            j = e.IndexOf(vbCrLf, n)
            ss = e.Substring(n, j - n)
            Me.UserActive = CBool(ss)
            n = n + ss.Length + 2        'increase n 
            j = e.IndexOf(vbCrLf, n)
            ss = e.Substring(n, j - n)
            ' k is an upper bound, not a count. For example, k = 2 reads three lines into
            ' IsActive(0) through IsActive(2). A negative k still leaves a one-element array.
            k = CInt(ss)
            n = n + ss.Length + 2        'increase n
            If (k >= 0) Then
                ReDim Me.IsActive(k)
                For j = 0 To k
                    ' k is reused here to hold the end position of the line. This does not change
                    ' the number of iterations, because VB evaluates the For end value only once,
                    ' when the loop starts.
                    k = e.IndexOf(vbCrLf, n)
                    ss = e.Substring(n, k - n)
                    Me.IsActive(j) = CBool(ss)
                    n = n + ss.Length + 2        'increase n
                Next j
            Else
                ReDim Me.IsActive(0)
            End If
            ' Each versioned block is read only when MyVER is at least the threshold shown;
            ' otherwise fixed defaults are set so that older text loads with predictable values.
            If MyVER >= 11.003 Then
                Me.StartWalerIndex = GetTextToCharNew(e, n, DIVS)
                Me.EndWalerIndex = GetTextToCharNew(e, n, vbCr)
            Else
                Me.StartWalerIndex = -1
                Me.EndWalerIndex = -1
            End If
            ' The list is cleared before the version check, so reloading into the same object does
            ' not pile up patterns, and older versions end with an empty list.
            Me.LoadingPatterns.Clear()
            If MyVER >= 11.004 Then
                Me.UseLoadingPatters = GetTextToCharNew(e, n, vbCr)
                ' j is again an upper bound: j = 1 reads two patterns. Each pattern is one line
                ' holding DSindex, L1 and L2 separated by DIVS, with SPindex ending the line.
                j = CInt(GetTextToCharNew(e, n, vbCr))
                If j >= 0 Then
                    For k = 0 To j
                        Me.LoadingPatterns.Add(New WaleLoadingPattern)
                        Me.LoadingPatterns(k).DSindex = GetTextToCharNew(e, n, DIVS)
                        Me.LoadingPatterns(k).L1 = GetTextToCharNew(e, n, DIVS)
                        Me.LoadingPatterns(k).L2 = GetTextToCharNew(e, n, DIVS)
                        Me.LoadingPatterns(k).SPindex = GetTextToCharNew(e, n, vbCr)
                    Next
                End If
            Else
                Me.UseLoadingPatters = False
            End If
            If MyVER >= 11.008 Then
                Me.VerticalSpacingOption = GetTextToCharNew(e, n, DIVS)
                Me.VerticalSpacingUser = GetTextToCharNew(e, n, vbCr)
            Else
                Me.VerticalSpacingOption = 0
                Me.VerticalSpacingUser = 10.0
            End If
            Me.HYDcomponents.Clear()
            If MyVER >= 12.43 Then
                ' The section type may be stored either as a boolean word or as an integer. TRUE
                ' maps to 1 and FALSE to 0; any other text is converted with CInt.
                ss = GetTextToCharNew(e, n, vbCr)
                If ss.ToUpper = "TRUE" Then
                    Me.WalerSectionType = 1
                ElseIf ss.ToUpper = "FALSE" Then
                    Me.WalerSectionType = 0
                Else
                    Me.WalerSectionType = CInt(ss)
                End If
                j = GetTextToCharNew(e, n, vbCr)
                If j >= 0 Then
                    For k = 0 To j
                        Dim H As New HYDwaleComponent
                        ' Each component parses its own fields from e, starting at the current
                        ' cursor n.
                        H.FromString(n, e, DIVS, MyVER)
                        Me.HYDcomponents.Add(H)
                    Next
                End If
            Else
                Me.WalerSectionType = 0
            End If
            ' There is no else branch here, so for versions below 12.45 both pin offsets keep the
            ' values the object already held. The same holds for the connection types below 17.2
            ' and the fix point types below 20.06.
            If MyVER >= 12.45 Then
                Me.LpinOffsetEnd = GetTextToCharNew(e, n, DIVS)
                Me.LpinOffsetStart = GetTextToCharNew(e, n, vbCr)
            End If
            If MyVER >= 12.51 Then
                Me.EndJointUseMainType = GetTextToCharNew(e, n, vbCr)
            Else
                Me.EndJointUseMainType = False
            End If
            If MyVER >= 12.55 Then
                Me.IsCapBeam = GetTextToCharNew(e, n, vbCr)
            Else
                Me.IsCapBeam = False
            End If
            If MyVER >= 12.62 Then
                ' Unlike the earlier lists, this value is a count, not an upper bound: 3 reads
                ' exactly three lines. Zero or less leaves MC_L empty. Below version 12.62, MC_L
                ' is not cleared at all.
                Dim MC_LICount As Integer = -1
                MC_LICount = GetTextToCharNew(e, n, vbCr)
                Me.MC_L.Clear()
                If MC_LICount > 0 Then
                    Dim L As Double
                    For k = 0 To MC_LICount - 1
                        L = GetTextToCharNew(e, n, vbCr)
                        Me.MC_L.Add(L)
                    Next
                End If
            End If
            'variable to give different friction in the interface: 0: piled : 5: plate walls
            If MyVER >= 17.03 Then
                Me.FrictionReductionMode = GetTextToCharNew(e, n, DIVS)
                Me.deltaInterface = GetTextToCharNew(e, n, vbCrLf)
            Else
                Me.FrictionReductionMode = 0
                Me.deltaInterface = 26.5
            End If
            ' Resetting to 0 first means versions without this field get mode 0 no matter what the
            ' object held before.
            Me.LoadAnalysisMode = 0 'this is set by default for older INP which have no data
            If MyVER >= 17.07 Then
                Me.LoadAnalysisMode = GetTextToCharNew(e, n, vbCrLf)
            End If
            If MyVER >= 17.12 Then
                Me.ConnectToBracingLine = GetTextToCharNew(e, n, vbCrLf)
                Me.ConnectedBracingLineTag = GetTextToCharNew(e, n, vbCrLf)
                ' The start and end nodes are parsed by D3_StringToNode, starting at the same
                ' cursor.
                Call D3_StringToNode(e, n, Me.X_START, DIVS)
                Call D3_StringToNode(e, n, Me.X_END, DIVS)
            End If
            If MyVER >= 17.15 Then
                Me.Tag = GetTextToCharNew(e, n, vbCrLf)
            Else
                ' Older text carries no tag, so one is assigned from P3.CounterNextWaleSegment. P3
                ' therefore has to be the project the segment is being loaded into.
                Me.SetTag(P3.CounterNextWaleSegment)
            End If
            If MyVER >= 17.18 Then
                Me.UseCustomAngle = GetTextToCharNew(e, n, DIVS)
                Me.CustomAngle = GetTextToCharNew(e, n, vbCrLf)
            Else
                Me.UseCustomAngle = False
                Me.CustomAngle = 0
            End If
            If MyVER >= 17.2 Then
                Me.ConnectionTypeToStartWaler = GetTextToCharNew(e, n, DIVS)
                Me.ConnectionTypeToEndWaler = GetTextToCharNew(e, n, vbCrLf)
            End If
            If MyVER >= 20.06 Then
                Me.StartFixPointType = GetTextToCharNew(e, n, DIVS)
                Me.EndFixPointType = GetTextToCharNew(e, n, vbCrLf)
            End If
        End Sub
        ''' <summary>
        ''' Multiplies each stored length by U.L and, when DoRound is set, rounds most of them to
        ''' U.rL decimals. For example, with U.L = 3.28 and U.rL = 2, Z = 2.5 becomes 8.2.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Me.Z *= U.L
            Me.VerticalSpacingUser *= U.L
            Me.LpinOffsetStart *= U.L
            Me.LpinOffsetEnd *= U.L
            If Me.LoadingPatterns.Count <> 0 Then
                For i = 0 To Me.LoadingPatterns.Count - 1
                    Me.LoadingPatterns(i).L1 *= U.L
                    Me.LoadingPatterns(i).L2 *= U.L
                Next
            End If
            If DoRound = True Then
                ' Rounding happens after scaling, so it acts on the converted values, not the
                ' original ones.
                Me.Z = Math.Round(Z, U.rL)
                Me.VerticalSpacingUser = Math.Round(Me.VerticalSpacingUser, U.rL)
                Me.LpinOffsetEnd = Math.Round(Me.LpinOffsetEnd, U.rL)
                Me.LpinOffsetStart = Math.Round(Me.LpinOffsetStart, U.rL)
                If Me.LoadingPatterns.Count <> 0 Then
                    For i = 0 To Me.LoadingPatterns.Count - 1
                        Me.LoadingPatterns(i).L1 = Math.Round(Me.LoadingPatterns(i).L1, U.rL)
                        Me.LoadingPatterns(i).L2 = Math.Round(Me.LoadingPatterns(i).L2, U.rL)
                    Next
                End If
            End If

            ' HYD component lengths and ranges are scaled here but are never rounded, whatever
            ' DoRound says.
            If Me.HYDcomponents IsNot Nothing Then
                If Me.HYDcomponents.Count > 0 Then
                    For i = 0 To Me.HYDcomponents.Count - 1
                        Me.HYDcomponents(i).Length *= U.L
                        Me.HYDcomponents(i).LengthOut *= U.L
                        Me.HYDcomponents(i).LengthTrans *= U.L
                        Me.HYDcomponents(i).rangeMax *= U.L
                        Me.HYDcomponents(i).rangeMin *= U.L
                    Next
                End If
            End If
            If Me.MC_L.Count > 0 Then
                For i = 0 To Me.MC_L.Count - 1
                    Me.MC_L(i) *= U.L
                Next
                If DoRound = True Then
                    For j = 0 To Me.MC_L.Count - 1
                        Me.MC_L(j) = Math.Round(Me.MC_L(j), U.rL)
                    Next
                End If
            End If
            ' The start and end nodes are passed False, so they are never rounded even when
            ' DoRound is True.
            If Me.X_END IsNot Nothing Then Me.X_END.ModifyUnits(U.L, False)
            If Me.X_START IsNot Nothing Then Me.X_START.ModifyUnits(U.L, False)
            Me.OffsetFromWall *= U.L
            If DoRound = True Then
                Me.OffsetFromWall = Math.Round(Me.OffsetFromWall, U.rL)
            End If
        End Sub
        ''' <summary>
        ''' Appends the WL_Index of each type 0 segment to the end of iUsed, keeping the existing
        ''' entries. iUsed must already be an array, because GetUpperBound is called on it before
        ''' anything is added. For example, if iUsed = {4} and the segments have types 0, 0 and 1
        ''' with indices 4, 7 and 9, the array becomes {4, 4, 7} before it is passed to
        ''' Array_removeDuplicates.
        ''' </summary>
        Public Sub GenerateListOfWaleSections(ByRef W As List(Of WaleSegment), ByRef iUsed() As Integer)
            Dim k As Integer

            If W Is Nothing Then Exit Sub
            If W.Count = 0 Then Exit Sub
            k = iUsed.GetUpperBound(0)
            For i = 0 To W.Count - 1
                If W(i).WalerSectionType = 0 Then  ''0: NOT HYDROSYS , everything not hydrosys or timber is normalWALER LIBRARY SYSTEM
                    k += 1
                    ReDim Preserve iUsed(k)
                    iUsed(k) = W(i).WL_Index
                End If
            Next
            Array_removeDuplicates(iUsed)
            If iUsed IsNot Nothing Then
                k = iUsed.GetUpperBound(0)
                ' The loop walks backward so that removing item i does not shift entries that have
                ' not been checked yet. Values below -1 are dropped, but -1 itself is kept.
                For i = k To 0 Step -1
                    If iUsed(i) < -1 Then
                        Array_RemoveItem(iUsed, i)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Unlike the other two routines, k starts at -1 when iUsed is Nothing, so this one can
        ''' build the array from nothing. It returns True only when iUsed is non-Nothing after
        ''' pruning. A null or empty W exits early with the default False.
        ''' </summary>
        Public Function GenerateListOfHYDWaleSections(ByRef W As List(Of WaleSegment), ByRef iUsed() As Integer) As Boolean
            Dim k As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            If W.Count = 0 Then Exit Function
            k = -1
            If iUsed IsNot Nothing Then k = iUsed.GetUpperBound(0)
            For i = 0 To W.Count - 1
                If W(i).WalerSectionType = 1 Then ''1=id channel section used
                    k += 1
                    ReDim Preserve iUsed(k)
                    iUsed(k) = W(i).WL_Index
                End If
            Next
            Array_removeDuplicates(iUsed)
            If iUsed IsNot Nothing Then
                j = iUsed.GetUpperBound(0)
                For i = j To 0 Step -1
                    If iUsed(i) < -1 Then
                        Array_RemoveItem(iUsed, i)
                    End If
                Next
                Return True
            End If
        End Function
        ''' <summary>
        ''' Works the same way for timber segments, type 2. As with the type 0 routine, iUsed must
        ''' not be Nothing. The result is True after pruning and False when W is null or empty.
        ''' </summary>
        Public Function GenerateListOfWaleSectionsTimber(ByRef W As List(Of WaleSegment), ByRef iUsed() As Integer) As Boolean
            Dim k As Integer
            Dim j As Integer
            If W Is Nothing Then Exit Function
            If W.Count = 0 Then Exit Function
            k = iUsed.GetUpperBound(0)
            For i = 0 To W.Count - 1
                If W(i).WalerSectionType = 2 Then  'Is TIMBER
                    k += 1
                    ReDim Preserve iUsed(k)
                    iUsed(k) = W(i).WL_Index
                End If
            Next
            Array_removeDuplicates(iUsed)
            If iUsed IsNot Nothing Then
                j = iUsed.GetUpperBound(0)
                For i = j To 0 Step -1
                    If iUsed(i) < -1 Then
                        Array_RemoveItem(iUsed, i)
                    End If
                Next
                Return True
            End If
        End Function


    End Class

End Module
End Namespace
