' Holds named groups of support elements, tracks their plan extent for drawing, and builds pile
' result summary tables from them. Each group owns a list of SupportElement items, and most group
' methods loop over that list and pass the call down, so stage edits, activation and
' detailed-section resets reach every element. Tags come from one shared counter that XML reading
' restores, so tags made after loading continue from the saved value. Pile results are read only
' from items whose Type is 4, reduced to group maxima or per-pile rows, rounded with the
' ProjectInformation settings and placed in string tables whose row 0 is a header.
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MODgraphs
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Results

Namespace DEEPEX2014
Public Module MOD_SupportElementGroup

    'follow the concept os the MOD_SUBWAYALIGNMENT

    Public Class SupportElementGroup
        ''' <summary>
        ''' Name is written to the first column of every summary row this group produces and is
        ''' saved to XML as it stands.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' TAG identifies the group in ReturnFromTag lookups; it is set by GetNextTag, copied by
        ''' Clone(True) or read from XML, and stays Nothing when the default constructor is used and
        ''' nothing else sets it.
        ''' </summary>
        Public TAG As String
        Public Items As New List(Of SupportElement)
        ''' <summary>
        ''' CATEGORY is compared against the constants below by ReturnListFromCategoryMatch and
        ''' round-trips through XML as an integer.
        ''' </summary>
        Public CATEGORY As Integer   'for group classification
        Public Const CAT_NOT_DEFINED As Integer = 0
        Public Const CAT_PIN_PILES As Integer = 1
        ''' <summary>
        ''' Nmin and Nmax hold the low and high corners of the plan box around the items' start
        ''' nodes; SetDrawLimits fills them and IsWithinViewLimits tests them against the view.
        ''' </summary>
        Public Nmin As New NODE(False)
        Public Nmax As New NODE(False)
        ''' <summary>
        ''' Shared by every group, so tags are unique across all groups in the process; starting at
        ''' -1 makes the first tag end in 0.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1
        ''' <summary>
        ''' Only when OptSetTag is True does the new group take a tag and advance the shared
        ''' counter.
        ''' </summary>
        Public Sub New(Optional ByVal OptSetTag As Boolean = False)
            If OptSetTag Then TAG = GetNextTag()
        End Sub 'new

        ''' <summary>
        ''' Copies name, category and each item into a new group; with OptCloneTag False the copy
        ''' gets a fresh tag, with True it keeps this group's tag, and the same flag goes to each
        ''' item's CopyTo. Nmin and Nmax are not copied, so the copy's draw limits stay at their
        ''' starting values until SetDrawLimits runs.
        ''' </summary>
        Public Function Clone(OptCloneTag As Boolean) As SupportElementGroup
            Dim b As New SupportElementGroup
            If OptCloneTag = False Then
                b.TAG = GetNextTag()
            Else
                b.TAG = TAG
            End If
            b.Name = Name
            b.CATEGORY = CATEGORY
            For Each S1 In Items
                Dim S2 As New SupportElement
                S1.CopyTo(S2, OptCloneTag)
                b.Items.Add(S2)
            Next
            Return b 'clone
        End Function

        ''' <summary>
        ''' Deep copies the list with tags kept, so tag lookups on the copy find the copied groups;
        ''' the groups in L are not changed.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of SupportElementGroup)) As List(Of SupportElementGroup)
            Dim ST4 As New List(Of SupportElementGroup)
            For Each S In L
                ST4.Add(S.Clone(True))
            Next
            Return ST4
        End Function

        ''' <summary>
        ''' Each call advances the shared counter before use, so with the counter at 4 the result is
        ''' "SUPELEMGROUP_5" and the counter stays at 5.
        ''' </summary>
        Public Function GetNextTag() As String
            'starts from 0 and every next number must be unique
            'it is also saved as the last used number (NextItemTagCounter)

            NextItemTagCounter += 1
            Dim i = NextItemTagCounter
            Return "SUPELEMGROUP_" & i.ToString

        End Function

        ''' <summary>
        ''' Linear search in list order; returns the first group whose TAG equals ValTag, or Nothing
        ''' when none matches or the list is empty.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of SupportElementGroup), ByRef ValTag As String) As SupportElementGroup
            For Each S1 In ST3
                If S1.TAG = ValTag Then Return S1
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Writes the shared counter before the groups so ReadXMLlist can restore it; every group
        ''' element carries the same ID attribute as the list element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of SupportElementGroup), ByRef ID As String, Optional GENNAME As String = "SupportElementGroupList")
            w.WriteStartElement(GENNAME) 'general start
            w.WriteAttributeString("ID", ID)
            'write NextItemTagCounter
            w.WriteElementString("NextItemTagCounter", NextItemTagCounter)
            Dim i As Integer = -1
            For Each SLI In L
                i += 1
                SLI.WriteToXML(w, ID, "SupportElementGroup")
            Next
            'close file
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces L with a new list rather than clearing it, so other references to the old list
        ''' still see the old groups. Child elements with other names are skipped, and the counter
        ''' and groups may appear in any order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SupportElementGroup))
            L = New List(Of SupportElementGroup)
            For Each singNode As Xml.XmlNode In wn
                Select Case singNode.LocalName
                    Case "NextItemTagCounter"
                        ' CInt raises an exception on text that is not a number, which stops the
                        ' read.
                        NextItemTagCounter = CInt(singNode.InnerText)
                    Case "SupportElementGroup"
                        Dim SLI As New SupportElementGroup
                        SLI.ReadXML(singNode.ChildNodes)
                        L.Add(SLI)
                End Select
            Next singNode
        End Sub

        ''' <summary>
        ''' Writes name, tag and category, then each item with its zero-based position in Items as
        ''' the index argument.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional GENNAME As String = "SupportElementGroup")
            w.WriteStartElement(GENNAME) 'general start
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("CATEGORY", CATEGORY)
            Dim i As Integer = -1
            For Each MI In Items
                i += 1
                MI.WriteToXML(w, i)
            Next
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Clears Items first, so reading into an existing group replaces its elements; Name, TAG
        ''' and CATEGORY are only overwritten when the matching child element is present.
        ''' SetDrawLimits runs at the end so the plan box matches the items just read.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            Items.Clear()
            For Each singNode As Xml.XmlNode In wn
                Select Case singNode.LocalName
                    Case "Name" : Me.Name = singNode.InnerText
                    Case "TAG" : Me.TAG = singNode.InnerText
                    Case "CATEGORY" : Me.CATEGORY = CInt(singNode.InnerText)
                    Case "SupportElement"
                        Dim TEMPitem As New SupportElement
                        TEMPitem.ReadFromXML(singNode.ChildNodes)
                        Items.Add(TEMPitem)
                End Select
            Next singNode
            SetDrawLimits()
        End Sub

        'calculates smallest rectangle that contains group
        Sub SetDrawLimits()

            ' An empty group gets a default box from -1 to 1 in X and Y so view tests still have a
            ' finite extent. Otherwise the box starts at a clone of the first item's start node
            ' and grows to cover every item's start node; no other point of an item is used.
            ' Example: start nodes (2,5) and (-1,8) give Nmin (-1,5) and Nmax (2,8).
            If Me.Items.Count = 0 Then
                Nmin.X = -1 : Nmax.X = 1 : Nmin.Y = -1 : Nmax.Y = 1
            Else
                Nmin = Items(0).StartNode.Clone
                Nmax = Items(0).StartNode.Clone
                For Each SI In Items
                    'add the support point in the Get Limits calculation
                    Nmin.X = Math.Min(Nmin.X, SI.StartNode.X)
                    Nmin.Y = Math.Min(Nmin.Y, SI.StartNode.Y)
                    Nmax.X = Math.Max(Nmax.X, SI.StartNode.X)
                    Nmax.Y = Math.Max(Nmax.Y, SI.StartNode.Y)
                Next
            End If


        End Sub
        ''' <summary>
        ''' Applies val for a single stage by giving each item MyN as both the first and second
        ''' stage argument of its range form.
        ''' </summary>
        Public Sub SetActive(ByRef MyN As Integer, ByRef val As Boolean)

            For Each SI In Items
                SI.SetActive(MyN, MyN, val)
            Next

        End Sub

        ''' <summary>
        ''' Applies to every item in the group; the group holds no activation state of its own.
        ''' </summary>
        Public Sub SetActive(ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef val As Boolean)

            For Each SI In Items
                SI.SetActive(MyN1, MyN2, val)
            Next

        End Sub

        ''' <summary>
        ''' Recomputes the box only when the group has items and all four limits are 0, treating an
        ''' all-zero box as not yet computed. The test is an overlap check: the group is outside
        ''' only when it lies wholly left of, below, right of or above the view, so a box that
        ''' touches or partly covers the view counts as visible. Example: Nmin.X 5 and Nmax.X 12
        ''' against view Xmin 10 and Xmax 20 passes, because 12 is not below 10 and 5 is not above
        ''' 20.
        ''' </summary>
        Public Function IsWithinViewLimits(ByRef MyG As GraphSetting) As Boolean
            If Me.Items.Count > 0 Then
                If Me.Nmax.X = 0 And
                    Me.Nmin.X = 0 And
                    Me.Nmax.Y = 0 And
                    Me.Nmin.Y = 0 Then
                    SetDrawLimits()
                End If
            End If

            If Nmax.X < MyG.Xmin Then Return (False)
            If Nmax.Y < MyG.Ymin Then Return (False)

            If Nmin.X > MyG.Xmax Then Return (False)
            If Nmin.Y > MyG.Ymax Then Return (False)


            Return (True)
        End Function

        ''' <summary>
        ''' An index outside Items raises inside the Try and is swallowed, so the list stays
        ''' unchanged and the caller gets no signal.
        ''' </summary>
        Public Sub DeleteItem(ByRef n As Integer)
            Try
                Items.RemoveAt(n)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Hit-tests items at MyX, MyY, marking hits selected and everything else unselected, and
        ''' returns one pair per hit with Index1 as the group index and Index2 as the item index.
        ''' ChangeHasOccured is only ever set to True here, so the caller must clear it beforehand
        ''' to learn whether this call changed any selection. Returns Nothing for a null or empty
        ''' group list rather than an empty list.
        ''' </summary>
        Public Shared Function ReturnDetectedItemList(ByRef MyX As Integer, ByRef MyY As Integer, ByRef o As List(Of SupportElementGroup), ByRef ChangeHasOccured As Boolean, ByRef OptLimitTo1stSelected As Boolean, ByRef UseLimitView As Boolean, ByRef LVIEW As List(Of Integer)) As List(Of PairItemSelection)
            If o Is Nothing Then Return Nothing
            If o.Count = 0 Then Return Nothing
            Dim ST1 As New List(Of PairItemSelection)
            ' With UseLimitView only the group indices listed in LVIEW are scanned, in LVIEW
            ' order; groups not listed keep their selection state.
            If UseLimitView Then
                For Each ItemGN In LVIEW
                    If o(ItemGN).Items.Count = 0 Then Continue For

                    For i = 0 To o(ItemGN).Items.Count - 1
                        If o(ItemGN).Items(i).MyDetect.IsDetected(MyX, MyY) = True Then
                            If o(ItemGN).Items(i).MyDetect.IsSelected = False Then
                                ChangeHasOccured = True
                            End If
                            o(ItemGN).Items(i).MyDetect.IsSelected = True
                            ST1.Add(New PairItemSelection With {.Index1 = ItemGN, .Index2 = i})
                            ' Returning on the first hit leaves items later in the scan with their
                            ' previous selection, so earlier selections there can remain set.
                            If OptLimitTo1stSelected = True Then Return ST1
                        Else
                            If o(ItemGN).Items(i).MyDetect.IsSelected = True Then
                                ChangeHasOccured = True
                            End If
                            o(ItemGN).Items(i).MyDetect.IsSelected = False
                        End If
                    Next i
                Next
            Else

                ' Without a view limit every group is scanned in list order, with the same select,
                ' clear and early-return rules as above.
                For ItemGN = 0 To o.Count - 1
                    If o(ItemGN).Items.Count = 0 Then Continue For

                    For i = 0 To o(ItemGN).Items.Count - 1
                        If o(ItemGN).Items(i).MyDetect.IsDetected(MyX, MyY) = True Then
                            If o(ItemGN).Items(i).MyDetect.IsSelected = False Then
                                ChangeHasOccured = True
                            End If
                            o(ItemGN).Items(i).MyDetect.IsSelected = True
                            ST1.Add(New PairItemSelection With {.Index1 = ItemGN, .Index2 = i})
                            If OptLimitTo1stSelected = True Then Return ST1
                        Else
                            If o(ItemGN).Items(i).MyDetect.IsSelected = True Then
                                ChangeHasOccured = True
                            End If
                            o(ItemGN).Items(i).MyDetect.IsSelected = False
                        End If
                    Next i
                Next
            End If
            Return ST1
        End Function

        ''' <summary>
        ''' Forwards nSTMAX to each item's AddStage; the group keeps no stage count of its own.
        ''' </summary>
        Public Sub AddStage(ByRef nSTMAX As Integer)
            For Each SI In Items
                SI.AddStage(nSTMAX)
            Next
        End Sub

        ''' <summary>
        ''' A Nothing list is ignored.
        ''' </summary>
        Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of SupportElementGroup))
            If L Is Nothing Then Exit Sub
            For Each SI In L
                SI.AddStage(nSTMAX)
            Next
        End Sub

        ''' <summary>
        ''' L is iterated without a Nothing check, so the caller must pass a list.
        ''' </summary>
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of SupportElementGroup))
            For Each L1 In L

                L1.DeleteStage(MyN)
            Next
        End Sub

        ''' <summary>
        ''' Each item also receives the index of its own last stage, taken from its StageInput count
        ''' before the call, so items with different stage counts each get their own bound.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)

            For Each SI In Items
                SI.DeleteStage(MyN, SI.StageInput.Count - 1)
            Next

        End Sub
        ''' <summary>
        ''' Forwards the insertion index to every item in the group.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)

            For Each SI In Items
                SI.InsertStage(MyN)
            Next

        End Sub
        ''' <summary>
        ''' Applies InsertStage to each group; as with DeleteStage, L must not be Nothing.
        ''' </summary>
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef L As List(Of SupportElementGroup))
            For Each L1 In L
                L1.InsertStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Returns Nothing for a null or empty list but an empty list when nothing matches, so
        ''' callers need to test both. The result holds the same group objects, not copies, so
        ''' changes made through it reach the original list.
        ''' </summary>
        Public Shared Function ReturnListFromCategoryMatch(ByRef L As List(Of SupportElementGroup), ByRef CAT_TO_MATCH As Integer) As List(Of SupportElementGroup)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim TMPST1 As New List(Of SupportElementGroup)
            For Each L1 In L
                If L1.CATEGORY = CAT_TO_MATCH Then TMPST1.Add(L1)
            Next
            Return TMPST1
        End Function
        ''' <summary>
        ''' A Nothing list is ignored; each group resets its own Type 4 items.
        ''' </summary>
        Public Shared Sub ResetDetailedSection(ByRef L As List(Of SupportElementGroup), ByRef P3 As Project3D_Deep)
            If L Is Nothing Then Exit Sub
            For Each L1 In L
                L1.ResetDetailedSection(P3)
            Next
        End Sub
        ''' <summary>
        ''' Only items of Type 4, the type GetNumberOfPiles counts, are reset through MyPile; other
        ''' types are left alone.
        ''' </summary>
        Public Sub ResetDetailedSection(ByRef P3 As Project3D_Deep)
            For Each L1 In Items
                Select Case L1.Type
                    Case 4
                        L1.MyPile.ResetDetailedSection(P3)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Searches groups in list order and returns the first element with the tag, so if two
        ''' groups hold the same tag the earlier group wins; Nothing when no group has it.
        ''' </summary>
        Public Shared Function ReturnSupportElementFromTag(ByRef L As List(Of SupportElementGroup), ByRef TAG_TO_MATCH As String) As SupportElement
            For Each L1 In L
                Dim TMPsupElem As SupportElement =
                    SupportElement.ReturnFromTag(L1.Items, TAG_TO_MATCH)
                If TMPsupElem IsNot Nothing Then Return TMPsupElem
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the largest single-pile value over Type 4 elements active at stage MyN, starting
        ''' from 0, so a list with no active piles or no stress results gives 0.
        ''' </summary>
        Public Shared Function ReturnPlanReactScaleGetVmax(ByRef MyN As Integer, ByRef L As List(Of SupportElementGroup)) As Double
            Dim vMaxOUT As Double = 0
            'GET Vmax --to be moved to the objet ideally
            For Each L1 As SupportElementGroup In L
                For Each SI As SupportElement In L1.Items
                    If SI.IsActive(MyN) = False Then Continue For
                    Select Case SI.Type
                        Case 4
                            If SI.MyRes.StressPoints Is Nothing Then Continue For
                            ' Stages past the last stored result fall back to the last one: MyN 7
                            ' with an upper bound of 4 reads stage 4. A bound below 0, as for an
                            ' empty array, skips the pile.
                            Dim MYstage As Integer = Math.Min(MyN, SI.MyRes.StressPoints.GetUpperBound(0))
                            If MYstage < 0 Then Continue For
                            ' The bottom shear from the first PY result is the plan resultant of
                            ' its two components, so components 3 and 4 give 5.
                            Dim VloadBOT As Double = Math.Sqrt(SI.MyRes.StressPoints(MYstage).PYpileRES(0).VBOT_XX ^ 2 + SI.MyRes.StressPoints(MYstage).PYpileRES(0).VBOT_YY ^ 2)
                            Dim coeff As Double = 0.25
                            ' The axial term is added to each pile's own shear before the Max, so
                            ' the result is the largest single-pile value. For example, take two
                            ' piles each with VloadBOT 5, Paxial 8 and Cos of the angle equal to
                            ' 1. Each gives 5+0.25*8 = 7, and the result is Max(7,7) = 7.
                            vMaxOUT = Math.Max(vMaxOUT, VloadBOT + coeff * Math.Abs(Math.Cos(RAD(SI.MyPile.MyPile.Angle)) * SI.MyRes.StressPoints(MYstage).PYpileRES(0).Paxial))
                    End Select
                Next
            Next
            Return vMaxOUT
        End Function

        ''' <summary>
        ''' Builds a table with 12 columns and one row per group that has piles, plus header row 0;
        ''' groups with no Type 4 items are left out, and the result is Nothing when the list is
        ''' null, empty or holds no piles. The array is indexed column first, so s(c, r) is column c
        ''' of row r.
        ''' </summary>
        Public Shared Function CreateTableForSummaryAllStagesPiles(ByRef L As List(Of SupportElementGroup), ByRef MyI As ProjectInformation) As String(,)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            'count piles
            Dim nCOUNT As Integer = -1
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    nCOUNT += 1
                End If
            Next
            ' nCOUNT is still -1 only when no group has a pile.
            If nCOUNT < 0 Then Return Nothing

            Dim OUTSTRS(11, nCOUNT + 1) As String 'added one for the header rows
            Dim indX As Integer = 0
            OUTSTRS(0, indX) = "Group"
            OUTSTRS(1, indX) = "Piles"
            OUTSTRS(2, indX) = "Fmax (" & MyI.UnitF & ")"
            OUTSTRS(3, indX) = "Fmax.comp (" & MyI.UnitF & ")"
            OUTSTRS(4, indX) = "Fmax.Tens (" & MyI.UnitF & ")"
            OUTSTRS(5, indX) = "Mmax.xx (" & MyI.UnitM & ")"
            OUTSTRS(6, indX) = "Mmax.yy (" & MyI.UnitM & ")"
            OUTSTRS(7, indX) = "Mmax (" & MyI.UnitM & ")"
            OUTSTRS(8, indX) = "Dxy.max (" & MyI.UnitD & ")"
            OUTSTRS(9, indX) = "Dz.max (" & MyI.UnitD & ")"
            OUTSTRS(10, indX) = "Vmax (" & MyI.UnitF & ")"
            OUTSTRS(11, indX) = "STR.max"

            'populate
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    indX += 1
                    ' indX is raised before each call, so data rows start at 1 and never overwrite
                    ' the header.
                    SG1.PopulatePileSummaryTableRow(OUTSTRS, indX, MyI)
                End If
            Next

            Return OUTSTRS 'Return the filled in table
        End Function

        ''' <summary>
        ''' Fills row i from the all-stage envelope values of this group; numbers are rounded with
        ''' the digit counts from MyI and stored through implicit conversion to text, while STR.max
        ''' always uses 3 decimals.
        ''' </summary>
        Public Sub PopulatePileSummaryTableRow(ByRef s As String(,), ByRef i As Integer, ByRef MyI As ProjectInformation)
            s(0, i) = Me.Name
            Dim nPiles As Integer = GetNumberOfPiles()
            s(1, i) = GetNumberOfPiles()
            If nPiles < 0 Then
                'blank the other themselves
                For X = 2 To s.GetUpperBound(0)
                    s(X, i) = " "
                Next
            Else
                s(2, i) = Math.Round(GetMaxPileReaction(), MyI.RoundF)
                s(3, i) = Math.Round(GetMaxPileReactionCompression(), MyI.RoundF)
                s(4, i) = Math.Round(GetMaxPileReactionTension(), MyI.RoundF)
                s(5, i) = Math.Round(GetMaxPileMomentXX(), MyI.RoundM)
                s(6, i) = Math.Round(GetMaxPileMomentYY(), MyI.RoundM)
                s(7, i) = Math.Round(GetMaxPileMomentCOMB(), MyI.RoundM)
                s(8, i) = Math.Round(GetMaxPileDXY(), MyI.RoundDX)
                s(9, i) = Math.Round(GetMaxReportedDZ(), MyI.RoundDX)
                s(10, i) = Math.Round(GetMaxPileShear(), MyI.RoundDX)
                s(11, i) = Math.Round(GetMaxPileSTR(), 3)

            End If

        End Sub

        ''' <summary>
        ''' Same layout as the envelope form, but every value comes from the stage-MyN overloads of
        ''' the getters.
        ''' </summary>
        Public Sub PopulatePileSummaryTableRow(ByRef s As String(,), ByRef i As Integer, ByRef MyI As ProjectInformation, ByRef MyN As Integer)
            s(0, i) = Me.Name
            Dim nPiles As Integer = GetNumberOfPiles()
            s(1, i) = GetNumberOfPiles()
            If nPiles < 0 Then
                'blank the other themselves
                For X = 2 To s.GetUpperBound(0)
                    s(X, i) = " "
                Next
            Else
                s(2, i) = Math.Round(GetMaxPileReaction(MyN), MyI.RoundF)
                s(3, i) = Math.Round(GetMaxPileReactionCompression(MyN), MyI.RoundF)
                s(4, i) = Math.Round(GetMaxPileReactionTension(MyN), MyI.RoundF)
                s(5, i) = Math.Round(GetMaxPileMomentXX(MyN), MyI.RoundM)
                s(6, i) = Math.Round(GetMaxPileMomentYY(MyN), MyI.RoundM)
                s(7, i) = Math.Round(GetMaxPileMomentCOMB(MyN), MyI.RoundM)
                s(8, i) = Math.Round(GetMaxPileDXY(MyN), MyI.RoundDX)
                s(9, i) = Math.Round(GetMaxReportedDZ(MyN), MyI.RoundDX)
                s(10, i) = Math.Round(GetMaxPileShear(MyN), MyI.RoundDX)
                s(11, i) = Math.Round(GetMaxPileSTR(MyN), 3)

            End If

        End Sub

        ''' <summary>
        ''' Same table as CreateTableForSummaryAllStagesPiles, one row per pile group plus the
        ''' header, filled with values for stage MyN only.
        ''' </summary>
        Public Shared Function CreateTableForSummaryAllPilesForStage(ByRef L As List(Of SupportElementGroup), ByRef MyI As ProjectInformation, ByRef MyN As Integer) As String(,)
            'create the table for each stage
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            'count piles
            Dim nCOUNT As Integer = -1
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    nCOUNT += 1
                End If
            Next
            If nCOUNT < 0 Then Return Nothing

            Dim OUTSTRS(11, nCOUNT + 1) As String 'added one for the header rows
            Dim indX As Integer = 0
            OUTSTRS(0, indX) = "Group"
            OUTSTRS(1, indX) = "Piles"
            OUTSTRS(2, indX) = "Fmax (" & MyI.UnitF & ")"
            OUTSTRS(3, indX) = "Fmax.comp (" & MyI.UnitF & ")"
            OUTSTRS(4, indX) = "Fmax.Tens (" & MyI.UnitF & ")"
            OUTSTRS(5, indX) = "Mmax.xx (" & MyI.UnitM & ")"
            OUTSTRS(6, indX) = "Mmax.yy (" & MyI.UnitM & ")"
            OUTSTRS(7, indX) = "Mmax (" & MyI.UnitM & ")"
            OUTSTRS(8, indX) = "Dxy.max (" & MyI.UnitD & ")"
            OUTSTRS(9, indX) = "Dz.max (" & MyI.UnitD & ")"
            OUTSTRS(10, indX) = "Vmax (" & MyI.UnitF & ")"
            OUTSTRS(11, indX) = "STR.max"

            'populate
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    indX += 1
                    SG1.PopulatePileSummaryTableRow(OUTSTRS, indX, MyI, MyN)
                End If
            Next

            Return OUTSTRS 'Return the filled in table
        End Function
        ''' <summary>
        ''' Counts items with Type 4; an empty group gives 0, which is how the table builders decide
        ''' whether a group gets a row.
        ''' </summary>
        Public Function GetNumberOfPiles() As Integer
            'returns the number of piles
            Dim tmp As Integer = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp += 1
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Envelope magnitude: the largest absolute Rmax or Rmin over the group's piles, never
        ''' below 0. Example: Rmax 40 and Rmin -55 on one pile give 55.
        ''' </summary>
        Public Function GetMaxPileReaction() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max((Math.Abs(S1.MyRes.Rmax)), tmp)
                    tmp = Math.Max((Math.Abs(S1.MyRes.Rmin)), tmp)
                End If
            Next
            Return tmp
        End Function
        ''' <summary>
        ''' For stage MyN, compares each pile's Fx as signed and its FxTension by magnitude against
        ''' a running value that starts at 0; Fx 30 and FxTension -45 give 45.
        ''' </summary>
        Public Function GetMaxPileReaction(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max((S1.MyRes.Fx(MyN)), tmp)
                    tmp = Math.Max((Math.Abs(S1.MyRes.FxTension(MyN))), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Largest FmaxComp among the piles, starting from 0, so a group whose values are all
        ''' negative reports 0.
        ''' </summary>
        Public Function GetMaxPileReactionCompression() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then tmp = Math.Max(S1.MyRes.FmaxComp, tmp)
            Next
            Return tmp
        End Function
        ''' <summary>
        ''' The stage form uses Fx at MyN directly, again starting from 0.
        ''' </summary>
        Public Function GetMaxPileReactionCompression(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then tmp = Math.Max(S1.MyRes.Fx(MyN), tmp)
            Next
            Return tmp
        End Function


        ''' <summary>
        ''' Largest FmaxTension among the piles, starting from 0.
        ''' </summary>
        Public Function GetMaxPileReactionTension() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then tmp = Math.Max(S1.MyRes.FmaxTension, tmp)
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Takes the minimum starting from 0, so the result is 0 or the most negative FxTension at
        ''' stage MyN: values -3 and -8 give -8, and values 2 and 5 give 0.
        ''' </summary>
        Public Function GetMaxPileReactionTension(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then tmp = Math.Min(S1.MyRes.FxTension(MyN), tmp)
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' The moment, displacement and stress getters below share one pattern: loop over Type 4
        ''' items and keep the largest value starting from 0, with the plain form reading envelope
        ''' fields and the MyN form asking the result object for that stage.
        ''' </summary>
        Public Function GetMaxPileMomentXX() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.Mxmax, tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Each pile reports its own largest absolute XX moment at stage MyN; the group keeps the
        ''' largest of these.
        ''' </summary>
        Public Function GetMaxPileMomentXX(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsMomentXX(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMaxPileMomentYY() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.Mymax, tmp)
                End If
            Next
            Return tmp
        End Function
        Public Function GetMaxPileMomentYY(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsMomentYY(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMaxPileMomentCOMB() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.McombMax, tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMaxPileMomentCOMB(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsMomentComb(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Shear follows the same pattern, with the result object's GetMaxAbsShearXY supplying each
        ''' pile's value.
        ''' </summary>
        Public Function GetMaxPileShear() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsShearXY, tmp)
                End If
            Next
            Return tmp
        End Function
        Public Function GetMaxPileShear(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsShearXY(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMaxPileDXY() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.DxyMAX, tmp)
                End If
            Next
            Return tmp
        End Function
        Public Function GetMaxPileDXY(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxAbsDxy(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Largest DzMax among the piles, starting from 0, so the result is never negative.
        ''' </summary>
        Public Function GetMaxPileDZ() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.DzMax, tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMaxPileDZ(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.GetMaxDz(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Mirror of GetMaxPileDZ: a running minimum from 0, so the result is never positive; DzMin
        ''' values -4 and 1 give -4.
        ''' </summary>
        Public Function GetMinPileDZ() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Min(S1.MyRes.DzMin, tmp)
                End If
            Next
            Return tmp
        End Function

        Public Function GetMinPileDZ(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Min(S1.MyRes.GetMinDz(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Returns the signed extreme with the larger magnitude, preferring the maximum on a tie:
        ''' min -5 and max 3 give -5, min -2 and max 3 give 3, min -3 and max 3 give 3.
        ''' </summary>
        Public Function GetMaxReportedDZ() As Double
            Dim v1 As Double = GetMinPileDZ()
            Dim v2 As Double = GetMaxPileDZ()
            If Math.Abs(v1) > v2 Then Return v1
            Return v2
        End Function

        ''' <summary>
        ''' Same choice as above, made from the stage-MyN minimum and maximum.
        ''' </summary>
        Public Function GetMaxReportedDZ(ByRef MyN As Integer) As Double
            Dim v1 As Double = GetMinPileDZ(MyN)
            Dim v2 As Double = GetMaxPileDZ(MyN)
            If Math.Abs(v1) > v2 Then Return v1
            Return v2
        End Function

        ''' <summary>
        ''' Largest STRmax among the piles, used for the STR.max column.
        ''' </summary>
        Public Function GetMaxPileSTR() As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.STRmax, tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' The stage form reads StressCheck at MyN for each pile.
        ''' </summary>
        Public Function GetMaxPileSTR(ByRef MyN As Integer) As Double
            Dim tmp As Double = 0
            For Each S1 In Items
                If S1.Type = 4 Then
                    tmp = Math.Max(S1.MyRes.StressCheck(MyN), tmp)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' Builds a 15-column table with one row per pile across all groups, plus the header, from
        ''' each pile's envelope results; Nothing when the list is null, empty or has no piles.
        ''' </summary>
        Public Shared Function CreateTableForSummaryAllPilesAllStages(ByRef L As List(Of SupportElementGroup), ByRef MyI As ProjectInformation) As String(,)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            'count piles
            Dim nCOUNT As Integer = -1
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    nCOUNT += SG1.GetNumberOfPiles
                End If
            Next
            If nCOUNT < 0 Then Return Nothing

            Dim OUTSTRS(14, nCOUNT + 1) As String 'added one for the header rows
            Dim indX As Integer = 0
            OUTSTRS(0, indX) = "Group"
            OUTSTRS(1, indX) = "Pile"
            OUTSTRS(2, indX) = "Fmax.C (" & MyI.UnitF & ")"
            OUTSTRS(3, indX) = "Fmax.T (" & MyI.UnitF & ")"
            OUTSTRS(4, indX) = "Cap C (" & MyI.UnitF & ")"
            OUTSTRS(5, indX) = "Cap T (" & MyI.UnitF & ")"
            OUTSTRS(6, indX) = "Mmax.xx (" & MyI.UnitM & ")"
            OUTSTRS(7, indX) = "Mmax.yy (" & MyI.UnitM & ")"
            OUTSTRS(8, indX) = "Mmax (" & MyI.UnitM & ")"
            OUTSTRS(9, indX) = "Dxy.max (" & MyI.UnitD & ")"
            OUTSTRS(10, indX) = "Dz.max (" & MyI.UnitD & ")"
            OUTSTRS(11, indX) = "Vmax (" & MyI.UnitF & ")"
            OUTSTRS(12, indX) = "STR.max"
            OUTSTRS(13, indX) = "RAT.max.GEO"
            OUTSTRS(14, indX) = "RAT.max.STR"

            'populate
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    ' i walks the whole Items list, so non-pile items are skipped but still
                    ' advance i; the pile label therefore shows the position within Items, not a
                    ' pile number.
                    For i = 0 To SG1.Items.Count - 1
                        If SG1.Items(i).Type <> 4 Then Continue For
                        indX += 1
                        SG1.PopulatePileIndividualSummaryTableRowAllStages(OUTSTRS, indX, i, MyI, SG1.Items(i))
                    Next
                End If
            Next

            Return OUTSTRS 'Return the filled in table
        End Function

        ''' <summary>
        ''' Row i is the table row and Indx the item's position in this group's Items; o is the pile
        ''' whose results fill the row, and column 1 reads like "2: name". Columns 4 and 5 take
        ''' RmaxComp and RmaxTension, and columns 12 to 14 the stress check values rounded to 3
        ''' decimals.
        ''' </summary>
        Public Sub PopulatePileIndividualSummaryTableRowAllStages(ByRef s As String(,),
                                                                   ByRef i As Integer,
                                                                   ByRef Indx As Integer,
                                                                   ByRef MyI As ProjectInformation,
                                                                   ByRef o As SupportElement)
            s(0, i) = Me.Name
            Dim nPiles As Integer = GetNumberOfPiles()
            s(1, i) = Indx & ": " & o.Name
            s(2, i) = Math.Round((o.MyRes.FmaxComp), MyI.RoundF)
            s(3, i) = Math.Round((o.MyRes.FmaxTension), MyI.RoundF)
            s(4, i) = Math.Round((o.MyRes.RmaxComp), MyI.RoundF)
            s(5, i) = Math.Round((o.MyRes.RmaxTension), MyI.RoundF)
            s(6, i) = Math.Round((o.MyRes.Mxmax), MyI.RoundM)
            s(7, i) = Math.Round((o.MyRes.Mymax), MyI.RoundM)
            s(8, i) = Math.Round(o.MyRes.McombMax, MyI.RoundM)
            s(9, i) = Math.Round(o.MyRes.DxyMAX, MyI.RoundDX)
            ' GetReportDZ on the result object supplies the single vertical displacement shown for
            ' this pile.
            s(10, i) = Math.Round(o.MyRes.GetReportDZ, MyI.RoundDX)
            s(11, i) = Math.Round(o.MyRes.GetMaxAbsShearXY, MyI.RoundDX)
            s(12, i) = Math.Round(o.MyRes.StressCheckMax, 3)
            s(13, i) = Math.Round(o.MyRes.StressCheckMaxGEO, 3)
            s(14, i) = Math.Round(o.MyRes.StressCheckMaxSTR, 3)

        End Sub

        ''' <summary>
        ''' Same per-pile layout as the all-stage table, but every value is read for stage MyN, and
        ''' piles inactive at that stage get a row with only the group name and label.
        ''' </summary>
        Public Shared Function CreateTableForSummaryAllSPilesForStage(ByRef L As List(Of SupportElementGroup), ByRef MyI As ProjectInformation, ByRef MyN As Integer) As String(,)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            'count piles
            Dim nCOUNT As Integer = -1
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    nCOUNT += SG1.GetNumberOfPiles
                End If
            Next
            If nCOUNT < 0 Then Return Nothing

            Dim OUTSTRS(14, nCOUNT + 1) As String 'added one for the header rows
            Dim indX As Integer = 0
            OUTSTRS(0, indX) = "Group"
            OUTSTRS(1, indX) = "Pile"
            OUTSTRS(2, indX) = "Fx (" & MyI.UnitD & ")"
            OUTSTRS(3, indX) = "Pall (" & MyI.UnitF & ")"
            OUTSTRS(4, indX) = "Cap C (" & MyI.UnitF & ")"
            OUTSTRS(5, indX) = "Cap T (" & MyI.UnitF & ")"
            OUTSTRS(6, indX) = "Mmax.xx (" & MyI.UnitM & ")"
            OUTSTRS(7, indX) = "Mmax.yy (" & MyI.UnitM & ")"
            OUTSTRS(8, indX) = "Mmax (" & MyI.UnitM & ")"
            OUTSTRS(9, indX) = "Dxy.max (" & MyI.UnitD & ")"
            OUTSTRS(10, indX) = "Dz.max (" & MyI.UnitD & ")"
            OUTSTRS(11, indX) = "V.max (" & MyI.UnitF & ")"
            OUTSTRS(12, indX) = "STR.max"
            OUTSTRS(13, indX) = "RAT.max.GEO"
            OUTSTRS(14, indX) = "RAT.max.STR"

            'populate
            For Each SG1 In L
                If SG1.GetNumberOfPiles > 0 Then
                    For i = 0 To SG1.Items.Count - 1
                        If SG1.Items(i).Type <> 4 Then Continue For
                        indX += 1
                        ' Row index, item index and stage are passed in that order; the item index
                        ' again counts all items of the group.
                        SG1.PopulatePileIndividualSummaryTableRowStage(OUTSTRS, indX, i, MyN, MyI, SG1.Items(i))
                    Next
                End If
            Next

            Return OUTSTRS 'Return the filled in table
        End Function

        ''' <summary>
        ''' Piles active at MyN get stage values, with Pall, PallGEO and PallGEOtension in columns 3
        ''' to 5; inactive piles have columns 2 to 14 blanked with a single space, so the row still
        ''' shows which pile it is.
        ''' </summary>
        Public Sub PopulatePileIndividualSummaryTableRowStage(ByRef s As String(,),
                                                               ByRef i As Integer,
                                                               ByRef Indx As Integer,
                                                               ByRef MyN As Integer,
                                                               ByRef MyI As ProjectInformation,
                                                               ByRef o As SupportElement)
            s(0, i) = Me.Name
            Dim nPiles As Integer = GetNumberOfPiles()
            s(1, i) = CStr(Indx) & ": " & o.Name
            If o.IsActive(MyN) Then
                s(2, i) = Math.Round((o.MyRes.Fx(MyN)), MyI.RoundF)
                s(3, i) = Math.Round((o.MyRes.Pall(MyN)), MyI.RoundF)
                s(4, i) = Math.Round(o.MyRes.PallGEO(MyN), MyI.RoundF)
                s(5, i) = Math.Round(o.MyRes.PallGEOtension(MyN), MyI.RoundF)
                s(6, i) = Math.Round(o.MyRes.GetMaxAbsMomentXX(MyN), MyI.RoundM)
                s(7, i) = Math.Round(o.MyRes.GetMaxAbsMomentYY(MyN), MyI.RoundM)
                s(8, i) = Math.Round(o.MyRes.GetMaxAbsMomentComb(MyN), MyI.RoundM)
                s(9, i) = Math.Round(o.MyRes.GetMaxAbsDxy(MyN), MyI.RoundDX)
                s(10, i) = Math.Round(o.MyRes.GetReportDZ(MyN), MyI.RoundDX)
                s(11, i) = Math.Round(o.MyRes.GetMaxAbsShearXY(MyN), MyI.RoundDX)
                s(12, i) = Math.Round(o.MyRes.StressCheck(MyN), 3)
                s(13, i) = Math.Round(o.MyRes.StressCheckGEO(MyN), 3)
                s(14, i) = Math.Round(o.MyRes.StressCheckSTR(MyN), 3)
            Else
                For X = 2 To s.GetUpperBound(0)
                    s(X, i) = " "
                Next
            End If

        End Sub

    End Class

End Module
End Namespace
